Namespace TrainerData
''' <summary>
''' Public session fields; both dictionaries stay Nothing until assigned, IsActive starts False.
''' </summary>
Friend NotInheritable Class TrainerState

    Public WorkoutPlan As Dictionary(Of String, Integer)
    Public Progress As Dictionary(Of String, Integer)
    Public IsActive As Boolean
    Public CaloriesBurned As Double
    Public SessionDuration As TimeSpan

End Class
End Namespace
