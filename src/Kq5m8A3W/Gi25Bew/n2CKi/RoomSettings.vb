Namespace Kq5m8A3W.Gi25Bew.n2CKi
''' <summary>
''' Maps flag names to on/off states; Nothing until assigned.
''' </summary>
Friend NotInheritable Class RoomSettings

    Public Flags As Dictionary(Of String, Boolean)

End Class
End Namespace
