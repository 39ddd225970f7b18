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

End Class
