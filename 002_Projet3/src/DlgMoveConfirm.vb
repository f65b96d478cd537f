Public Class DlgMoveConfirm
    Public replaceEmptyPages As Boolean 'Valeur defini par la fenetre
    Dim dsControl As DataRsx
    Dim currentPageCount As Integer

    Public Sub New()
        InitializeComponent()
        AddHandler btnOk.Click, AddressOf btnOk_Click
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting Cancel before closing lets a caller of ShowDialog see a Cancel result.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
