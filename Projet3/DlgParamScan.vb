''' <summary>
''' Shared wrappers that list a folder's files and give the full path of a file system entry.
''' </summary>
Friend Class DlgParamScan

    Friend Shared Function GetFiles(ByVal folder As System.IO.DirectoryInfo, ByVal key1 As Integer, ByVal key2 As Integer) As System.IO.FileInfo()
        ' Lists only the folder's top-level files, not those in subfolders.
        Return folder.GetFiles()
    End Function

    Friend Shared Function GetFullName(ByVal entry As System.IO.FileSystemInfo, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return entry.FullName
    End Function

End Class
