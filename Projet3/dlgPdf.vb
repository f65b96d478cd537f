''' <summary>
''' Shared helpers that return a control's Name or an integer as text.
''' </summary>
Friend Class dlgPdf

    Friend Shared Function GetControlName(ByVal target As Control, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return target.Name
    End Function

    Friend Shared Function FormatCount(ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' A count of 12 gives "12".
        Return CStr(count)
    End Function

End Class
