' Hashes a string to 32 bits by XORing each UTF-16 code unit into a running value, then
' multiplying modulo 2^32.
Namespace Hashing
Friend NotInheritable Class StringHasher

    Friend Shared Function ComputeHash(ByVal text As String) As UInteger

        Const BASIS As UInteger = 2166136261UI
        Const MULTIPLIER As UInteger = 16777619UI

        Dim value As UInteger = BASIS
        ' Nothing and empty text both return BASIS.
        If text IsNot Nothing Then
            For c = 0 To text.Length - 1
                value = value Xor AscW(text(c))
                ' Multiplying as ULong avoids an overflow exception, and the mask keeps the low 32
                ' bits.
                value = CUInt((CULng(value) * MULTIPLIER) And &HFFFFFFFFUL)
            Next c
        End If
        Return value

    End Function

End Class
End Namespace
