Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

''' <summary>
''' No translator is shared between facts; NewTranslator supplies one already initialised.
''' </summary>
Public Class TranslatorTests

    ''' <summary>
    ''' Initialisation seeds 100 cache entries, so facts using this helper start from that state.
    ''' </summary>
    Private Shared Function NewTranslator() As Mr3n7FLm.Rp16G
        Dim translator As New Mr3n7FLm.Rp16G()
        translator.InitializeTranslator()
        Return translator
    End Function

    <Fact>
    Public Sub CustomTranslations()
        Dim translator = NewTranslator()
        ' Adding a key grows the cache to 101 and removing it restores 100; a second removal
        ' returns False because the key is gone.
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
        ' The target was never initialised, yet after import its cache must match the source's,
        ' including the custom Greeting entry.
        Assert.Equal(source.GetObjectCache(), target.GetObjectCache())
        File.Delete(path)
        ' Importing from a missing file returns False rather than throwing.
        Assert.False(target.ImportTranslations(path))
    End Sub

    <Fact>
    Public Sub BackupTranslations()
        Dim translator = NewTranslator()
        Dim archivePath = IO.Path.Combine(IO.Path.GetTempPath(), $"{Guid.NewGuid()}.zip")
        translator.BackupTranslations(archivePath)
        Using archive = ZipFile.OpenRead(archivePath)
            ' The backup is a zip with a translations.json entry holding the cache as a JSON
            ' object of string pairs.
            Using reader As New StreamReader(archive.GetEntry("translations.json").Open())
                Assert.Equal(translator.GetObjectCache(), JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(reader.ReadToEnd()))
            End Using
        End Using
        File.Delete(archivePath)
    End Sub

    <Fact>
    Public Sub SimulateDistributedTranslation()
        Dim translator = NewTranslator()
        ' Each of the 500 names must be reported once by a worker numbered between 1 and the
        ' processor count.
        Dim output = Capture(Sub() translator.SimulateDistributedTranslation(Enumerable.Range(1, 500).Select(Function(n) $"Object{n}")))
        Dim workers = Regex.Matches(output, "Worker (\d+) translated").Cast(Of Match)().Select(Function(m) Integer.Parse(m.Groups(1).Value)).ToList()
        Assert.Equal(500, workers.Count)
        Assert.All(workers, Sub(worker) Assert.InRange(worker, 1, Environment.ProcessorCount))
    End Sub

    <Fact>
    Public Sub Lifecycle()
        Dim translator As New Mr3n7FLm.Rp16G()
        Assert.False(translator.IsInitialized())
        translator.InitializeTranslator()
        Assert.True(translator.IsInitialized())
        ' A second initialisation prints a notice instead of throwing; ClearCache empties the
        ' cache, and ResetTranslator clears the initialised state.
        Assert.Contains("Translator is already initialized.", Capture(AddressOf translator.InitializeTranslator))
        translator.ClearCache()
        Assert.Equal(0, translator.GetCachedObjectsCount())
        translator.ResetTranslator()
        Assert.False(translator.IsInitialized())
    End Sub

    <Fact>
    Public Sub TranslateObjectName()
        Dim translator = NewTranslator()
        ' Object5 maps from the seeded entries, Button to Bouton, an unknown name comes back
        ' unchanged and an empty one as ""; both misses are logged.
        Assert.Equal("Objet5", translator.TranslateObjectName("Object5"))
        Assert.Equal("Bouton", translator.TranslateObjectName("Button"))
        Assert.Equal("Widget", translator.TranslateObjectName("Widget"))
        Assert.Equal("", translator.TranslateObjectName(""))
        ' Adding an existing key overrides the built-in result, so Button now gives Poussoir.
        translator.AddCustomTranslation("Button", "Poussoir")
        Assert.Equal("Poussoir", translator.TranslateObjectName("Button"))
        Dim log = Capture(AddressOf translator.PrintErrorLog)
        Assert.Contains("No translation found for object: Widget", log)
        Assert.Contains("Object name is null or empty.", log)
    End Sub

    <Fact>
    Public Sub TranslateAllControls()
        Dim translator = NewTranslator()
        Using form As New Form()
            Dim button As New Button() With {.Name = "Button"}
            Dim label As New Label() With {.Name = "Object3"}
            Dim inner As New TextBox() With {.Name = "TextBox", .Text = "inner"}
            Dim panel As New Panel() With {.Name = "Panel"}
            panel.Controls.Add(inner)
            form.Controls.AddRange({button, label, panel})
            ' Controls are looked up by Name and receive the translation as Text; the TextBox
            ' inside the panel keeps "inner".
            translator.TranslateAllControls(form)
            Assert.Equal({"Bouton", "Objet3", "Panneau", "inner"}, {button.Text, label.Text, panel.Text, inner.Text})
        End Using
        ' A null form is logged as an error rather than thrown.
        translator.TranslateAllControls(Nothing)
        Assert.Contains("Form is null. Cannot translate controls.", Capture(AddressOf translator.PrintErrorLog))
    End Sub

    <Fact>
    Public Sub ChangeLanguage()
        Dim translator As New Mr3n7FLm.Rp16G()
        ' The confirmation shows the language name translated; an invalid name is logged and
        ' leaves the current language at Spanish.
        Assert.Contains("Language set to Espagnol.", Capture(Sub() translator.ChangeLanguage("Spanish")))
        translator.ChangeLanguage("Klingon")
        Assert.Equal("Spanish", translator.GetCurrentLanguage())
    End Sub

    <Fact>
    Public Sub PrintErrorLog()
        Dim translator As New Mr3n7FLm.Rp16G()
        Assert.Contains("No errors logged.", Capture(AddressOf translator.PrintErrorLog))
        translator.ChangeLanguage("Klingon")
        ' Each log line carries a prefix before the message, matched loosely by .+;
        ' ResetTranslator empties the log.
        Assert.Matches("Error Log:\s+.+: Invalid language: Klingon", Capture(AddressOf translator.PrintErrorLog))
        translator.ResetTranslator()
        Assert.Contains("No errors logged.", Capture(AddressOf translator.PrintErrorLog))
    End Sub

    <Fact>
    Public Sub GenerateUniqueKey()
        Dim translator As New Mr3n7FLm.Rp16G()
        ' Keys are 12 characters and depend only on the name: repeating it gives the same key,
        ' another name a different one.
        Dim key = translator.GenerateUniqueKey("Button")
        Assert.Equal(12, key.Length)
        Assert.Equal(key, translator.GenerateUniqueKey("Button"))
        Assert.NotEqual(key, translator.GenerateUniqueKey("Label"))
    End Sub

    <Fact>
    Public Sub BulkTranslate()
        Dim translator = NewTranslator()
        Dim output = Capture(Sub() translator.BulkTranslate({"Object1", "Button"}))
        Assert.Contains("Translated 'Object1' to 'Objet1'", output)
        Assert.Contains("Translated 'Button' to 'Bouton'", output)
        ' An empty array is logged as an error here instead of throwing.
        translator.BulkTranslate({})
        Assert.Contains("No object names provided for bulk translation.", Capture(AddressOf translator.PrintErrorLog))
        ' Parallel misses each log an error, and none is lost.
        Capture(Sub() translator.BulkTranslate(Enumerable.Range(1, 20000).Select(Function(n) $"Widget{n}")))
        ' The pattern counts only Widget misses, so the earlier empty-input error doesn't affect
        ' the 20000 total.
        Assert.Equal(20000, Regex.Matches(Capture(AddressOf translator.PrintErrorLog), "No translation found for object: Widget").Count)
    End Sub

    <Fact>
    Public Sub CalculateTranslationSimilarity()
        Dim translator As New Mr3n7FLm.Rp16G()
        ' Edit distance kitten→sitting is 3 and the longer length 7, consistent with 1 − 3/7 = 4/7
        ' ≈ 0.571; identical strings give 1.
        Assert.Equal(4 / 7, translator.CalculateTranslationSimilarity("kitten", "sitting"), 6)
        Assert.Equal(1.0, translator.CalculateTranslationSimilarity("Button", "Button"))
    End Sub

    <Fact>
    Public Sub EnableRealTimeTranslationUpdates()
        Dim translator = NewTranslator()
        translator.ClearCache()
        ' With interval 1000 the timer refills the cleared cache on another thread, and the loop
        ' polls up to 10 seconds for all 100 entries.
        translator.EnableRealTimeTranslationUpdates(1000)
        Dim waited = Stopwatch.StartNew()
        While translator.GetCachedObjectsCount() < 100 AndAlso waited.Elapsed < TimeSpan.FromSeconds(10)
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal(100, translator.GetCachedObjectsCount())
        ' The caller changes the cache while the timer refills it on another thread.
        translator.EnableRealTimeTranslationUpdates(1)
        ' Each round clears, adds Greeting and reads it back at once, so a concurrent refill must
        ' never leave the custom entry missing or unreadable.
        Capture(Sub()
                    For round = 1 To 100000
                        translator.ClearCache()
                        translator.AddCustomTranslation("Greeting", "Salut")
                        Assert.Equal("Salut", translator.TranslateObjectName("Greeting"))
                    Next
                End Sub)
        translator.ResetTranslator()
    End Sub

    <Fact>
    Public Sub GetMostFrequentTranslation()
        ' Label occurs twice and Button once, so Label is most frequent.
        Assert.Equal("Label", New Mr3n7FLm.Rp16G().GetMostFrequentTranslation({"Button", "Label", "Label"}))
    End Sub

    <Fact>
    Public Sub OptimizeTranslationCache()
        Dim translator = NewTranslator()
        ' At 100 entries no trimming happens; 100 + 901 = 1001 entries get trimmed to exactly
        ' 1000.
        Assert.Contains("Cache optimization not required.", Capture(AddressOf translator.OptimizeTranslationCache))
        For n = 1 To 901
            translator.AddCustomTranslation($"Custom{n}", $"Perso{n}")
        Next
        translator.OptimizeTranslationCache()
        Assert.Equal(1000, translator.GetCachedObjectsCount())
    End Sub

    <Fact>
    Public Sub FindUntranslatedObjects()
        ' The seeded translations all match ^Objet\d+$, so Button's Bouton comes from outside the
        ' cache and Button is reported untranslated.
        Assert.Equal({"Button", "Widget"}, NewTranslator().FindUntranslatedObjects({"Object1", "Button", "Widget"}))
    End Sub

    <Fact>
    Public Sub RunStressTest()
        Dim translator = NewTranslator()
        Dim output = Capture(Sub() translator.RunStressTest(3))
        ' Each of 3 iterations translates a name made of Object plus eight word characters, then
        ' timing is printed.
        Assert.Equal(3, Regex.Matches(output, "Stress Test Iteration \d: Translated 'Object\w{8}'").Count)
        Assert.Contains("Stress test completed in", output)
    End Sub

    <Fact>
    Public Sub ValidateAllTranslations()
        Dim translator = NewTranslator()
        ' The seeded values all fit the pattern; Salut does not, so one bad entry makes validation
        ' fail.
        Assert.True(translator.ValidateAllTranslations("^Objet\d+$"))
        translator.AddCustomTranslation("Greeting", "Salut")
        Assert.False(translator.ValidateAllTranslations("^Objet\d+$"))
    End Sub

    <Fact>
    Public Sub ProcessWithPipeline()
        Dim translator = NewTranslator()
        Dim processors As New List(Of Func(Of String, String)) From {AddressOf translator.TranslateObjectName, Function(name) name.ToUpper()}
        ' Processors run in list order, translating first and then upper-casing, giving BOUTON and
        ' OBJET2.
        Assert.Contains("Results: BOUTON, OBJET2", Capture(Sub() translator.ProcessWithPipeline({"Button", "Object2"}, processors)))
    End Sub

    <Fact>
    Public Sub DetectAnomalies()
        Dim names = Enumerable.Repeat("Alpha", 9).Concat({"AVeryLongObjectName1"})
        ' Nine 5-letter names and one 20-letter name: only the length outlier is flagged.
        Assert.Equal({"AVeryLongObjectName1"}, New Mr3n7FLm.Rp16G().DetectAnomalies(names))
    End Sub

    <Fact>
    Public Sub CalculateTranslationEntropy()
        ' Two values at probability ½ each give −2·(½·log₂½) = 1 bit.
        Assert.Equal(1.0, New Mr3n7FLm.Rp16G().CalculateTranslationEntropy({"a", "a", "b", "b"}), 6)
    End Sub

    <Fact>
    Public Sub ApplyStateMachine()
        Dim translator = NewTranslator()
        Dim output = Capture(Sub() translator.ApplyStateMachine({"Button"}))
        ' A name passes through not started, in progress and completed, printed in that order with
        ' its translation.
        Assert.Matches("not started[\s\S]+in progress[\s\S]+translated to 'Bouton' and is now in state: Translation completed", output)
    End Sub

    <Fact>
    Public Sub MapTranslationDependencies()
        Dim names = {"A", "B", "C", "D", "E"}
        ' Every input name becomes a key in input order, with at most three dependencies taken
        ' from the other names.
        Dim map = New Mr3n7FLm.Rp16G().MapTranslationDependencies(names)
        Assert.Equal(names, map.Keys)
        Assert.All(map, Sub(entry) Assert.True(entry.Value.Count <= 3 AndAlso Not entry.Value.Contains(entry.Key) AndAlso entry.Value.All(Function(name) names.Contains(name))))
    End Sub

    <Fact>
    Public Sub TranslateWithRetry()
        Dim translator = NewTranslator()
        ' With zero retries the first try still succeeds and reports 0 attempt(s).
        Assert.Contains("Successfully translated 'Button' to 'Bouton' after 0 attempt(s).", Capture(Sub() translator.TranslateWithRetry({"Button"}, 0)))
    End Sub

    <Fact>
    Public Sub PredictMissingTranslations()
        ' Object1 has a seeded translation and is left out; Objec7 gets Object7's Objet7, and
        ' without initialisation the fallback is Predicted_ plus the name.
        Dim predicted = NewTranslator().PredictMissingTranslations({"Object1", "Objec7"})
        Assert.Equal(New Dictionary(Of String, String) From {{"Objec7", "Objet7"}}, predicted)
        Assert.Equal("Predicted_Objec7", New Mr3n7FLm.Rp16G().PredictMissingTranslations({"Objec7"})("Objec7"))
    End Sub

    <Fact>
    Public Sub MembersThrowOnEmptyInput()
        Dim translator = NewTranslator()
        Dim none As String() = {}
        ' Whitespace or empty strings, empty sequences or processor lists, zero intervals or
        ' counts and negative retries must all be rejected.
        Dim calls As Action() = {
            Sub() translator.GenerateUniqueKey(" "),
            Sub() translator.CalculateTranslationSimilarity("", "a"),
            Sub() translator.ExportTranslations(""),
            Sub() translator.BackupTranslations(""),
            Sub() translator.EnableRealTimeTranslationUpdates(0),
            Sub() translator.GetMostFrequentTranslation(none),
            Sub() translator.FindUntranslatedObjects(none),
            Sub() translator.RunStressTest(0),
            Sub() translator.ValidateAllTranslations(""),
            Sub() translator.ProcessWithPipeline(none, New List(Of Func(Of String, String)) From {Function(name) name}),
            Sub() translator.ProcessWithPipeline({"a"}, New List(Of Func(Of String, String))),
            Sub() translator.DetectAnomalies(none),
            Sub() translator.SimulateDistributedTranslation(none),
            Sub() translator.CalculateTranslationEntropy(none),
            Sub() translator.ApplyStateMachine(none),
            Sub() translator.MapTranslationDependencies(none),
            Sub() translator.TranslateWithRetry(none, 1),
            Sub() translator.TranslateWithRetry({"a"}, -1),
            Sub() translator.PredictMissingTranslations(none)}
        For Each memberCall In calls
            ' ThrowsAny also accepts derived types such as ArgumentNullException and
            ' ArgumentOutOfRangeException.
            Assert.ThrowsAny(Of ArgumentException)(memberCall)
        Next
    End Sub

End Class
