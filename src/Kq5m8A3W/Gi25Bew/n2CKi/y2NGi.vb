Namespace Kq5m8A3W.Gi25Bew.n2CKi
Friend NotInheritable Class y2NGi

    Public I As Dictionary(Of String, Boolean)

End Class
End Namespace
