Imports Rp16G.Ae2n9R
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging

Namespace Mr3n7FLm
Public Class CrimeSceneInvestigator

    ' List to store collected evidence data
    Private collectedEvidence As New List(Of String)()

    ' Dictionary to store suspects and their associated evidence
    Private suspectEvidence As New Dictionary(Of String, Point3D)()

    ' List of evidence locations for spatial analysis
    Private evidenceLocations As New List(Of Point3D)()

    ' Store the main record for this analysis instance
    Private record As New CaseRecord()

    ' Constructor to initialize the CrimeSceneInvestigator instance
    Public Sub New()
        ' The collections are created here so that report and list methods never meet Nothing.
        record.VictimDetails = "Unknown"
        record.Suspects = New Dictionary(Of String, String)()
        record.EventTimestamps = New List(Of DateTime)()
        record.AnalysisResults = New Dictionary(Of String, String)()
        record.ReconstructionErrors = 0
    End Sub

    ' Reset reconstruction errors to zero
    Public Sub ResetReconstructionErrors()
        record.ReconstructionErrors = 0
        Console.WriteLine("Reconstruction errors reset.")
    End Sub


    ' Save analysis results to a file
    Public Sub SaveAnalysisResults(filePath As String)
        ' An existing file at this path is overwritten.
        Using writer As New StreamWriter(filePath)
            For Each kvp In record.AnalysisResults
                writer.WriteLine($"{kvp.Key}: {kvp.Value}")
            Next
        End Using
        Console.WriteLine("Analysis results saved successfully.")
    End Sub

    ' List all suspects with their details
    Public Sub ListSuspects()

        For Each kvp In record.Suspects
            Console.WriteLine($"Suspect: {kvp.Key}, Details: {kvp.Value}")
        Next
    End Sub

    ' Update victim details with a new clue
    Public Sub UpdateVictimDetails(newClue As String)

        record.VictimDetails = newClue
        Console.WriteLine($"Victim details updated: {record.VictimDetails}")

    End Sub

    ' Add a suspect with their details
    Public Sub AddSuspect(name As String, details As String)

        record.Suspects(name) = details

    End Sub

    ' Collect an evidence item at its location and store its classification
    Public Sub CollectEvidence(evidence As String, location As Point3D)

        collectedEvidence.Add(evidence)
        evidenceLocations.Add(location)
        record.AnalysisResults(evidence) = ClassifyEvidence(evidence)

    End Sub

    ' Log the timestamp of an event
    Public Sub LogEvent(timestamp As DateTime)

        record.EventTimestamps.Add(timestamp)

    End Sub

    ' Internal function to classify evidence based on keywords
    Private Function ClassifyEvidence(text As String) As String

        ' The match is case-sensitive, and "blood" takes precedence when both words appear.
        If Regex.IsMatch(text, "blood") Then
            Return "Blood sample detected."
        ElseIf Regex.IsMatch(text, "fingerprint") Then
            Return "Fingerprint detected."
        Else
            Return "No specific match found."
        End If

    End Function

    ' A record to represent 3D space coordinates for evidence locations
    Public Structure Point3D
        Public X As Double ' X-coordinate
        Public Y As Double ' Y-coordinate
        Public Z As Double ' Z-coordinate

        ' Constructor to initialize 3D coordinates
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        ' Convert a 3D coordinate to a string representation
        Public Function ToCoordinateString() As String
            Return $"({X}, {Y}, {Z})"
        End Function
    End Structure

    ' Calculate distance between two 3D points
    Public Function CalculateDistance(point1 As Point3D, point2 As Point3D) As Double

        Dim dx As Double = point2.X - point1.X
        Dim dy As Double = point2.Y - point1.Y
        Dim dz As Double = point2.Z - point1.Z
        ' This is the Euclidean distance, e.g. (0,0,0) to (3,4,12) is 13.
        Return Math.Sqrt(dx * dx + dy * dy + dz * dz)

    End Function

    ' Check if a point lies within a bounding box
    Public Function IsWithinBoundingBox(point As Point3D, minX As Double, maxX As Double, minY As Double, maxY As Double, minZ As Double, maxZ As Double) As Boolean

        ' The bounds are inclusive, so points on a face count as inside.
        Return point.X >= minX AndAlso point.X <= maxX AndAlso
               point.Y >= minY AndAlso point.Y <= maxY AndAlso
               point.Z >= minZ AndAlso point.Z <= maxZ

    End Function

    ' Find the closest point in a list (KNN approach)
    Public Function FindClosestPoint(target As Point3D) As Point3D

        Dim closest As New Point3D()
        Dim minDistance As Double = Double.MaxValue
        For Each location In evidenceLocations
            Dim distance As Double = CalculateDistance(location, target)
            ' Strict < keeps the first of equally distant points. An empty list returns (0,0,0).
            If distance < minDistance Then
                minDistance = distance
                closest = location
            End If
        Next
        Return closest

    End Function

    ' Count the total number of suspects
    Public Function CountSuspects() As Integer

        Return record.Suspects.Count

    End Function

    ' Get the latest event timestamp
    Public Function GetLatestEventTimestamp() As DateTime

        If record.EventTimestamps.Count > 0 Then
            Return record.EventTimestamps.Max()
        Else
            Throw New InvalidOperationException("No timestamps logged.")
        End If

    End Function

    ' Check if evidence exists
    Public Function HasEvidence() As Boolean

        Return collectedEvidence.Count > 0

    End Function

    ' Generate a summary report of the crime scene
    Public Function GenerateSummaryReport() As String

        Dim report As New StringBuilder()
        report.AppendLine("Crime Scene Summary Report")
        report.AppendLine("--------------------------------")
        report.AppendLine($"Victim Details: {record.VictimDetails}")
        report.AppendLine($"Number of Suspects: {CountSuspects()}")
        report.AppendLine($"Total Evidence Items: {collectedEvidence.Count}")
        report.AppendLine($"Reconstruction Errors: {record.ReconstructionErrors}")
        ' This throws when no timestamps are logged, so the report cannot be built until at least
        ' one exists.
        report.AppendLine($"Latest Event Timestamp: {GetLatestEventTimestamp()}")
        Return report.ToString()

    End Function

    ' Perform frequency analysis on evidence
    Public Function AnalyzeEvidenceFrequency(evidenceList As Dictionary(Of String, Point3D)) As Dictionary(Of Point3D, Integer)

        Dim frequency As New Dictionary(Of Point3D, Integer)()
        ' Keys compare exact coordinates, so this counts suspects sharing an identical location.
        For Each location In evidenceList.Values
            If frequency.ContainsKey(location) Then
                frequency(location) += 1
            Else
                frequency.Add(location, 1)
            End If
        Next
        Return frequency

    End Function

    ' Perform time series analysis of event timestamps and return the anomalies
    Public Function AnalyzeTimeSeries(timestamps As List(Of DateTime)) As List(Of DateTime)

        Dim anomalies As New List(Of DateTime)()
        If timestamps.Count < 2 Then
            Return anomalies
        End If

        ' Sorting first makes every interval non-negative whatever order the caller passes.
        Dim sorted As List(Of DateTime) = timestamps.OrderBy(Function(t) t).ToList()
        Dim totalSpan As TimeSpan = sorted.Last() - sorted.First()
        Dim averageInterval As Double = totalSpan.TotalSeconds / (sorted.Count - 1)

        For i As Integer = 1 To sorted.Count - 1
            Dim interval As TimeSpan = sorted(i) - sorted(i - 1)
            ' An interval is flagged when it strays from the average by more than 1.5 times the
            ' average. With timestamps at 0, 1, 2, 3 and 20 seconds, the average is 5 s. The last
            ' interval is 17 s and deviates by 12, which is more than 7.5, so 20 is flagged.
            ' Shorter-than-average gaps can never exceed this bound, and equal timestamps give an
            ' average of 0, so nothing is flagged.
            If Math.Abs(interval.TotalSeconds - averageInterval) > averageInterval * 1.5 Then
                anomalies.Add(sorted(i))
            End If
        Next
        Return anomalies

    End Function

    ' Perform sentiment analysis on evidence
    Public Function AnalyzeSentiment(statement As String) As String

        Dim positiveWords As List(Of String) = (New String() {"cooperate", "truth", "help", "innocent"}).ToList()
        Dim negativeWords As List(Of String) = (New String() {"lie", "deny", "refuse", "guilty"}).ToList()

        ' Repeated spaces produce empty entries that still count toward the total.
        Dim totalWords As Integer = statement.Split(" "c).Length
        ' Words are split on single spaces only, so "lie." or "Truth," with punctuation does not
        ' match. Lowercasing makes the match case-insensitive.
        Dim positiveCount As Integer = statement.Split(" "c).Count(Function(word) positiveWords.Contains(word.ToLower()))
        Dim negativeCount As Integer = statement.Split(" "c).Count(Function(word) negativeWords.Contains(word.ToLower()))

        ' A tie, including no keywords at all, is neutral.
        If positiveCount > negativeCount Then
            Return $"Positive Sentiment ({positiveCount}/{totalWords})"
        ElseIf negativeCount > positiveCount Then
            Return $"Negative Sentiment ({negativeCount}/{totalWords})"
        Else
            Return "Neutral Sentiment"
        End If

    End Function

    ' Reconstruct a projectile path from launch velocity, angle and gravity
    Public Function ReconstructPath(velocity As Double, angle As Double, gravity As Double) As List(Of Point3D)

        Dim path As New List(Of Point3D)()
        Dim angleRadians As Double = angle * Math.PI / 180
        Dim timeStep As Double = 0.1
        ' This is the flight time back to launch height, with the angle in degrees. For v=10,
        ' angle=30 and g=9.8, it is 10*0.5*2/9.8, about 1.02 s, so points are made at t = 0, 0.1,
        ' … 1.0.
        Dim totalTime As Double = 2 * velocity * Math.Sin(angleRadians) / gravity

        For t As Double = 0 To totalTime Step timeStep
            Dim posX As Double = velocity * Math.Cos(angleRadians) * t
            ' Y is height, X is horizontal range, and Z stays 0, so the path lies in one plane.
            Dim posY As Double = velocity * Math.Sin(angleRadians) * t - 0.5 * gravity * t * t
            path.Add(New Point3D(posX, posY, 0))
        Next
        Return path

    End Function

    ' Extract metadata from images using Exif format
    Public Function ExtractImageMetadata(imagePath As String) As Dictionary(Of String, String)

        Dim metadata As New Dictionary(Of String, String)()
        Try
            Using img As Image = Image.FromFile(imagePath)
                For Each prop As PropertyItem In img.PropertyItems
                    Dim propertyId As Integer = prop.Id
                    ' Every tag is read as UTF-8 text whatever its Exif type, so numeric tags do
                    ' not come out as numbers.
                    Dim value As String = Encoding.UTF8.GetString(prop.Value)
                    metadata.Add($"Property-{propertyId}", value)
                Next
            End Using
        Catch ex As Exception
            ' Failures come back as an "Error" entry instead of an exception, next to any
            ' properties read before the failure.
            metadata.Add("Error", ex.Message)
        End Try
        Return metadata

    End Function

    ' Perform pattern analysis on evidence locations
    Public Function PredictPattern(locations As List(Of Point3D), numberOfPoints As Integer) As List(Of Point3D)

        Dim predicted As New List(Of Point3D)()
        If locations.Count < 2 Then
            Return predicted
        End If

        ' The step between the last two points is repeated. From (0,0,0) and (1,2,0), two
        ' predictions give (2,4,0) and (3,6,0).
        Dim dx As Double = locations.Last().X - locations(locations.Count - 2).X
        Dim dy As Double = locations.Last().Y - locations(locations.Count - 2).Y
        Dim dz As Double = locations.Last().Z - locations(locations.Count - 2).Z

        Dim current As Point3D = locations.Last()
        For i As Integer = 1 To numberOfPoints
            current = New Point3D(current.X + dx, current.Y + dy, current.Z + dz)
            predicted.Add(current)
        Next
        Return predicted

    End Function

    ' Perform text scraping to extract relevant evidence
    Public Function ScrapeText(text As String, keywords As Dictionary(Of String, String)) As List(Of String)

        Dim results As New List(Of String)()
        For Each keyword In keywords.Keys
            ' The match is a case-insensitive substring test, so "bloody" matches "blood". The
            ' mapped value is returned, not the keyword.
            If text.IndexOf(keyword, StringComparison.OrdinalIgnoreCase) >= 0 Then
                results.Add(keywords(keyword))
            End If
        Next
        Return results

    End Function

    ' Perform event correlation based on event frequencies
    Public Function CorrelateEvents(eventList As List(Of Tuple(Of DateTime, String))) As Dictionary(Of DateTime, Double)

        Dim correlations As New Dictionary(Of DateTime, Double)()
        Dim totalEvents As Integer = eventList.Count
        For Each evt In eventList
            If correlations.ContainsKey(evt.Item1) Then
                ' The / operator divides as Double, so each event adds a share rather than
                ' truncating to 0. With four events, two sharing a time, that time gets 0.5; the
                ' shares sum to 1.
                correlations(evt.Item1) += 1 / totalEvents
            Else
                correlations.Add(evt.Item1, 1 / totalEvents)
            End If
        Next
        Return correlations

    End Function

    ' Perform clustering analysis to identify clusters of evidence
    Public Function ClusterEvidence(locations As List(Of Point3D), eps As Double, minPts As Integer) As Dictionary(Of String, List(Of Point3D))

        Dim clusters As New Dictionary(Of String, List(Of Point3D))()
        ' Point3D uses field-wise equality, so repeated coordinates count as one visited point.
        Dim visited As New HashSet(Of Point3D)()
        Dim clusterId As Integer = 0

        For Each location In locations
            If Not visited.Contains(location) Then
                visited.Add(location)
                Dim neighbors As List(Of Point3D) = GetNeighbors(location, locations, eps)
                If neighbors.Count >= minPts Then
                    clusterId += 1
                    ' Clusters are numbered from 1 in the order their first core point appears in
                    ' the list.
                    Dim clusterName As String = $"Cluster-{clusterId}"
                    clusters.Add(clusterName, New List(Of Point3D)())
                    ExpandCluster(location, neighbors, locations, visited, clusters(clusterName), eps, minPts)
                End If
            End If
        Next
        Return clusters

    End Function

    ' Find all points within eps of the given point
    Private Function GetNeighbors(point As Point3D, allPoints As List(Of Point3D), eps As Double) As List(Of Point3D)

        ' The point itself is at distance 0, so it always counts toward minPts.
        Return allPoints.Where(Function(other) Math.Sqrt(Math.Pow(other.X - point.X, 2) + Math.Pow(other.Y - point.Y, 2) + Math.Pow(other.Z - point.Z, 2)) <= eps).ToList()

    End Function

    Private Sub ExpandCluster(point As Point3D, neighbors As List(Of Point3D), allPoints As List(Of Point3D), visited As HashSet(Of Point3D), cluster As List(Of Point3D), eps As Double, minPts As Integer)

        cluster.Add(point)
        ' While re-reads neighbors.Count, so the neighbors added below are visited too.
        Dim i As Integer = 0
        While i < neighbors.Count
            Dim neighbor As Point3D = neighbors(i)
            If Not visited.Contains(neighbor) Then
                visited.Add(neighbor)
                Dim newNeighbors As List(Of Point3D) = GetNeighbors(neighbor, allPoints, eps)
                If newNeighbors.Count >= minPts Then
                    neighbors.AddRange(newNeighbors)
                End If
            End If
            If Not cluster.Contains(neighbor) Then
                cluster.Add(neighbor)
            End If
            i += 1
        End While

    End Sub

    ' Angle in radians between two vectors
    Private Function AngleBetween(v1 As Point3D, v2 As Point3D) As Double

        Dim dotProduct As Double = v1.X * v2.X + v1.Y * v2.Y + v1.Z * v2.Z
        Dim magnitude1 As Double = Math.Sqrt(Math.Pow(v1.X, 2) + Math.Pow(v1.Y, 2) + Math.Pow(v1.Z, 2))
        Dim magnitude2 As Double = Math.Sqrt(Math.Pow(v2.X, 2) + Math.Pow(v2.Y, 2) + Math.Pow(v2.Z, 2))
        ' A zero-length vector makes the ratio NaN.
        Return Math.Acos(dotProduct / (magnitude1 * magnitude2))

    End Function

    ' Cross product of two vectors
    Private Function CrossProduct(a As Point3D, b As Point3D) As Point3D

        ' The result follows the right-hand rule: a×b = -(b×a).
        Return New Point3D(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X)

    End Function

End Class
End Namespace
