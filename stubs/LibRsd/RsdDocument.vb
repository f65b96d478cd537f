' Stand-in for LibRsd, the maker's key and text library: the document of texts that the program
' stamps on an evaluation PDF. The maker's texts are not here; it gives a plain evaluation mark.
Public Class RsdDocument
    Public Function gtx(ByVal stage As Integer) As String
        Return "EVALUATION"
    End Function

    Public Function gsf() As String
        Return String.Empty
    End Function
End Class
