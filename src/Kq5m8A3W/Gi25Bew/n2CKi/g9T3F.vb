Namespace Kq5m8A3W.Gi25Bew.n2CKi
Friend NotInheritable Class g9T3F

    Public L As Double

End Class
End Namespace
