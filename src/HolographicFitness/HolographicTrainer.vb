Imports System.Threading
Imports System.Security.Cryptography

Namespace HolographicFitness
Public Class HolographicTrainer

    ' Hex bytes used as key and IV when decrypting session data
    Private Shared ReadOnly KeyHex() As String = {"00", "00", "00", "00", "00", "00", "00", "00", "00", "00", "00", "00", "00", "00", "00", "00"}
    Private state As TrainerData.TrainerState = New TrainerData.TrainerState()

    Public Sub New()
        ' Dictionary to store exercises and their durations (in seconds)
        state.WorkoutPlan = New Dictionary(Of String, Integer) From {
            {"Push-Ups", 30},
            {"Squats", 20},
            {"Plank", 60},
            {"Jumping Jacks", 40}
        }

        ' Dictionary to track progress
        state.Progress = New Dictionary(Of String, Integer)()

        ' Boolean to manage trainer state
        state.IsActive = False

        ' Total calories burned
        state.CaloriesBurned = 0.0

        ' Total session duration
        state.SessionDuration = TimeSpan.Zero
    End Sub

    Public Sub InitializeTrainer()
        ' Initialize the trainer
        Console.WriteLine("Initializing holographic trainer...")

        ' Simulating initialization process
        state.IsActive = True
        ResetProgress()

        Console.WriteLine("Holographic trainer initialized successfully.")
    End Sub

    Public Sub StartWorkoutSession()
        ' Start the workout session
        If Not state.IsActive Then
            Console.WriteLine("Error: Trainer is not initialized.")
            Return
        End If

        Console.WriteLine("Starting workout session...")
        Dim timer = Stopwatch.StartNew()

        ' Simulate performing exercises
        For Each exercise In state.WorkoutPlan.Keys
            PerformExercise(exercise, state.WorkoutPlan(exercise))
        Next

        timer.Stop()
        state.SessionDuration = timer.Elapsed
        Console.WriteLine($"Workout session completed in {state.SessionDuration.TotalMinutes:F2} minutes.")
    End Sub

    Private Sub PerformExercise(exercise As String, seconds As Integer)
        ' Perform an exercise for a specified duration
        Console.WriteLine($"Performing {exercise} for {seconds} seconds...")
        Thread.Sleep(seconds * 100) ' Simulating faster time for demonstration
        TrackProgress(exercise, seconds)
        Console.WriteLine($"{exercise} completed.")
    End Sub

    Private Sub TrackProgress(exercise As String, seconds As Integer)
        ' Track progress for each exercise
        If state.Progress.ContainsKey(exercise) Then
            state.Progress(exercise) += seconds
        Else
            state.Progress.Add(exercise, seconds)
        End If
    End Sub

    Public Sub DisplayProgressSummary()
        ' Display workout progress summary
        Console.WriteLine("Workout Summary:")
        For Each entry In state.Progress
            Console.WriteLine($"{entry.Key}: {entry.Value} seconds")
        Next
        Console.WriteLine($"Total Calories Burned: {CalculateCaloriesBurned()} kcal")
    End Sub

    Public Sub ResetProgress()
        ' Reset user progress and calorie tracking
        state.Progress.Clear()
        state.CaloriesBurned = 0.0
        state.SessionDuration = TimeSpan.Zero
        Console.WriteLine("User progress reset.")
    End Sub

    Public Sub ShutDownTrainer()
        ' Shut down the trainer
        Console.WriteLine("Shutting down holographic trainer...")
        state.IsActive = False
        Console.WriteLine("Holographic trainer shut down.")
    End Sub

    Public Sub ProvideMotivationalFeedback()
        ' Provide motivational feedback
        Dim message = GetRandomMotivationalMessage()
        Console.WriteLine($"Motivational Feedback: {message}")
    End Sub

    Public Sub EmergencyStop()
        ' Emergency stop
        Console.WriteLine("Emergency stop triggered!")
        state.IsActive = False
        ResetProgress()
        Console.WriteLine("System halted for safety.")
    End Sub

    Public Function CalculateCaloriesBurned() As Double
        ' Calculate total calories burned
        Dim totalSeconds As Integer = 0
        For Each entry In state.Progress
            totalSeconds += entry.Value
        Next
        state.CaloriesBurned = totalSeconds * 0.1 ' Simulate calorie burn rate
        Return state.CaloriesBurned
    End Function

    Public Function AreGoalsAchieved() As Boolean
        ' Check if performance goals are achieved
        For Each exercise In state.WorkoutPlan.Keys
            If Not state.Progress.ContainsKey(exercise) OrElse state.Progress(exercise) < state.WorkoutPlan(exercise) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Function GetRemainingTime() As TimeSpan
        ' Get the session remaining time
        Dim plannedSeconds As Integer = state.WorkoutPlan.Values.Sum()
        Dim completedSeconds As Integer = state.Progress.Values.Sum()
        Dim remainingSeconds = Math.Max(0, plannedSeconds - completedSeconds)
        Return TimeSpan.FromSeconds(remainingSeconds)
    End Function

    Private Function GetRandomMotivationalMessage() As String
        ' Pick a motivational message at random
        Dim messages = New List(Of String) From {
            "You're doing great! Keep pushing!",
            "Every step counts. Stay focused!",
            "You're stronger than you think!",
            "Keep going! The finish line is near!"
        }
        Dim randomizer As New Random()
        Return messages(randomizer.Next(messages.Count))
    End Function

    Public Function EstimateTimeRemaining() As TimeSpan
        ' Calculate the estimated time remaining for the session
        Return GetRemainingTime()
    End Function

    Public Function IsTrainerActive() As Boolean
        ' Check if the trainer is active
        Return state.IsActive
    End Function

    Public Function GetWorkoutPlan() As String
        ' Build the workout plan as text
        Dim plan As String = "Workout Plan:" & Environment.NewLine
        For Each entry In state.WorkoutPlan
            plan &= $"{entry.Key}: {entry.Value} seconds" & Environment.NewLine
        Next
        Return plan
    End Function

    Public Function ExportSessionData() As String
        ' Export workout session data as text
        Return $"Session Duration: {state.SessionDuration.TotalMinutes:F2} minutes"
    End Function

    Public Function AdjustIntensity(performance As Double) As Dictionary(Of String, Integer)
        ' Adjust workout intensity based on user performance
        Dim adjustedPlan = New Dictionary(Of String, Integer)
        Dim factor As Double
        If performance > 0.8 Then
            factor = 1.2
        ElseIf performance < 0.5 Then
            factor = 0.8
        Else
            factor = 1.0
        End If
        For Each entry In state.WorkoutPlan
            adjustedPlan.Add(entry.Key, CInt(entry.Value * factor))
        Next
        Console.WriteLine($"Workout intensity adjusted by factor: {factor:F2}")
        Return adjustedPlan
    End Function

    Public Sub HandleCommand(command As String)
        ' Handle user commands for trainer interaction
        Dim actions = New Dictionary(Of String, Action) From {
            {"start", AddressOf StartWorkoutSession},
            {"pause", Sub() Console.WriteLine("Workout paused.")},
            {"resume", Sub() Console.WriteLine("Workout resumed.")},
            {"stop", AddressOf EmergencyStop}
        }
        If actions.ContainsKey(command.ToLower()) Then
            actions(command.ToLower()).Invoke()
        Else
            Console.WriteLine("Unknown command. Please try again.")
        End If
    End Sub

    Public Function PredictFatigueLevel(heartRate As Integer, duration As TimeSpan) As String
        ' Predict user fatigue level based on heart rate and activity duration
        Dim level As String
        Dim fatigueScore = (heartRate / 100.0) + (duration.TotalMinutes / 10.0)
        If fatigueScore >= 6 Then
            level = "High"
        ElseIf fatigueScore >= 3 Then
            level = "Moderate"
        Else
            level = "Low"
        End If
        Console.WriteLine($"Predicted Fatigue Level: {level}")
        Return level
    End Function

    ' Simulate a 3D hologram animation for visual guidance
    Public Sub PlayHologramAnimation(frames As List(Of String), frameDelay As Integer)
        For Each frame In frames
            ' Simulate rendering a 3D hologram for each guidance step
            Console.Clear()
            Console.WriteLine(frame)
            Thread.Sleep(frameDelay) ' Simulate display duration for each step
        Next
        Console.WriteLine("Hologram animation completed.")
    End Sub

    ' Generate personalized exercise recommendations based on fitness level and experience
    Public Function GenerateRecommendations(fitnessLevel As Integer, experience As String) As List(Of String)
        Dim recommendations As List(Of String) = New List(Of String)()
        ' Recommendations based on experience
        Select Case experience.ToLower()
            Case "beginner"
                recommendations.AddRange(New String() {"Walking", "Stretching", "Light Yoga"})
            Case "intermediate"
                recommendations.AddRange(New String() {"Cycling", "Swimming", "Pilates"})
            Case "advanced"
                recommendations.AddRange(New String() {"HIIT", "Weightlifting", "CrossFit"})
            Case Else
                recommendations.Add("General Fitness Routine")
        End Select

        ' Adjust recommendations based on fitness level
        If fitnessLevel > 50 Then
            recommendations.Add("Low-Impact Exercises")
        End If

        Console.WriteLine($"Generated {recommendations.Count} personalized recommendations.")
        Return recommendations
    End Function

    ' Track exercise performance metrics in parallel
    Public Sub TrackMetrics(metrics As List(Of String))
        Dim workers = New List(Of Thread)()
        For Each metric In metrics
            Dim worker = New Thread(Sub()
                                        ' Simulate tracking progress for a specific metric
                                        Console.WriteLine($"Tracking progress for {metric}...")
                                        Thread.Sleep(2000) ' Simulate delay for tracking
                                        Console.WriteLine($"{metric} progress tracked.")
                                    End Sub)
            workers.Add(worker)
            worker.Start()
        Next
        For Each worker In workers
            worker.Join()
        Next
        Console.WriteLine("All progress tracking completed.")
    End Sub

    ' Calculate and display energy expenditure during workouts
    Public Function CalculateEnergyExpenditure(weight As Double, metValue As Double, minutes As Double) As Double
        ' Formula for calculating energy expenditure (simplified for demonstration)
        Dim energy As Double = (metValue * weight * minutes) / 60
        Console.WriteLine($"Energy Expenditure: {energy:F2} kcal")
        Return energy
    End Function

    Public Sub AdjustEnvironment(workoutType As String)
        ' Adjust holographic trainer environment settings based on workout type
        Dim settings = New Dictionary(Of String, Tuple(Of String, Integer)) From {
            {"Yoga", Tuple.Create("Warm Lighting", 22)},
            {"HIIT", Tuple.Create("Bright Lighting", 18)},
            {"Stretching", Tuple.Create("Dim Lighting", 24)}
        }
        If settings.ContainsKey(workoutType) Then
            Dim setting = settings(workoutType)
            Console.WriteLine($"Adjusting environment for {workoutType}: {setting.Item1}, Temperature: {setting.Item2}°C")
        Else
            Console.WriteLine("Default environment settings applied.")
        End If
    End Sub

    ' Analyze workout trends and key metrics over time
    Public Function AnalyzeTrends(workouts As List(Of Dictionary(Of String, Integer))) As Dictionary(Of String, Double)
        Dim totals = New Dictionary(Of String, Double)()
        For Each workout In workouts
            For Each entry In workout
                If Not totals.ContainsKey(entry.Key) Then
                    totals.Add(entry.Key, 0)
                End If
                totals(entry.Key) += entry.Value
            Next
        Next
        ' Calculate averages
        For Each key In totals.Keys.ToList()
            totals(key) /= workouts.Count
        Next
        Console.WriteLine("Workout trends analyzed successfully.")
        Return totals
    End Function

    Public Sub HandleGesture(gesture As String)
        ' Gesture recognition for controlling the trainer
        Dim actions = New Dictionary(Of String, Action)()
        actions.Add("swipe-left", Sub() Console.WriteLine("Navigating to previous screen."))
        actions.Add("swipe-right", Sub() Console.WriteLine("Navigating to next screen."))
        actions.Add("tap", Sub() Console.WriteLine("Opening selected option."))
        actions.Add("pinch", Sub() Console.WriteLine("Zooming out."))
        If actions.ContainsKey(gesture.ToLower()) Then
            actions(gesture.ToLower()).Invoke()
        Else
            Console.WriteLine("Unsupported gesture detected.")
        End If
    End Sub

    ' Monitor and display real-time biometrics during workout
    Public Function MonitorBiometrics(heartRate As Integer, oxygenLevel As Double) As String
        Dim report = $"Heart Rate: {heartRate} bpm, Oxygen Level: {oxygenLevel:F2}%"
        If heartRate > 150 OrElse oxygenLevel < 90 Then
            report &= " - Warning: Abnormal biometrics detected."
        ElseIf heartRate < 60 Then
            report &= " - Note: Low heart rate detected."
        Else
            report &= " - Biometrics within normal range."
        End If
        Console.WriteLine(report)
        Return report
    End Function

    ' Decrypt workout session data
    Friend Shared Function DecryptData(data As Byte()) As Byte()
        Dim keyBytes = KeyHex.Select(Function(hex) Convert.ToByte(hex, 16)).ToArray()
        Dim aesAlgorithm As Aes = Nothing
        Try
            aesAlgorithm = Aes.Create()
            If aesAlgorithm IsNot Nothing Then
                aesAlgorithm.Key = keyBytes
                aesAlgorithm.IV = keyBytes

                Using decryptor = aesAlgorithm.CreateDecryptor()
                    Return decryptor.TransformFinalBlock(data, 0, data.Length)
                End Using
            End If
        Finally
            If aesAlgorithm IsNot Nothing Then
                aesAlgorithm.Dispose()
            End If
        End Try

        Return Nothing
    End Function

    ' Generate music playlists based on user mood and tempo
    Public Function GeneratePlaylist(mood As String, tempo As Integer) As List(Of String)
        Dim matches = New List(Of String)()
        ' Predefined playlists with associated metadata
        Dim playlists = New Dictionary(Of String, Tuple(Of Integer, String)) From {
            {"Energetic Beats", Tuple.Create(140, "Upbeat")},
            {"Chill Vibes", Tuple.Create(85, "Relaxed")},
            {"Motivational Anthems", Tuple.Create(120, "Inspiring")},
            {"Focus Flow", Tuple.Create(100, "Concentrated")}
        }

        ' Match playlists by tempo and mood
        For Each playlist In playlists
            If Math.Abs(playlist.Value.Item1 - tempo) <= 20 AndAlso playlist.Value.Item2.ToLower() = mood.ToLower() Then
                matches.Add(playlist.Key)
            End If
        Next

        Console.WriteLine($"Generated {matches.Count} tracks matching mood '{mood}' and tempo {tempo} BPM.")
        Return matches
    End Function

    ' Form correction and posture analysis from motion tracking data
    Public Sub AnalyzePosture(measurements As Dictionary(Of String, Double))
        ' Simulate analysis from motion tracking sensors (placeholder logic)
        Dim corrections = New List(Of String)()
        ' Example form correction logic based on joint angles or movement patterns
        If measurements("SpineAngle") < 80 Then corrections.Add("Straighten your back.")
        If measurements("KneeAngle") > 120 Then corrections.Add("Bend your knees slightly.")
        If measurements("ShoulderWidth") < 0.8 Then corrections.Add("Widen your stance.")

        If corrections.Count > 0 Then
            Console.WriteLine("Posture Corrections:")
            For Each correction In corrections
                Console.WriteLine($"- {correction}")
            Next
        Else
            Console.WriteLine("Your posture is correct!")
        End If
    End Sub

    ' Estimate recovery time based on workout intensity
    Public Function EstimateRecoveryTime(intensity As Integer, fatigueLevel As String) As TimeSpan
        ' Simulate recovery time calculation
        Dim intensityMinutes = intensity * 5 ' Simulate intensity in minutes
        Dim recoveryRate As Double
        Select Case fatigueLevel.ToLower()
            Case "low"
                recoveryRate = 0.5
            Case "moderate"
                recoveryRate = 1.0
            Case "high"
                recoveryRate = 1.5
            Case Else
                recoveryRate = 1.0
        End Select
        Dim recoveryTime = TimeSpan.FromMinutes(intensityMinutes * recoveryRate)
        Console.WriteLine($"Estimated Recovery Time: {recoveryTime.TotalMinutes:F2} minutes")
        Return recoveryTime
    End Function

    Public Sub CheckHydration(duration As TimeSpan, perspiration As Double)
        ' Provide hydration reminders based on perspiration levels and workout duration
        ' Simulate hydration reminder logic
        Dim interval As Integer
        If perspiration > 25 Then
            interval = 15
        Else
            interval = 20
        End If
        Dim elapsedMinutes = CInt(duration.TotalMinutes)
        If elapsedMinutes Mod interval = 0 Then
            Console.WriteLine("Hydration Reminder: Take a sip of water!")
        Else
            Console.WriteLine("No hydration reminder needed at this time.")
        End If
    End Sub

    ' Perform sleep and rest impact analysis
    Public Function AnalyzeSleepImpact(sleepHours As Double, restQuality As Double) As String
        ' Simulating sleep impact analysis
        Dim score = sleepHours * 10 + restQuality * 0.75 ' Arbitrary metric for sleep impact score
        Dim impact As String

        If score >= 80 Then
            impact = "Optimal Performance"
        ElseIf score >= 50 Then
            impact = "Moderate Performance"
        Else
            impact = "Suboptimal Performance"
        End If

        Console.WriteLine($"Sleep Impact Analysis: Score {score:F2}, Impact: {impact}")
        Return impact
    End Function

    ' Display achievement milestones and rewards based on user progress
    Public Sub DisplayAchievements(completedSessions As Integer)
        Dim milestones = New Dictionary(Of Integer, String) From {
            {5, "Bronze Badge"},
            {10, "Silver Badge"},
            {15, "Gold Badge"}
        }
        Dim rewards = New List(Of String)()
        ' Check milestones and unlock rewards
        For Each milestone In milestones
            If completedSessions >= milestone.Key Then
                rewards.Add(milestone.Value)
            End If
        Next
        If rewards.Count > 0 Then
            Console.WriteLine("Congratulations! You've unlocked the following rewards:")
            For Each reward In rewards
                Console.WriteLine($"- {reward}")
            Next
        Else
            Console.WriteLine("Keep going to unlock rewards!")
        End If
    End Sub

    ' Predict optimal workout times based on user energy levels and daily schedule
    Public Function PredictOptimalWorkoutTime(peakEnergyTime As TimeSpan, freeTime As TimeSpan) As TimeSpan
        ' Midpoint between the two times of day, shifted by two hours (placeholder logic)
        Dim midpoint = TimeSpan.FromTicks(CLng(((peakEnergyTime.Ticks + freeTime.Ticks) / 2)))
        Dim optimalTime = midpoint.Add(TimeSpan.FromHours(2))
        Console.WriteLine($"Predicted Optimal Workout Time: {optimalTime.Hours}:{optimalTime.Minutes:D2}")
        Return optimalTime
    End Function

    ' Analyze post-session feedback sentiment
    Public Sub AnalyzeFeedback(feedback As String)
        Dim positiveWords = New List(Of String)() From {"great", "good", "improved", "strong"}
        Dim negativeWords = New List(Of String)() From {"tired", "weak", "struggling", "difficult"}
        Dim sentimentScore = 0
        Dim words = feedback.Split(" "c)
        For Each word In words
            If positiveWords.Contains(word.ToLower()) Then
                sentimentScore += 1
            ElseIf negativeWords.Contains(word.ToLower()) Then
                sentimentScore -= 1
            End If
        Next
        Dim sentiment As String
        If sentimentScore > 0 Then
            sentiment = "Positive Feedback Detected!"
        ElseIf sentimentScore < 0 Then
            sentiment = "Negative Feedback Detected!"
        Else
            sentiment = "Neutral Feedback Detected."
        End If
        Console.WriteLine($"Sentiment Analysis: {sentiment}")
    End Sub

    ' Calculate muscle group fatigue distribution for targeted recovery advice
    Public Function CalculateMuscleFatigue(exercises As List(Of String)) As Dictionary(Of String, Integer)
        Dim fatigue = New Dictionary(Of String, Integer) From {
            {"Chest", 0},
            {"Legs", 0},
            {"Core", 0},
            {"Arms", 0}
        }
        For Each exercise In exercises
            Select Case exercise.ToLower()
                Case "push-ups", "bench press"
                    fatigue("Chest") += 1
                Case "squats", "lunges"
                    fatigue("Legs") += 1
                Case "plank", "sit-ups"
                    fatigue("Core") += 1
                Case "bicep curls", "tricep dips"
                    fatigue("Arms") += 1
            End Select
        Next
        Console.WriteLine("Muscle Group Fatigue Distribution Calculated.")
        Return fatigue
    End Function

    ' Guide the user through a structured breathing exercise session
    Public Sub GuideBreathingExercise(duration As TimeSpan)
        Dim breathsPerMinute = 6 ' Breaths per minute
        Dim breathCount = CInt(breathsPerMinute * duration.TotalMinutes)
        Dim inhaleSeconds = 4 ' Inhale duration in seconds
        Dim exhaleSeconds = 6 ' Exhale duration in seconds
        For breath = 1 To breathCount
            Console.WriteLine($"Breath {breath}: Inhale for {inhaleSeconds} seconds...")
            Thread.Sleep(inhaleSeconds * 1000) ' Simulate inhale delay
            Console.WriteLine($"Breath {breath}: Exhale for {exhaleSeconds} seconds...")
            Thread.Sleep(exhaleSeconds * 1000) ' Simulate exhale delay
        Next
        Console.WriteLine("Breathing session completed.")
    End Sub

End Class
End Namespace
