''' <summary>
''' Returns a folder's direct subdirectories.
''' </summary>
Friend Class frmMls

    Friend Shared Function GetDirectories(ByVal folder As System.IO.DirectoryInfo, ByVal key1 As Integer, ByVal key2 As Integer) As System.IO.DirectoryInfo()
        ' Not recursive; a missing folder throws DirectoryNotFoundException.
        Return folder.GetDirectories()
    End Function

End Class
