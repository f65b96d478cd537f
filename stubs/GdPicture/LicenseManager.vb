' Stand-in for the GdPicture imaging SDK: its licence manager. The stand-in needs no key; it
' only records the last one registered.
Public Class LicenseManager
    Private _key As String

    Public Function RegisterKEY(ByVal key As String) As Boolean
        _key = key
        Return True
    End Function
End Class
