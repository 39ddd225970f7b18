Imports Mr3n7FLm

Public Class CrimeSceneInvestigatorTests

    <Fact>
    Public Sub CaseRecord()
        Dim investigator As New CrimeSceneInvestigator()
        Assert.Contains("Victim details updated: John", Capture(Sub() investigator.UpdateVictimDetails("John")))
        Assert.Equal(0, investigator.CountSuspects())
        Assert.False(investigator.HasEvidence())
        Assert.Throws(Of InvalidOperationException)(Function() investigator.GenerateSummaryReport())
    End Sub

End Class
