Namespace My
    Partial Friend Class MyComputer

        ''' <summary>
        ''' Returns the live child collection, so adding or removing items through it changes target
        ''' itself.
        ''' </summary>
        Friend Shared Function GetControls(ByVal target As System.Windows.Forms.Control, ByVal key1 As Integer, ByVal key2 As Integer) As System.Windows.Forms.Control.ControlCollection
            Return target.Controls
        End Function

        ''' <summary>
        ''' FileInfo.Name is the file name and extension only, without the folder path.
        ''' </summary>
        Friend Shared Function GetFileName(ByVal file As System.IO.FileInfo, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return file.Name
        End Function

    End Class
End Namespace
