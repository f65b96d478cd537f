Public Partial Class DlgListeValues
    Public supItem As Boolean
    Dim liste As ArrayList
    Dim index As Integer

    Private Sub frmDlgListeValues_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the list reference whenever the form closes.
        liste = Nothing
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only Cancel clears this flag; OK leaves it as it was, so the caller reads it after the
        ' dialog returns.
        supItem = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
