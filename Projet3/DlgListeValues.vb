' Shows the values from a caller-supplied ArrayList in a list box and lets the user delete or copy
' the selected value from menu items, with supItem telling the caller whether a deletion happened.
' Load copies liste into ListBox1, so liste must be set before the dialog opens. Each deletion
' removes the same index from both, keeping them in step. Closing sets the dialog's liste field to
' Nothing. Shared helpers pass their arguments on to scan, color-dialog, thread and help calls.
Public Partial Class DlgListeValues
    Public supItem As Boolean
    Public liste As ArrayList
    Dim index As Integer

    Private Sub DlgListeValues_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The caller puts the values in liste before showing the dialog.
        ListBox1.Items.AddRange(liste.ToArray())
    End Sub

    Private Sub frmDlgListeValues_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The caller's own reference to the list is untouched and keeps any deletions made here.
        liste = Nothing
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel reports False even if values were removed earlier, and those removals stay in
        ' liste.
        supItem = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SupprimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupprimerToolStripMenuItem.Click
        ' The selected value leaves the list and liste; supItem tells the caller that one did.
        index = ListBox1.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, so nothing is removed then.
        If index >= 0 Then
            ListBox1.Items.RemoveAt(index)
            ' The same index fits both because Load added the items in liste's order: removing
            ' index 1 from [a, b, c] leaves [a, c] in each.
            liste.RemoveAt(index)
            supItem = True
        End If
    End Sub

    Private Sub CopierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopierToolStripMenuItem.Click
        index = ListBox1.SelectedIndex
        If index >= 0 Then
            Clipboard.SetText(CStr(ListBox1.Items(index)))
        End If
    End Sub

    Friend Shared Function ConvertPdfToOcr(ByVal scanDoc As Projet2LibScan.ScanViewDoc, ByVal image As Byte(), ByVal dictionary As String, ByVal dictionaryPath As String, ByVal key1 As Integer, ByVal key2 As Integer) As Byte()
        ' The result is the byte array that bPdfTobPdfOcr returns for the image and the dictionary
        ' arguments.
        Return scanDoc.bPdfTobPdfOcr(image, dictionary, dictionaryPath)
    End Function

    Friend Shared Sub SetDialogColor(ByVal dialog As ColorDialog, ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        dialog.Color = color
    End Sub

    Friend Shared Sub SetThreadBackground(ByVal thread As System.Threading.Thread, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        thread.IsBackground = value
    End Sub

    Friend Shared Sub ShowControlHelp(ByVal owner As Control, ByVal helpFile As String, ByVal navigator As HelpNavigator, ByVal key1 As Integer, ByVal key2 As Integer)
        Help.ShowHelp(owner, helpFile, navigator)
    End Sub
End Class
