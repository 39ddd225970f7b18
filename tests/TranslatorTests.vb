Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Public Class TranslatorTests

    Private Shared Function NewTranslator() As Mr3n7FLm.Rp16G
        Dim translator As New Mr3n7FLm.Rp16G()
        translator.InitializeTranslator()
        Return translator
    End Function

    <Fact>
    Public Sub CustomTranslations()
        Dim translator = NewTranslator()
        Assert.Equal(100, translator.GetCachedObjectsCount())
        Assert.True(translator.AddCustomTranslation("Greeting", "Salut"))
        Assert.Equal(101, translator.GetCachedObjectsCount())
        Assert.True(translator.ValidateTranslationKey("Greeting"))
        Assert.Equal("Salut", translator.GetObjectCache()("Greeting"))
        Assert.True(translator.RemoveTranslation("Greeting"))
        Assert.Equal(100, translator.GetCachedObjectsCount())
        Assert.False(translator.RemoveTranslation("Greeting"))
        Assert.False(translator.ValidateTranslationKey("Greeting"))
    End Sub

    <Fact>
    Public Sub ExportThenImport()
        Dim source = NewTranslator()
        source.AddCustomTranslation("Greeting", "Salut")
        Dim path = IO.Path.GetTempFileName()
        source.ExportTranslations(path)
        Dim target As New Mr3n7FLm.Rp16G()
        Assert.True(target.ImportTranslations(path))
        Assert.Equal(source.GetObjectCache(), target.GetObjectCache())
        File.Delete(path)
        Assert.False(target.ImportTranslations(path))
    End Sub

    <Fact>
    Public Sub BackupTranslations()
        Dim translator = NewTranslator()
        Dim archivePath = IO.Path.Combine(IO.Path.GetTempPath(), $"{Guid.NewGuid()}.zip")
        translator.BackupTranslations(archivePath)
        Using archive = ZipFile.OpenRead(archivePath)
            Using reader As New StreamReader(archive.GetEntry("translations.json").Open())
                Assert.Equal(translator.GetObjectCache(), JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(reader.ReadToEnd()))
            End Using
        End Using
        File.Delete(archivePath)
    End Sub

    <Fact>
    Public Sub SimulateDistributedTranslation()
        Dim translator = NewTranslator()
        Dim output = Capture(Sub() translator.SimulateDistributedTranslation(Enumerable.Range(1, 500).Select(Function(n) $"Object{n}")))
        Dim workers = Regex.Matches(output, "Worker (\d+) translated").Cast(Of Match)().Select(Function(m) Integer.Parse(m.Groups(1).Value)).ToList()
        Assert.Equal(500, workers.Count)
        Assert.All(workers, Sub(worker) Assert.InRange(worker, 1, Environment.ProcessorCount))
    End Sub

End Class
