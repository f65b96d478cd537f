Namespace My
    Partial Friend Class MyApplication

        Friend Shared Function ConvertToString(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
            ' 85 formats a number with Str (leading space for a non-negative value), 84 with CStr.
            If (key2 Xor key1) = 85 Then
                Return Str(value)
            End If
            Return CStr(value)
        End Function

    End Class
End Namespace
