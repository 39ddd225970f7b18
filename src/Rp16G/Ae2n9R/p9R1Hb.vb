Namespace Rp16G.Ae2n9R
Friend NotInheritable Class p9R1Hb

    Public L As String
    Public g As Dictionary(Of String, String)
    Public r As List(Of DateTime)
    Public p As Dictionary(Of String, String)
    Public I As Integer

End Class
End Namespace
