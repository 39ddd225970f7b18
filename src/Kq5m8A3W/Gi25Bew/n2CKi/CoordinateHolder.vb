Namespace Kq5m8A3W.Gi25Bew.n2CKi
''' <summary>
''' Holds one mutable Double; every holder of the instance sees changes.
''' </summary>
Friend NotInheritable Class CoordinateHolder

    Public Value As Double

End Class
End Namespace
