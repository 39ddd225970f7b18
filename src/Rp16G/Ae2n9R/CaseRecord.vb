Namespace Rp16G.Ae2n9R
''' <summary>
''' Public case fields; the three collections stay Nothing until assigned, ReconstructionErrors
''' starts at zero.
''' </summary>
Friend NotInheritable Class CaseRecord

    Public VictimDetails As String
    Public Suspects As Dictionary(Of String, String)
    Public EventTimestamps As List(Of DateTime)
    Public AnalysisResults As Dictionary(Of String, String)
    Public ReconstructionErrors As Integer

End Class
End Namespace
