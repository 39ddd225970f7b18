Imports HolographicFitness
Imports Mr3n7FLm

' Creates the library's four classes and calls a few jobs of each.
Module Program

    ''' <summary>
    ''' Points (0,0,0) and (1,2,2) are √(1+4+4) = 3 apart, but only the trainer's plan is printed;
    ''' the later results are discarded.
    ''' </summary>
    Sub Main()
        Dim trainer As New HolographicTrainer()
        trainer.InitializeTrainer()
        Console.Write(trainer.GetWorkoutPlan())
        ' AdjustIntensity returns the adjusted plan, which the test indexes by exercise name; here
        ' it and MonitorBiometrics's returned message go unused.
        trainer.AdjustIntensity(0.9)
        trainer.MonitorBiometrics(72, 98)

        Dim room As New RoomVisualizer()
        room.CalculateArea()
        room.CalculateDistance(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(1, 2, 2))
        room.ToggleGrid()

        Dim investigator As New CrimeSceneInvestigator()
        investigator.UpdateVictimDetails("Found near the window")
        Console.WriteLine(investigator.AnalyzeSentiment("I will cooperate and tell the truth"))

        Dim translator As New Mr3n7FLm.Rp16G()
        translator.InitializeTranslator()
        Console.WriteLine($"Button -> {translator.TranslateObjectName("Button")}")
        ' F3 prints the kitten/sitting similarity to three decimals, so the expected 4/7 shows as
        ' 0.571.
        Console.WriteLine($"Similarity: {translator.CalculateTranslationSimilarity("kitten", "sitting"):F3}")
    End Sub

End Module
