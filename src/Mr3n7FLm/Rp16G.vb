' Translates object and control names for a Windows Forms UI through two lookup tables: a mutable
' cache seeded with Object1..Object100 entries, custom additions and JSON imports, and a fixed
' table of control type names. TranslateObjectName is the hub: control translation and the bulk,
' parallel, retry and state-machine passes all go through it, and a miss logs an error and returns
' the name unchanged. The cache dictionary is also the lock object for every cache access, while
' errorLog has its own lock in LogError. InitializeTranslator must run first for the seed entries
' to exist; a timer can re-add them periodically, and ResetTranslator clears the cache and the
' log. The similarity, entropy, anomaly and frequency helpers only analyse the lists passed to
' them and never read the cache.
Imports System.Timers
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms

Namespace Mr3n7FLm
Public Class Rp16G
    ''' <summary>
    ''' Keys are the accepted arguments to ChangeLanguage. The values are only the display names
    ''' printed when the language changes.
    ''' </summary>
    Private ReadOnly supportedLanguages As New Dictionary(Of String, String) From {
            {"English", "Anglais"},
            {"French", "Français"},
            {"Spanish", "Espagnol"},
            {"German", "Allemand"}
        }
    ''' <summary>
    ''' Read-only fallback table that TranslateObjectName checks after the cache. Keys must match a
    ''' name exactly, so "button" finds nothing.
    ''' </summary>
    Private ReadOnly controlTypeTranslations As New Dictionary(Of String, String) From {
            {"Button", "Bouton"},
            {"Label", "Étiquette"},
            {"TextBox", "Zone de texte"},
            {"CheckBox", "Case à cocher"},
            {"ComboBox", "Liste déroulante"},
            {"RadioButton", "Bouton radio"},
            {"Panel", "Panneau"},
            {"PictureBox", "Image"},
            {"DataGridView", "Grille de données"}
        }
    ''' <summary>
    ''' Holds the seed, custom and imported translations. Every method that touches it locks on this
    ''' same instance, so the object must never be replaced, only cleared or mutated.
    ''' </summary>
    Private translationCache As New Dictionary(Of String, String)
    ''' <summary>
    ''' Only OptimizeTranslationCache reads this limit. Adding entries never enforces it.
    ''' </summary>
    Private maxCacheSize As Integer = 1000
    Private errorLog As New List(Of String)
    ''' <summary>
    ''' Refreshed only when GetCachedObjectsCount is called, so at other times it can lag behind the
    ''' real cache size.
    ''' </summary>
    Private cachedObjectsCount As Integer = 0
    Private initialized As Boolean = False
    ''' <summary>
    ''' Set only through ChangeLanguage. No lookup reads it, so switching languages does not change
    ''' which translations are returned.
    ''' </summary>
    Private currentLanguage As String = "French"
    Private updateTimer As System.Timers.Timer

    Public Sub InitializeTranslator()
        ' initialized becomes True only after the load succeeds. A failure is logged rather than
        ' thrown, which leaves the flag False so a later call retries.
        If Not initialized Then
            Try
                LoadTranslationsIntoCache()
                initialized = True
                Console.WriteLine("Translator initialized successfully.")
            Catch ex As Exception
                LogError($"Initialization failed: {ex.Message}")
            End Try
        Else
            Console.WriteLine("Translator is already initialized.")
        End If
    End Sub

    Private Sub LoadTranslationsIntoCache()
        SyncLock translationCache
            ' Seeds keys Object1..Object100 with Objet1..Objet100. Existing keys are skipped, so a
            ' custom value stored under, say, Object5 survives this reload and every timer tick
            ' that calls it.
            For i As Integer = 1 To 100
                Dim key = $"Object{i}"
                Dim value = $"Objet{i}"
                If Not translationCache.ContainsKey(key) Then
                    translationCache.Add(key, value)
                End If
            Next
        End SyncLock
        Console.WriteLine("Translations loaded into cache.")
    End Sub

    Public Sub TranslateAllControls(form As Form)
        If form Is Nothing Then
            LogError("Form is null. Cannot translate controls.")
            Return
        End If

        ' Only the form's direct children are visited. Controls inside panels or group boxes keep
        ' their text.
        For Each ctrl As Control In form.Controls
            TranslateControl(ctrl)
        Next
    End Sub

    Private Sub TranslateControl(ctrl As Control)
        If ctrl Is Nothing Then Return
        ' A name with no translation comes back unchanged, so such a control's Text becomes its
        ' Name. An empty Name returns String.Empty, which the next check skips, so Text stays as
        ' it was.
        Dim translation = TranslateObjectName(ctrl.Name)
        If Not String.IsNullOrEmpty(translation) Then
            ctrl.Text = translation
        End If
    End Sub

    Public Sub ClearCache()
        SyncLock translationCache
            translationCache.Clear()
        End SyncLock
        Console.WriteLine("Translation cache cleared.")
    End Sub

    Private Sub LogError(message As String)
        SyncLock errorLog
            errorLog.Add($"{DateTime.Now}: {message}")
        End SyncLock
        Console.WriteLine($"Error logged: {message}")
    End Sub

    Public Sub PrintErrorLog()
        ' The count and the loop read errorLog without taking its lock.
        If errorLog.Count = 0 Then
            Console.WriteLine("No errors logged.")
            Return
        End If

        Console.WriteLine("Error Log:")
        For Each entry In errorLog
            Console.WriteLine(entry)
        Next
    End Sub

    Public Sub ChangeLanguage(language As String)
        ' The lookup is case-sensitive, so "french" is rejected and logged while currentLanguage
        ' keeps its previous value.
        If supportedLanguages.ContainsKey(language) Then
            currentLanguage = language
            Console.WriteLine($"Language set to {supportedLanguages(language)}.")
        Else
            LogError($"Invalid language: {language}")
        End If
    End Sub

    Public Sub ResetTranslator()
        ' The cache is cleared too, so custom translations are lost. The next InitializeTranslator
        ' restores only Object1..Object100. Real-time updates stop.
        If updateTimer IsNot Nothing Then updateTimer.Dispose()
        ClearCache()
        errorLog.Clear()
        ' currentLanguage is not reset, so a language chosen earlier stays in effect after a
        ' reset.
        initialized = False
        Console.WriteLine("Translator reset to initial state.")
    End Sub

    ''' <summary>
    ''' The cache is checked before the control table, so a custom entry can shadow a control type.
    ''' For example, "Object5" gives "Objet5", and "Button" gives "Bouton" unless the key "Button"
    ''' was added to the cache. The lock is released before reading controlTypeTranslations because
    ''' that table is never modified.
    ''' </summary>
    Public Function TranslateObjectName(objectName As String) As String
        If String.IsNullOrEmpty(objectName) Then
            LogError("Object name is null or empty.")
            Return String.Empty
        End If

        SyncLock translationCache
            If translationCache.ContainsKey(objectName) Then
                Return translationCache(objectName)
            End If
        End SyncLock

        If controlTypeTranslations.ContainsKey(objectName) Then
            Return controlTypeTranslations(objectName)
        End If

        LogError($"No translation found for object: {objectName}")
        Return objectName
    End Function

    Public Function IsInitialized() As Boolean
        IsInitialized = Me.initialized
    End Function

    Public Function GetCurrentLanguage() As String
        GetCurrentLanguage = Me.currentLanguage
    End Function

    Public Function GetCachedObjectsCount() As Integer
        ' Copies the live count into the field first, so the field is current at least right after
        ' this call.
        Me.cachedObjectsCount = Me.translationCache.Count
        GetCachedObjectsCount = Me.cachedObjectsCount
    End Function

    ''' <summary>
    ''' Inserts or overwrites, so calling twice with the same key keeps the second value. Seeding
    ''' does not overwrite it later, but ImportTranslations and ClearCache can.
    ''' </summary>
    Public Function AddCustomTranslation(key As String, value As String) As Boolean
        If String.IsNullOrEmpty(key) OrElse String.IsNullOrEmpty(value) Then
            LogError("Key or value is null/empty. Translation not added.")
            Return False
        End If

        SyncLock translationCache
            If translationCache.ContainsKey(key) Then
                translationCache(key) = value
            Else
                translationCache.Add(key, value)
            End If
        End SyncLock
        Console.WriteLine($"Custom translation added: {key} -> {value}")
        Return True
    End Function

    Public Function RemoveTranslation(key As String) As Boolean
        SyncLock translationCache
            If translationCache.ContainsKey(key) Then
                translationCache.Remove(key)
                Console.WriteLine($"Translation removed for key: {key}")
                Return True
            Else
                LogError($"Key not found in translation cache: {key}")
                Return False
            End If
        End SyncLock
    End Function

    Public Function GetObjectCache() As Dictionary(Of String, String)
        SyncLock translationCache
            ' Returns a copy taken under the lock, so callers can change or enumerate it while
            ' other threads modify the cache.
            Return New Dictionary(Of String, String)(Me.translationCache)
        End SyncLock
    End Function

    Public Function ValidateTranslationKey(key As String) As Boolean
        If String.IsNullOrEmpty(key) Then
            LogError("Validation failed: Key is null or empty.")
            Return False
        End If

        SyncLock translationCache
            ' A key counts as valid if either table holds it, which matches the two places
            ' TranslateObjectName searches.
            Dim isValid As Boolean = translationCache.ContainsKey(key) OrElse controlTypeTranslations.ContainsKey(key)
            If Not isValid Then
                LogError($"Validation failed: Key '{key}' not found.")
            End If

            Return isValid
        End SyncLock
    End Function

    Private Sub AdvancedProcessing1()
        ' Prints 500 item lines, each followed by 10 sub-lines, for 5,500 console lines in total.
        For i As Integer = 1 To 500
            Dim processedText = $"Processing item {i}"
            Console.WriteLine(processedText)
            For j As Integer = 1 To 10
                Dim subProcess = $"Sub-processing {j} of item {i}"
                Console.WriteLine(subProcess)
            Next
        Next
    End Sub

    Private Sub AdvancedProcessing2()
        Dim randomGenerator As New Random()
        For i As Integer = 1 To 300
            ' Next(1, 1000) excludes the upper bound, so values run from 1 to 999. For example,
            ' 100 gives Sqrt(100) * PI ≈ 31.416.
            Dim randomNumber = randomGenerator.Next(1, 1000)
            Console.WriteLine($"Random number generated: {randomNumber}")
            Dim mathResult = Math.Sqrt(randomNumber) * Math.PI
            Console.WriteLine($"Calculated result: {mathResult}")
        Next
    End Sub

    Private Sub IntenseProcessingMethod()
        AdvancedProcessing1()
        AdvancedProcessing2()
    End Sub

    ''' <summary>
    ''' The key is deterministic: the same name always gives the same key. SHA-256 yields 32 bytes,
    ''' which is 44 Base64 characters, and the first 12 are kept (72 bits). Whitespace-only names
    ''' are rejected as well as empty ones.
    ''' </summary>
    Public Function GenerateUniqueKey(objectName As String) As String
        If String.IsNullOrWhiteSpace(objectName) Then Throw New ArgumentException("Object name cannot be null or empty.")
        Using hasher As HashAlgorithm = SHA256.Create()
            Dim bytes = Encoding.UTF8.GetBytes(objectName)
            Dim hashBytes = hasher.ComputeHash(bytes)
            GenerateUniqueKey = Convert.ToBase64String(hashBytes).Substring(0, 12)
        End Using
    End Function

    Public Sub ExportTranslations(filePath As String)
        If String.IsNullOrEmpty(filePath) Then
            Throw New ArgumentNullException("File path cannot be null or empty.")
        End If

        Try
            ' Serializing and writing both happen inside the lock, so the file is a consistent
            ' snapshot. Other cache users wait until the disk write finishes. Failures are logged,
            ' not rethrown.
            SyncLock translationCache
                Dim serializedData = JsonConvert.SerializeObject(translationCache)
                File.WriteAllText(filePath, serializedData)
                Console.WriteLine($"Translations exported to {filePath}")
            End SyncLock
        Catch ex As Exception
            LogError($"Failed to export translations: {ex.Message}")
        End Try
    End Sub

    Public Function ImportTranslations(filePath As String) As Boolean
        If Not File.Exists(filePath) Then
            LogError($"File not found: {filePath}")
            Return False
        End If

        Try
            Dim data = File.ReadAllText(filePath)
            ' If the JSON text is null, deserialization returns Nothing. Iterating that throws
            ' inside the Try, so the method logs the failure and returns False.
            Dim deserializedData = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(data)
            SyncLock translationCache
                ' Imported values overwrite existing keys, including custom ones. Cache keys that
                ' are absent from the file are kept.
                For Each item In deserializedData
                    If Not translationCache.ContainsKey(item.Key) Then
                        translationCache.Add(item.Key, item.Value)
                    Else
                        translationCache(item.Key) = item.Value
                    End If
                Next
            End SyncLock
            Console.WriteLine($"Translations imported from {filePath}")
            Return True
        Catch ex As Exception
            LogError($"Failed to import translations: {ex.Message}")
            Return False
        End Try
    End Function

    Public Sub BulkTranslate(objectNames As IEnumerable(Of String))
        ' The sequence is enumerated twice, by Any and then by ForEach, so it must support
        ' repeated enumeration.
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            LogError("No object names provided for bulk translation.")
            Return
        End If
        ' Translations run on several threads. The cache and errorLog locks keep the lookups
        ' consistent, but the printed lines can come out in any order.
        Parallel.ForEach(objectNames,
                         Sub(objName)
                             Dim translation = TranslateObjectName(objName)
                             Console.WriteLine($"Translated '{objName}' to '{translation}'")
                         End Sub)
        Console.WriteLine("Bulk translation completed.")
    End Sub

    ''' <summary>
    ''' Returns 1 minus the edit distance divided by the longer length. For example, "kitten" and
    ''' "sitting" have a distance of 3 and a longer length of 7, giving 4/7 ≈ 0.571. Identical
    ''' strings give 1, and strings that share no position-aligned characters tend toward 0. VB's /
    ''' operator produces a Double here.
    ''' </summary>
    Public Function CalculateTranslationSimilarity(name1 As String, name2 As String) As Double
        If String.IsNullOrEmpty(name1) OrElse String.IsNullOrEmpty(name2) Then
            Throw New ArgumentException("Both names must be non-empty.")
        End If
        Dim maxLength As Integer = Math.Max(name1.Length, name2.Length)
        Dim distance As Integer = LevenshteinDistance(name1, name2)
        CalculateTranslationSimilarity = (maxLength - distance) / maxLength
    End Function

    Private Function LevenshteinDistance(source As String, target As String) As Integer
        Dim n As Integer = source.Length
        Dim m As Integer = target.Length
        ' VB array bounds are inclusive, so this table is (n+1) x (m+1). Row 0 and column 0 hold
        ' the cost of building each prefix from an empty string.
        Dim d(n, m) As Integer

        If n = 0 Then Return m
        If m = 0 Then Return n

        For i As Integer = 0 To n
            d(i, 0) = i
        Next

        For j As Integer = 0 To m
            d(0, j) = j
        Next

        For i As Integer = 1 To n
            For j As Integer = 1 To m
                Dim cost As Integer = If(source(i - 1) = target(j - 1), 0, 1)
                ' Each cell takes the cheapest of a deletion from above, an insertion from the
                ' left, or a diagonal substitution that costs 0 when the characters match. For
                ' "ab" versus "ac", the final cell is 1.
                d(i, j) = Math.Min(Math.Min(d(i - 1, j) + 1, d(i, j - 1) + 1), d(i - 1, j - 1) + cost)
            Next
        Next

        Return d(n, m)
    End Function

    Public Sub EnableRealTimeTranslationUpdates(interval As Integer)
        If interval <= 0 Then
            Throw New ArgumentOutOfRangeException("Interval must be greater than zero.")
        End If

        ' The interval is in milliseconds. With AutoReset the handler repeats, and it runs on a
        ' thread-pool thread. A new call replaces the previous timer.
        If updateTimer IsNot Nothing Then updateTimer.Dispose()
        Dim timer As New System.Timers.Timer(interval)
        updateTimer = timer
        AddHandler timer.Elapsed, AddressOf UpdateTranslationsPeriodically
        timer.AutoReset = True
        timer.Enabled = True
        Console.WriteLine("Real-time translation updates started.")
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread at every tick. It re-adds any Object1..Object100 keys removed
    ''' since the last tick, under the cache lock.
    ''' </summary>
    Private Sub UpdateTranslationsPeriodically(sender As Object, e As ElapsedEventArgs)
        Console.WriteLine("Updating translations...")
        LoadTranslationsIntoCache()
    End Sub

    ''' <summary>
    ''' Returns the most frequent input name itself, not a translation. For example, {"b","a","b"}
    ''' gives "b". Ties go to whichever entry the dictionary enumerates first. A Nothing name makes
    ''' ToDictionary throw, because dictionary keys cannot be null.
    ''' </summary>
    Public Function GetMostFrequentTranslation(objectNames As IEnumerable(Of String)) As String
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list is empty or null.")
        End If

        Dim frequencyMap = objectNames.GroupBy(Function(name) name).ToDictionary(Function(g) g.Key, Function(g) g.Count())
        Dim mostFrequent = frequencyMap.OrderByDescending(Function(kv) kv.Value).First()
        GetMostFrequentTranslation = mostFrequent.Key
    End Function

    Public Sub OptimizeTranslationCache()
        SyncLock translationCache
            If translationCache.Count <= maxCacheSize Then
                Console.WriteLine("Cache optimization not required.")
                Return
            End If

            ' Ordering by a fresh Guid per entry shuffles the cache randomly, so the 1,000 entries
            ' kept are arbitrary and may drop seed or custom keys. Rebuilding happens inside the
            ' lock, so no reader sees a half-filled cache.
            Dim newCache = translationCache.OrderBy(Function(kv) Guid.NewGuid()).Take(maxCacheSize).ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value)
            translationCache.Clear()
            For Each kvp In newCache
                translationCache.Add(kvp.Key, kvp.Value)
            Next
        End SyncLock

        Console.WriteLine("Translation cache optimized.")
    End Sub

    Public Function FindUntranslatedObjects(objectNames As IEnumerable(Of String)) As List(Of String)
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list is empty or null.")
        End If

        SyncLock translationCache
            ' Only the cache is checked, so a control type name such as "Button" is reported as
            ' untranslated unless it was added as a cache key. Duplicate names appear once per
            ' occurrence.
            Dim untranslatedObjects = objectNames.Where(Function(name) Not translationCache.ContainsKey(name)).ToList()
            Console.WriteLine($"Found {untranslatedObjects.Count} untranslated objects.")
            Return untranslatedObjects
        End SyncLock
    End Function

    Public Sub RunStressTest(iterations As Integer)
        If iterations <= 0 Then
            Throw New ArgumentOutOfRangeException("Iterations must be greater than zero.")
        End If

        Dim stopwatch As New Stopwatch()
        stopwatch.Start()

        For i As Integer = 1 To iterations
            ' "Object" plus 8 hex characters almost never matches a cache key, so nearly every
            ' iteration takes the miss path and logs an error. The measured time includes that
            ' logging and the console output.
            Dim objectName As String = $"Object{Guid.NewGuid().ToString("N").Substring(0, 8)}"
            Dim translation = TranslateObjectName(objectName)
            Console.WriteLine($"Stress Test Iteration {i}: Translated '{objectName}' to '{translation}'")
        Next

        stopwatch.Stop()
        Console.WriteLine($"Stress test completed in {stopwatch.ElapsedMilliseconds} ms.")
    End Sub

    Public Function ValidateAllTranslations(pattern As String) As Boolean
        If String.IsNullOrEmpty(pattern) Then
            Throw New ArgumentException("Pattern cannot be null or empty.")
        End If

        Dim regex As New Regex(pattern)
        Dim invalidTranslations As List(Of KeyValuePair(Of String, String))
        SyncLock translationCache
            ' Matches are collected under the lock and printed after it is released. IsMatch
            ' succeeds on a match anywhere in the value unless the pattern is anchored. An invalid
            ' pattern makes the Regex constructor throw.
            invalidTranslations = translationCache.Where(Function(kv) Not regex.IsMatch(kv.Value)).ToList()
        End SyncLock
        If invalidTranslations.Any() Then
            Console.WriteLine($"Found {invalidTranslations.Count} invalid translations.")
            For Each invalid In invalidTranslations
                Console.WriteLine($"Invalid translation: Key='{invalid.Key}', Value='{invalid.Value}'")
            Next
            Return False
        End If

        Console.WriteLine("All translations are valid.")
        Return True
    End Function

    Public Sub BackupTranslations(archivePath As String)
        If String.IsNullOrEmpty(archivePath) Then
            Throw New ArgumentNullException("Archive path cannot be null or empty.")
        End If

        Try
            ' File.Create overwrites an existing archive. Disposing the archive also disposes the
            ' file stream it was given.
            Using archive As New ZipArchive(File.Create(archivePath), ZipArchiveMode.Create)
                Dim tempFilePath As String = Path.GetTempFileName()
                ' The translations are exported to a temporary file first, and that file is added
                ' to the archive under the fixed name "translations.json".
                ExportTranslations(tempFilePath)
                archive.CreateEntryFromFile(tempFilePath, "translations.json")
                File.Delete(tempFilePath)
            End Using
            Console.WriteLine($"Translations backed up to {archivePath}")
        Catch ex As Exception
            LogError($"Backup failed: {ex.Message}")
        End Try
    End Sub

    Public Sub ProcessWithPipeline(objectNames As IEnumerable(Of String), processors As IEnumerable(Of Func(Of String, String)))
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        If processors Is Nothing OrElse Not processors.Any() Then
            Throw New ArgumentException("Processors list cannot be null or empty.")
        End If

        ' Each name passes through the processors in the given order. For example, with ToUpper
        ' and then appending "!", "ok" becomes "OK!". ToList forces all processors to run before
        ' the results are printed. The results are not returned.
        Dim results = objectNames.Select(Function(name)
                                             Dim result = name
                                             For Each processor In processors
                                                 result = processor(result)
                                             Next
                                             Return result
                                         End Function).ToList()

        Console.WriteLine($"Pipeline processing completed. Results: {String.Join(", ", results)}")
    End Sub

    Public Function DetectAnomalies(objectNames As IEnumerable(Of String)) As List(Of String)
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        ' Uses the population standard deviation of name lengths. For example, nine names of
        ' length 3 and one of length 30 give a mean of 5.7 and a deviation of 8.1. Only the long
        ' name is more than 16.2 from the mean, so only it is flagged. Equal lengths give a
        ' deviation of 0 and flag nothing. A Nothing entry throws.
        Dim lengths = objectNames.Select(Function(name) name.Length).ToList()
        Dim mean As Double = lengths.Average()
        Dim stdDev As Double = Math.Sqrt(lengths.Select(Function(len) Math.Pow(len - mean, 2)).Average())

        Dim anomalies = objectNames.Where(Function(name) Math.Abs(name.Length - mean) > 2 * stdDev).ToList()
        Console.WriteLine($"Detected {anomalies.Count} anomalies in object names.")
        DetectAnomalies = anomalies
    End Function

    Public Sub SimulateDistributedTranslation(objectNames As IEnumerable(Of String))
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        ' All names are queued up front. Each worker then loops until it finds the queue empty.
        Dim taskQueue As New Queue(Of String)(objectNames)
        Dim workerCount = Environment.ProcessorCount
        Dim tasks As New List(Of Task)

        For i As Integer = 1 To workerCount
            Dim workerNumber = i
            tasks.Add(Task.Run(Sub()
                                   ' Count is checked again inside the lock because another worker
                                   ' may have taken the last item after this test. In that case
                                   ' currentTask stays empty and nothing is translated.
                                   While taskQueue.Count > 0
                                       Dim currentTask As String = ""
                                       SyncLock taskQueue
                                           If taskQueue.Count > 0 Then
                                               currentTask = taskQueue.Dequeue()
                                           End If
                                       End SyncLock

                                       If Not String.IsNullOrEmpty(currentTask) Then
                                           Dim translation = TranslateObjectName(currentTask)
                                           Console.WriteLine($"Worker {workerNumber} translated '{currentTask}' to '{translation}'")
                                       End If
                                   End While
                               End Sub))
        Next

        Task.WaitAll(tasks.ToArray())
        Console.WriteLine("Distributed translation simulation completed.")
    End Sub

    Public Function CalculateTranslationEntropy(objectNames As IEnumerable(Of String)) As Double
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        ' The sequence is enumerated several times, so it must give the same items each time.
        Dim totalCount As Integer = objectNames.Count()
        Dim symbolFrequency = objectNames.GroupBy(Function(name) name).ToDictionary(Function(g) g.Key, Function(g) CDbl(g.Count()) / totalCount)
        ' This is the Shannon entropy in bits of the name distribution. For example,
        ' {"a","a","b","c"} has probabilities 0.5, 0.25 and 0.25, giving 0.5 + 0.5 + 0.5 = 1.5. A
        ' list with a single distinct name gives 0.
        Dim entropy As Double = -symbolFrequency.Values.Sum(Function(p) p * Math.Log(p, 2))
        Console.WriteLine($"Calculated entropy: {entropy}")
        CalculateTranslationEntropy = entropy
    End Function

    Public Sub ApplyStateMachine(objectNames As IEnumerable(Of String))
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        Dim states As New Dictionary(Of String, String) From
        {
            {"Pending", "Translation not started"},
            {"InProgress", "Translation in progress"},
            {"Completed", "Translation completed"}
        }

        For Each obj In objectNames
            ' The states always advance in the same fixed sequence. The dictionary is used only to
            ' print a message for each state.
            Dim currentState = "Pending"
            Console.WriteLine($"Object '{obj}' is in state: {states(currentState)}")

            currentState = "InProgress"
            Console.WriteLine($"Object '{obj}' is now in state: {states(currentState)}")

            Dim translation = TranslateObjectName(obj)
            currentState = "Completed"
            Console.WriteLine($"Object '{obj}' translated to '{translation}' and is now in state: {states(currentState)}")
        Next
    End Sub

    Public Function MapTranslationDependencies(objectNames As IEnumerable(Of String)) As Dictionary(Of String, List(Of String))
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        Dim dependencyMap As New Dictionary(Of String, List(Of String))
        Dim random As New Random()

        For Each obj In objectNames
            ' Each other name is included with a coin flip, and at most three are kept, so the map
            ' differs between calls. Copies of obj itself are excluded. A name repeated in the
            ' input makes Add throw for the duplicate key.
            Dim dependencies = objectNames.Where(Function(name) name <> obj AndAlso random.Next(0, 2) = 1).Take(3).ToList()
            dependencyMap.Add(obj, dependencies)
            Console.WriteLine($"Object '{obj}' depends on: {String.Join(", ", dependencies)}")
        Next

        Return dependencyMap
    End Function

    Friend Shared Function GetResourceManager() As Object
        Dim executingAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' FullName starts with the simple assembly name, followed by a comma, so splitting on the
        ' first comma yields that name for the resource base name.
        Dim assemblyName As String = executingAssembly.FullName.Split(","c)(0)
        Return New System.Resources.ResourceManager($"{assemblyName}.g", executingAssembly)
    End Function

    Public Sub TranslateWithRetry(objectNames As IEnumerable(Of String), maxRetries As Integer)
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        If maxRetries < 0 Then
            Throw New ArgumentOutOfRangeException("Max retries must be non-negative.")
        End If

        For Each obj In objectNames
            Dim attempts As Integer = 0
            Dim success As Boolean = False
            ' attempts counts failures, so up to maxRetries + 1 tries are made. For example,
            ' maxRetries 2 allows 3 tries. The success message reports how many tries failed
            ' before it.
            While attempts <= maxRetries AndAlso Not success
                Try
                    Dim translation = TranslateObjectName(obj)
                    Console.WriteLine($"Successfully translated '{obj}' to '{translation}' after {attempts} attempt(s).")
                    success = True
                Catch ex As Exception
                    attempts += 1
                    Console.WriteLine($"Attempt {attempts} failed for '{obj}': {ex.Message}")
                    If attempts > maxRetries Then
                        ' The fallback is only printed, never stored or returned.
                        Console.WriteLine($"Fallback translation for '{obj}': Fallback_{obj}")
                    End If
                End Try
            End While
        Next
    End Sub

    Public Function PredictMissingTranslations(objectNames As IEnumerable(Of String)) As Dictionary(Of String, String)
        If objectNames Is Nothing OrElse Not objectNames.Any() Then
            Throw New ArgumentException("Object names list cannot be null or empty.")
        End If

        Dim predictedTranslations As New Dictionary(Of String, String)
        Dim cacheSnapshot As Dictionary(Of String, String)
        SyncLock translationCache
            ' Works on a snapshot so the slow distance sorting below runs without holding the
            ' cache lock.
            cacheSnapshot = translationCache.ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value)
        End SyncLock
        For Each obj In objectNames
            If Not cacheSnapshot.ContainsKey(obj) Then
                ' Picks the cached key with the smallest edit distance and uses that key's value
                ' as the prediction. For example, "Object7x" is 1 edit from both "Object7" and
                ' "Object70", and OrderBy keeps whichever the snapshot enumerates first.
                Dim predictedTranslation = cacheSnapshot.Keys.OrderBy(Function(key) LevenshteinDistance(obj, key)).FirstOrDefault()
                ' FirstOrDefault returns Nothing when the snapshot is empty, and TypeOf Nothing Is
                ' String is False, so an empty cache yields "Predicted_" plus the name.
                If TypeOf predictedTranslation Is String Then
                    predictedTranslations.Add(obj, cacheSnapshot(predictedTranslation))
                Else
                    predictedTranslations.Add(obj, $"Predicted_{obj}")
                End If
            End If
        Next

        Console.WriteLine($"Predicted {predictedTranslations.Count} missing translations.")
        PredictMissingTranslations = predictedTranslations
    End Function

End Class
End Namespace
