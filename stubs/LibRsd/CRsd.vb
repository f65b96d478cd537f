' Stand-in for LibRsd, the maker's key and text library: only the members the code calls.
' It holds no key: every key member gives an empty value.
Public Class CRsd
    Public Function gack() As String
        Return String.Empty
    End Function

    Public Function gcek() As String
        Return String.Empty
    End Function

    Public Function genk() As String
        Return String.Empty
    End Function

    Public Function gpek() As String
        Return String.Empty
    End Function

    Public Function gprn() As String
        Return String.Empty
    End Function

    Public Function gpuk() As String
        Return String.Empty
    End Function

    Public Function gwsu() As String
        Return String.Empty
    End Function

    Public Function ggd7() As String
        Return String.Empty
    End Function

    Public ReadOnly Property ggd8 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Function gkb1() As Byte()
        Return New Byte() {}
    End Function

    Public Function gkb2() As Byte()
        Return New Byte() {}
    End Function

    Public Function gkst(ByVal index As Integer) As String
        Return String.Empty
    End Function
End Class
