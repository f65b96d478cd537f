Friend Class DlgParamPdf

    ''' <summary>
    ''' Start-up hook of the obfuscated build, run by the type initialisers that use the hidden
    ''' strings. The strings are not decoded here (README, Hidden strings), so there is nothing to
    ''' prepare.
    ''' </summary>
    Friend Shared Sub StartUp()
    End Sub

    Friend Shared Function ConcatStrings(ByVal parts As String(), ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return String.Concat(parts)
    End Function

    Friend Shared Function GetDialogFileName(ByVal dialog As FileDialog, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return dialog.FileName
    End Function

    Friend Shared Function InStrReverse(ByVal text As String, ByVal search As String, ByVal compare As CompareMethod, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return InStrRev(text, search, -1, compare)
    End Function

    Friend Shared Sub DeleteFile(ByVal fileName As String, ByVal key1 As Integer, ByVal key2 As Integer)
        Kill(fileName)
    End Sub

End Class
