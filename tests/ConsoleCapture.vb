Imports System.IO

' Console.SetOut is process-wide, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs a job and returns what it wrote to the console.
Friend Module ConsoleCapture

    Friend Function Capture(job As Action) As String
        Dim original = Console.Out
        Dim writer As New StringWriter()
        Console.SetOut(writer)
        Try
            job()
        Finally
            Console.SetOut(original)
        End Try
        Return writer.ToString()
    End Function

End Module
