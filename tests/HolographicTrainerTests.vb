Imports HolographicFitness

Public Class HolographicTrainerTests

    <Fact>
    Public Sub Lifecycle()
        Dim trainer As New HolographicTrainer()
        Assert.Contains("Error: Trainer is not initialized.", Capture(AddressOf trainer.StartWorkoutSession))
        trainer.InitializeTrainer()
        Assert.True(trainer.IsTrainerActive())
        Assert.Contains("System halted for safety.", Capture(AddressOf trainer.EmergencyStop))
        Assert.False(trainer.IsTrainerActive())
        trainer.InitializeTrainer()
        trainer.ShutDownTrainer()
        Assert.False(trainer.IsTrainerActive())
    End Sub

    <Fact>
    Public Sub WorkoutSession()
        Dim trainer As New HolographicTrainer()
        trainer.InitializeTrainer()
        Assert.False(trainer.AreGoalsAchieved())
        Assert.Equal(TimeSpan.FromSeconds(150), trainer.GetRemainingTime())
        trainer.StartWorkoutSession()
        Assert.Equal(15.0, trainer.CalculateCaloriesBurned(), 6)
        Assert.True(trainer.AreGoalsAchieved())
        Assert.Equal(TimeSpan.Zero, trainer.EstimateTimeRemaining())
        Dim summary = Capture(AddressOf trainer.DisplayProgressSummary)
        Assert.Contains("Plank: 60 seconds", summary)
        Assert.Contains("Total Calories Burned: 15 kcal", summary)
        Assert.Matches("^Session Duration: 0.2\d minutes$", trainer.ExportSessionData())
        trainer.ResetProgress()
        Assert.Equal(0.0, trainer.CalculateCaloriesBurned())
    End Sub

    <Fact>
    Public Sub PredictFatigueLevel()
        Dim trainer As New HolographicTrainer()
        Assert.Equal("Low", trainer.PredictFatigueLevel(70, TimeSpan.FromMinutes(10)))
        Assert.Equal("Moderate", trainer.PredictFatigueLevel(120, TimeSpan.FromMinutes(30)))
        Assert.Equal("High", trainer.PredictFatigueLevel(160, TimeSpan.FromMinutes(60)))
    End Sub

    <Fact>
    Public Sub EstimateRecoveryTime()
        Dim trainer As New HolographicTrainer()
        Dim level = trainer.PredictFatigueLevel(160, TimeSpan.FromMinutes(60))
        Assert.Equal(TimeSpan.FromMinutes(37.5), trainer.EstimateRecoveryTime(5, level))
        Assert.Equal(TimeSpan.FromMinutes(12.5), trainer.EstimateRecoveryTime(5, "low"))
        Assert.Equal(TimeSpan.FromMinutes(25), trainer.EstimateRecoveryTime(5, "unknown"))
    End Sub

End Class
