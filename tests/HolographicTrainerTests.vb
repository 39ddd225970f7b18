Imports HolographicFitness

''' <summary>
''' Each fact creates a fresh trainer, and several outcomes depend on whether InitializeTrainer ran
''' first.
''' </summary>
Public Class HolographicTrainerTests

    <Fact>
    Public Sub Lifecycle()
        Dim trainer As New HolographicTrainer()
        ' Starting a session before initialisation prints an error instead of throwing.
        Assert.Contains("Error: Trainer is not initialized.", Capture(AddressOf trainer.StartWorkoutSession))
        trainer.InitializeTrainer()
        Assert.True(trainer.IsTrainerActive())
        ' EmergencyStop clears the active flag; re-initialising and then ShutDownTrainer shows the
        ' normal shutdown clears it too.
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
        ' Before the session starts, 150 seconds of planned work remain.
        Assert.Equal(TimeSpan.FromSeconds(150), trainer.GetRemainingTime())
        trainer.StartWorkoutSession()
        ' One session burns 15 kcal, compared to six decimals; after it, goals count as met and
        ' EstimateTimeRemaining is zero.
        Assert.Equal(15.0, trainer.CalculateCaloriesBurned(), 6)
        Assert.True(trainer.AreGoalsAchieved())
        Assert.Equal(TimeSpan.Zero, trainer.EstimateTimeRemaining())
        Dim summary = Capture(AddressOf trainer.DisplayProgressSummary)
        Assert.Contains("Plank: 60 seconds", summary)
        Assert.Contains("Total Calories Burned: 15 kcal", summary)
        ' The anchored pattern accepts 0.20 to 0.29 minutes, 12 to about 17.4 seconds of recorded
        ' duration.
        Assert.Matches("^Session Duration: 0.2\d minutes$", trainer.ExportSessionData())
        trainer.ResetProgress()
        ' ResetProgress brings the calorie total back to zero.
        Assert.Equal(0.0, trainer.CalculateCaloriesBurned())
    End Sub

    <Fact>
    Public Sub PredictFatigueLevel()
        Dim trainer As New HolographicTrainer()
        ' Heart rate with duration: 70 over 10 minutes is Low, 120 over 30 Moderate, 160 over 60
        ' High.
        Assert.Equal("Low", trainer.PredictFatigueLevel(70, TimeSpan.FromMinutes(10)))
        Assert.Equal("Moderate", trainer.PredictFatigueLevel(120, TimeSpan.FromMinutes(30)))
        Assert.Equal("High", trainer.PredictFatigueLevel(160, TimeSpan.FromMinutes(60)))
    End Sub

    <Fact>
    Public Sub EstimateRecoveryTime()
        Dim trainer As New HolographicTrainer()
        Dim level = trainer.PredictFatigueLevel(160, TimeSpan.FromMinutes(60))
        ' For input 5, High gives 37.5, "low" 12.5 and an unknown level 25 minutes, i.e. 7.5, 2.5
        ' and 5 times 5; lower-case "low" is still recognised.
        Assert.Equal(TimeSpan.FromMinutes(37.5), trainer.EstimateRecoveryTime(5, level))
        Assert.Equal(TimeSpan.FromMinutes(12.5), trainer.EstimateRecoveryTime(5, "low"))
        Assert.Equal(TimeSpan.FromMinutes(25), trainer.EstimateRecoveryTime(5, "unknown"))
    End Sub

    <Fact>
    Public Sub GetWorkoutPlan()
        Dim plan = New HolographicTrainer().GetWorkoutPlan()
        Assert.StartsWith("Workout Plan:", plan)
        ' Even an uninitialised trainer reports a plan, with Squats at 20 seconds.
        Assert.Contains("Squats: 20 seconds", plan)
    End Sub

    <Fact>
    Public Sub AdjustIntensity()
        Dim trainer As New HolographicTrainer()
        ' Expected plank values 72, 48 and 60 are 1.2, 0.8 and 1 times 60, so 0.9 raises, 0.3
        ' lowers and 0.6 keeps it.
        Assert.Equal(72, trainer.AdjustIntensity(0.9)("Plank"))
        Assert.Equal(48, trainer.AdjustIntensity(0.3)("Plank"))
        Assert.Equal(60, trainer.AdjustIntensity(0.6)("Plank"))
    End Sub

    <Fact>
    Public Sub HandleCommand()
        Dim trainer As New HolographicTrainer()
        ' "START" gets the same not-initialised error as StartWorkoutSession, while "pause",
        ' "resume" and "stop" respond without initialisation.
        Assert.Contains("Error: Trainer is not initialized.", Capture(Sub() trainer.HandleCommand("START")))
        Assert.Contains("Workout paused.", Capture(Sub() trainer.HandleCommand("pause")))
        Assert.Contains("Workout resumed.", Capture(Sub() trainer.HandleCommand("resume")))
        Assert.Contains("Emergency stop triggered!", Capture(Sub() trainer.HandleCommand("stop")))
        Assert.Contains("Unknown command. Please try again.", Capture(Sub() trainer.HandleCommand("jump")))
    End Sub

    <Fact>
    Public Sub HandleGesture()
        Dim trainer As New HolographicTrainer()
        ' "Swipe-Left" navigates back, and any unknown gesture gets the unsupported message rather
        ' than an exception.
        Assert.Contains("Navigating to previous screen.", Capture(Sub() trainer.HandleGesture("Swipe-Left")))
        Assert.Contains("Unsupported gesture detected.", Capture(Sub() trainer.HandleGesture("wave")))
    End Sub

    <Fact>
    Public Sub PlayHologramAnimation()
        Dim trainer As New HolographicTrainer()
        Dim output = Capture(Sub() trainer.PlayHologramAnimation(New List(Of String) From {"Frame A", "Frame B"}, 1))
        Assert.Contains("Frame A", output)
        Assert.Contains("Frame B", output)
        Assert.Contains("Hologram animation completed.", output)
    End Sub

    <Fact>
    Public Sub GenerateRecommendations()
        Dim trainer As New HolographicTrainer()
        ' 60 with "Advanced" yields four items in this order, while 10 with "expert" falls back to
        ' the single general routine.
        Assert.Equal({"HIIT", "Weightlifting", "CrossFit", "Low-Impact Exercises"}, trainer.GenerateRecommendations(60, "Advanced"))
        Assert.Equal({"General Fitness Routine"}, trainer.GenerateRecommendations(10, "expert"))
    End Sub

    <Fact>
    Public Sub TrackMetrics()
        Dim trainer As New HolographicTrainer()
        Dim output = Capture(Sub() trainer.TrackMetrics(New List(Of String) From {"Heart Rate"}))
        ' Each metric prints its own line before the closing line; \s+ lets the line ending be any
        ' whitespace.
        Assert.Matches("Heart Rate progress tracked.\s+All progress tracking completed.", output)
    End Sub

    <Fact>
    Public Sub CalculateEnergyExpenditure()
        ' 210 equals 70 × 6 × (30 / 60).
        Assert.Equal(210.0, New HolographicTrainer().CalculateEnergyExpenditure(70, 6, 30), 6)
    End Sub

    <Fact>
    Public Sub AdjustEnvironment()
        Dim trainer As New HolographicTrainer()
        ' A known activity prints its lighting and temperature; Boxing gets the default settings.
        Assert.Contains("Adjusting environment for Yoga: Warm Lighting, Temperature: 22°C", Capture(Sub() trainer.AdjustEnvironment("Yoga")))
        Assert.Contains("Default environment settings applied.", Capture(Sub() trainer.AdjustEnvironment("Boxing")))
    End Sub

    <Fact>
    Public Sub AnalyzeTrends()
        ' Missing entries count as zero across both sessions: Squats (10+20)/2 = 15, and Plank
        ' 30/2 = 15 though it appears once.
        Dim trends = New HolographicTrainer().AnalyzeTrends(New List(Of Dictionary(Of String, Integer)) From {
            New Dictionary(Of String, Integer) From {{"Squats", 10}, {"Plank", 30}},
            New Dictionary(Of String, Integer) From {{"Squats", 20}}})
        Assert.Equal(15.0, trends("Squats"))
        Assert.Equal(15.0, trends("Plank"))
    End Sub

    <Fact>
    Public Sub MonitorBiometrics()
        Dim trainer As New HolographicTrainer()
        ' Only the endings are asserted: 120 with 85 is abnormal, 55 with 98 only a low-rate note,
        ' and 80 with 98 normal.
        Assert.EndsWith("Warning: Abnormal biometrics detected.", trainer.MonitorBiometrics(120, 85))
        Assert.EndsWith("Note: Low heart rate detected.", trainer.MonitorBiometrics(55, 98))
        Assert.EndsWith("Biometrics within normal range.", trainer.MonitorBiometrics(80, 98))
    End Sub

    <Fact>
    Public Sub GeneratePlaylist()
        Dim trainer As New HolographicTrainer()
        ' "relaxed" at 100 yields one playlist, while "Upbeat" at 100 yields an empty list rather
        ' than an error.
        Assert.Equal({"Chill Vibes"}, trainer.GeneratePlaylist("relaxed", 100))
        Assert.Empty(trainer.GeneratePlaylist("Upbeat", 100))
    End Sub

    <Fact>
    Public Sub AnalyzePosture()
        Dim trainer As New HolographicTrainer()
        ' Spine 70, knee 130 and width 0.5 each fail a check, and corrections print in that order;
        ' 90, 100 and 1 pass all three.
        Dim corrections = Capture(Sub() trainer.AnalyzePosture(New Dictionary(Of String, Double) From {{"SpineAngle", 70}, {"KneeAngle", 130}, {"ShoulderWidth", 0.5}}))
        Assert.Matches("Posture Corrections:\s+- Straighten your back.\s+- Bend your knees slightly.\s+- Widen your stance.", corrections)
        Assert.Contains("Your posture is correct!", Capture(Sub() trainer.AnalyzePosture(New Dictionary(Of String, Double) From {{"SpineAngle", 90}, {"KneeAngle", 100}, {"ShoulderWidth", 1}})))
    End Sub

    <Fact>
    Public Sub CheckHydration()
        Dim trainer As New HolographicTrainer()
        ' At 30 minutes, 30 as the second argument triggers a reminder and 10 does not.
        Assert.Contains("Hydration Reminder", Capture(Sub() trainer.CheckHydration(TimeSpan.FromMinutes(30), 30)))
        Assert.Contains("No hydration reminder", Capture(Sub() trainer.CheckHydration(TimeSpan.FromMinutes(30), 10)))
    End Sub

    <Fact>
    Public Sub AnalyzeSleepImpact()
        Dim trainer As New HolographicTrainer()
        ' Sleep 8 with 40 is optimal, 5 with 20 moderate, 3 with 0 suboptimal.
        Assert.Equal("Optimal Performance", trainer.AnalyzeSleepImpact(8, 40))
        Assert.Equal("Moderate Performance", trainer.AnalyzeSleepImpact(5, 20))
        Assert.Equal("Suboptimal Performance", trainer.AnalyzeSleepImpact(3, 0))
    End Sub

    <Fact>
    Public Sub DisplayAchievements()
        Dim trainer As New HolographicTrainer()
        ' A score of 10 earns Silver but not Gold; 2 earns nothing yet.
        Dim rewards = Capture(Sub() trainer.DisplayAchievements(10))
        Assert.Contains("- Silver Badge", rewards)
        Assert.DoesNotContain("Gold", rewards)
        Assert.Contains("Keep going to unlock rewards!", Capture(Sub() trainer.DisplayAchievements(2)))
    End Sub

    <Fact>
    Public Sub PredictOptimalWorkoutTime()
        Assert.Equal(TimeSpan.FromHours(10), New HolographicTrainer().PredictOptimalWorkoutTime(TimeSpan.FromHours(7), TimeSpan.FromHours(9)))
    End Sub

    <Fact>
    Public Sub AnalyzeFeedback()
        Dim trainer As New HolographicTrainer()
        ' "Felt Strong and good" reads positive, "so tired" negative, and "great but weak",
        ' holding both kinds, neutral.
        Assert.Contains("Positive Feedback Detected!", Capture(Sub() trainer.AnalyzeFeedback("Felt Strong and good")))
        Assert.Contains("Negative Feedback Detected!", Capture(Sub() trainer.AnalyzeFeedback("so tired")))
        Assert.Contains("Neutral Feedback Detected.", Capture(Sub() trainer.AnalyzeFeedback("great but weak")))
    End Sub

    <Fact>
    Public Sub CalculateMuscleFatigue()
        ' Chest reaches 1 and Legs 2 from these names, while Core and Arms are present with zero,
        ' so every group key exists even when unused.
        Dim fatigue = New HolographicTrainer().CalculateMuscleFatigue(New List(Of String) From {"Push-Ups", "Squats", "lunges", "Yoga"})
        Assert.Equal({1, 2, 0, 0}, {fatigue("Chest"), fatigue("Legs"), fatigue("Core"), fatigue("Arms")})
    End Sub

    <Fact>
    Public Sub GuideBreathingExercise()
        Dim trainer As New HolographicTrainer()
        ' A 6-second session holds one breath, exhaling for all 6 seconds, before the completion
        ' line.
        Dim output = Capture(Sub() trainer.GuideBreathingExercise(TimeSpan.FromSeconds(6)))
        Assert.Contains("Breath 1: Exhale for 6 seconds...", output)
        Assert.DoesNotContain("Breath 2", output)
        Assert.Contains("Breathing session completed.", output)
    End Sub

    <Fact>
    Public Sub ProvideMotivationalFeedback()
        Dim trainer As New HolographicTrainer()
        ' Only the shape is checked, a capitalised line ending with "!", leaving the wording free.
        Assert.Matches("^Motivational Feedback: [A-Z][^\r\n]+!\s*$", Capture(AddressOf trainer.ProvideMotivationalFeedback))
    End Sub

End Class
