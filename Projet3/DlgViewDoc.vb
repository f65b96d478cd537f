''' <summary>
''' Shared wrappers that return a menu strip's top-level items, resolve a special folder's path and
''' show a DlgQuestion modally.
''' </summary>
Friend Class DlgViewDoc

    Friend Shared Function GetMenuItems(ByVal menu As MenuStrip, ByVal key1 As Integer, ByVal key2 As Integer) As ToolStripItemCollection
        Return menu.Items
    End Function

    Friend Shared Function GetFolderPath(ByVal folder As Environment.SpecialFolder, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Environment.GetFolderPath(folder)
    End Function

    Friend Shared Sub ShowQuestionDialog(ByVal dialog As DlgQuestion, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The DialogResult is discarded here.
        dialog.ShowDialog()
    End Sub

End Class
