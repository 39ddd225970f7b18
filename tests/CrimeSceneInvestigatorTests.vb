Imports System.IO
Imports Mr3n7FLm

Public Class CrimeSceneInvestigatorTests

    <Fact>
    Public Sub CaseRecord()
        Dim investigator As New CrimeSceneInvestigator()
        Assert.Contains("Victim details updated: John", Capture(Sub() investigator.UpdateVictimDetails("John")))
        Assert.False(investigator.HasEvidence())
        Assert.Throws(Of InvalidOperationException)(Function() investigator.GenerateSummaryReport())
        investigator.AddSuspect("Alice", "Neighbour")
        investigator.AddSuspect("Bob", "Gardener")
        investigator.CollectEvidence("blood on the floor", New CrimeSceneInvestigator.Point3D(1, 0, 0))
        investigator.CollectEvidence("fingerprint on glass", New CrimeSceneInvestigator.Point3D(5, 0, 0))
        Dim later As New DateTime(2024, 5, 2, 10, 0, 0)
        investigator.LogEvent(later.AddHours(-3))
        investigator.LogEvent(later)
        Assert.Contains("Suspect: Bob, Details: Gardener", Capture(AddressOf investigator.ListSuspects))
        Assert.Equal(2, investigator.CountSuspects())
        Assert.True(investigator.HasEvidence())
        Assert.Equal(later, investigator.GetLatestEventTimestamp())
        investigator.ResetReconstructionErrors()
        Dim report = investigator.GenerateSummaryReport()
        Assert.Contains("Victim Details: John", report)
        Assert.Contains("Number of Suspects: 2", report)
        Assert.Contains("Total Evidence Items: 2", report)
        Assert.Contains("Reconstruction Errors: 0", report)
        Assert.Contains($"Latest Event Timestamp: {later}", report)
    End Sub

    <Fact>
    Public Sub SaveAnalysisResults()
        Dim investigator As New CrimeSceneInvestigator()
        investigator.CollectEvidence("blood", New CrimeSceneInvestigator.Point3D())
        investigator.CollectEvidence("fingerprint", New CrimeSceneInvestigator.Point3D())
        Dim path = IO.Path.GetTempFileName()
        investigator.SaveAnalysisResults(path)
        Assert.Equal({"blood: Blood sample detected.", "fingerprint: Fingerprint detected."}, File.ReadAllLines(path))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub FindClosestPoint()
        Dim investigator As New CrimeSceneInvestigator()
        investigator.CollectEvidence("knife", New CrimeSceneInvestigator.Point3D(1, 0, 0))
        investigator.CollectEvidence("glove", New CrimeSceneInvestigator.Point3D(5, 5, 5))
        Assert.Equal(New CrimeSceneInvestigator.Point3D(5, 5, 5), investigator.FindClosestPoint(New CrimeSceneInvestigator.Point3D(4, 4, 4)))
    End Sub

End Class
