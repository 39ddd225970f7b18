Imports System.IO
Imports Mr3n7FLm

''' <summary>
''' Every fact builds its own investigator, so no suspects, evidence or events carry over between
''' facts.
''' </summary>
Public Class CrimeSceneInvestigatorTests

    <Fact>
    Public Sub CaseRecord()
        Dim investigator As New CrimeSceneInvestigator()
        Assert.Contains("Victim details updated: John", Capture(Sub() investigator.UpdateVictimDetails("John")))
        Assert.False(investigator.HasEvidence())
        ' With no evidence collected yet, asking for a report must throw InvalidOperationException
        ' rather than return an empty summary.
        Assert.Throws(Of InvalidOperationException)(Function() investigator.GenerateSummaryReport())
        investigator.AddSuspect("Alice", "Neighbour")
        investigator.AddSuspect("Bob", "Gardener")
        investigator.CollectEvidence("blood on the floor", New CrimeSceneInvestigator.Point3D(1, 0, 0))
        investigator.CollectEvidence("fingerprint on glass", New CrimeSceneInvestigator.Point3D(5, 0, 0))
        Dim later As New DateTime(2024, 5, 2, 10, 0, 0)
        ' The two events are three hours apart, and GetLatestEventTimestamp must pick the later
        ' one.
        investigator.LogEvent(later.AddHours(-3))
        investigator.LogEvent(later)
        Assert.Contains("Suspect: Bob, Details: Gardener", Capture(AddressOf investigator.ListSuspects))
        Assert.Equal(2, investigator.CountSuspects())
        Assert.True(investigator.HasEvidence())
        Assert.Equal(later, investigator.GetLatestEventTimestamp())
        ' Resetting just before the report makes the expected error count zero whatever earlier
        ' calls recorded.
        investigator.ResetReconstructionErrors()
        Dim report = investigator.GenerateSummaryReport()
        Assert.Contains("Victim Details: John", report)
        Assert.Contains("Number of Suspects: 2", report)
        Assert.Contains("Total Evidence Items: 2", report)
        Assert.Contains("Reconstruction Errors: 0", report)
        ' The expected text is built by interpolation, which uses the current culture's DateTime
        ' format, so the report must format its timestamp the same way.
        Assert.Contains($"Latest Event Timestamp: {later}", report)
    End Sub

    <Fact>
    Public Sub SaveAnalysisResults()
        Dim investigator As New CrimeSceneInvestigator()
        investigator.CollectEvidence("blood", New CrimeSceneInvestigator.Point3D())
        investigator.CollectEvidence("fingerprint", New CrimeSceneInvestigator.Point3D())
        ' GetTempFileName creates an empty file, so SaveAnalysisResults must write into an
        ' existing path, and the exact two-line result shows it replaces rather than appends.
        Dim path = IO.Path.GetTempFileName()
        investigator.SaveAnalysisResults(path)
        ' Each description gets a fixed analysis line, written as "description: result", one per
        ' line in collection order.
        Assert.Equal({"blood: Blood sample detected.", "fingerprint: Fingerprint detected."}, File.ReadAllLines(path))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub FindClosestPoint()
        Dim investigator As New CrimeSceneInvestigator()
        investigator.CollectEvidence("knife", New CrimeSceneInvestigator.Point3D(1, 0, 0))
        investigator.CollectEvidence("glove", New CrimeSceneInvestigator.Point3D(5, 5, 5))
        ' (4,4,4) is √3 ≈ 1.73 from (5,5,5) and √41 ≈ 6.40 from (1,0,0), so the glove wins; a
        ' fresh Point3D must compare equal by value.
        Assert.Equal(New CrimeSceneInvestigator.Point3D(5, 5, 5), investigator.FindClosestPoint(New CrimeSceneInvestigator.Point3D(4, 4, 4)))
    End Sub

    <Fact>
    Public Sub DistanceAndBoundingBox()
        Dim investigator As New CrimeSceneInvestigator()
        ' 3-4-12 gives √(9+16+144) = √169 = 13 exactly, so no tolerance is needed.
        Assert.Equal(13.0, investigator.CalculateDistance(New CrimeSceneInvestigator.Point3D(0, 0, 0), New CrimeSceneInvestigator.Point3D(3, 4, 12)))
        ' With every bound 0 or 1, (1,0,0) on a face must count as inside, so bounds are
        ' inclusive; (0,0,2) lies outside on z.
        Assert.True(investigator.IsWithinBoundingBox(New CrimeSceneInvestigator.Point3D(1, 0, 0), 0, 1, 0, 1, 0, 1))
        Assert.False(investigator.IsWithinBoundingBox(New CrimeSceneInvestigator.Point3D(0, 0, 2), 0, 1, 0, 1, 0, 1))
    End Sub

    <Fact>
    Public Sub AnalyzeEvidenceFrequency()
        Dim spot As New CrimeSceneInvestigator.Point3D(1, 1, 1)
        ' Alice and Bob share (1,1,1), so that location counts 2; lookups with newly built points
        ' require Point3D to hash and compare by value.
        Dim frequency = New CrimeSceneInvestigator().AnalyzeEvidenceFrequency(New Dictionary(Of String, CrimeSceneInvestigator.Point3D) From {
            {"Alice", spot}, {"Bob", spot}, {"Carol", New CrimeSceneInvestigator.Point3D(2, 0, 0)}})
        Assert.Equal(2, frequency(spot))
        Assert.Equal(1, frequency(New CrimeSceneInvestigator.Point3D(2, 0, 0)))
    End Sub

    <Fact>
    Public Sub AnalyzeTimeSeries()
        Dim investigator As New CrimeSceneInvestigator()
        ' Offsets are 20, 0, 1, 2 and 3 seconds; only the 20-second entry, far from the tight 0–3
        ' run, is expected back, and a single timestamp gives an empty result.
        Dim times = {20, 0, 1, 2, 3}.Select(Function(second) New DateTime(2024, 1, 1).AddSeconds(second)).ToList()
        Assert.Equal({times(0)}, investigator.AnalyzeTimeSeries(times))
        Assert.Empty(investigator.AnalyzeTimeSeries(times.Take(1).ToList()))
    End Sub

    <Fact>
    Public Sub AnalyzeSentiment()
        Dim investigator As New CrimeSceneInvestigator()
        Assert.Equal("Positive Sentiment (2/7)", investigator.AnalyzeSentiment("I will cooperate and tell the Truth"))
        Assert.Equal("Negative Sentiment (1/3)", investigator.AnalyzeSentiment("I deny it"))
        Assert.Equal("Neutral Sentiment", investigator.AnalyzeSentiment("no comment"))
    End Sub

    <Fact>
    Public Sub ReconstructPath()
        ' Speed 10 at 30° under gravity 9.8 is sampled into 11 points; point 5 is t = 0.5, so x =
        ' 10·cos30°·0.5 ≈ 4.330 and y = 2.5 − 1.225 = 1.275.
        Dim path = New CrimeSceneInvestigator().ReconstructPath(10, 30, 9.8)
        Assert.Equal(11, path.Count)
        Assert.Equal(New CrimeSceneInvestigator.Point3D(0, 0, 0), path(0))
        Assert.Equal(10 * Math.Cos(Math.PI / 6) * 0.5, path(5).X, 6)
        Assert.Equal(10 * 0.5 * 0.5 - 0.5 * 9.8 * 0.25, path(5).Y, 6)
    End Sub

    <Fact>
    Public Sub ExtractImageMetadata()
        Dim investigator As New CrimeSceneInvestigator()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), $"{Guid.NewGuid()}.png")
        ' The saved PNG must yield at least one metadata entry, each keyed "Property-" followed by
        ' digits.
        Using photo As New Bitmap(4, 4)
            photo.Save(path)
        End Using
        Dim metadata = investigator.ExtractImageMetadata(path)
        Assert.NotEmpty(metadata)
        Assert.All(metadata.Keys, Sub(key) Assert.Matches("^Property-\d+$", key))
        File.Delete(path)
        ' Once the file is gone, failure comes back as a one-entry dictionary keyed Error instead
        ' of an exception.
        Assert.Equal({"Error"}, investigator.ExtractImageMetadata(path).Keys)
    End Sub

    <Fact>
    Public Sub PredictPattern()
        Dim investigator As New CrimeSceneInvestigator()
        Dim locations As New List(Of CrimeSceneInvestigator.Point3D) From {New CrimeSceneInvestigator.Point3D(0, 0, 0), New CrimeSceneInvestigator.Point3D(1, 2, 0)}
        ' The step from (0,0,0) to (1,2,0) is (1,2,0); two predictions continue it to (2,4,0) and
        ' (3,6,0), while one location gives no step and so nothing.
        Assert.Equal({New CrimeSceneInvestigator.Point3D(2, 4, 0), New CrimeSceneInvestigator.Point3D(3, 6, 0)}, investigator.PredictPattern(locations, 2))
        Assert.Empty(investigator.PredictPattern(locations.Take(1).ToList(), 2))
    End Sub

    <Fact>
    Public Sub ScrapeText()
        Dim keywords As New Dictionary(Of String, String) From {{"blood", "Blood trace"}, {"gun", "Firearm"}}
        ' "blood" must match inside "Bloody" despite the capital, and "gun" is absent, so only the
        ' mapped label "Blood trace" returns.
        Assert.Equal({"Blood trace"}, New CrimeSceneInvestigator().ScrapeText("A Bloody knife", keywords))
    End Sub

    <Fact>
    Public Sub CorrelateEvents()
        Dim noon As New DateTime(2024, 1, 1, 12, 0, 0)
        ' Of four events, two are at noon and one each an hour and two hours later; expected
        ' values are shares of the total, 2/4 = 0.5 and 1/4 = 0.25.
        Dim events = {noon, noon, noon.AddHours(1), noon.AddHours(2)}.Select(Function(time) Tuple.Create(time, "event")).ToList()
        Dim correlations = New CrimeSceneInvestigator().CorrelateEvents(events)
        Assert.Equal(0.5, correlations(noon))
        Assert.Equal(0.25, correlations(noon.AddHours(1)))
    End Sub

    <Fact>
    Public Sub ClusterEvidence()
        Dim near = {0.0, 0.5, 1.0}.Select(Function(x) New CrimeSceneInvestigator.Point3D(x, 0, 0)).ToList()
        ' With radius 0.6 and minimum 2, points 0, 0.5 and 1 chain through 0.5-unit gaps into one
        ' cluster, though 0 and 1 are a full unit apart; the far point joins none.
        Dim clusters = New CrimeSceneInvestigator().ClusterEvidence(near.Concat({New CrimeSceneInvestigator.Point3D(10, 10, 10)}).ToList(), 0.6, 2)
        Assert.Equal({"Cluster-1"}, clusters.Keys)
        ' Member order within a cluster is not fixed, so points are sorted by X before comparing.
        Assert.Equal(near, clusters("Cluster-1").OrderBy(Function(point) point.X))
    End Sub

End Class
