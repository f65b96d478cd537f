''' <summary>
''' Confirms a move: OK copies the checkbox into replaceEmptyPages and closes with an OK result,
''' while Cancel closes with a Cancel result and leaves the field alone.
''' </summary>
Public Class DlgMoveConfirm
    Public replaceEmptyPages As Boolean 'Valeur defini par la fenetre
    Dim dsControl As DataRsx
    Dim currentPageCount As Integer

    Public Sub New()
        InitializeComponent()
        ' OK is wired here rather than with Handles, so adding Handles as well would run the click
        ' twice.
        AddHandler btnOk.Click, AddressOf btnOk_Click
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting Cancel before closing lets a caller of ShowDialog see a Cancel result.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Friend Shared Sub SetMultiselect(ByVal dialog As OpenFileDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        dialog.Multiselect = value
    End Sub

    ''' <summary>
    ''' Takes any FileDialog, so it serves both open and save dialogs.
    ''' </summary>
    Friend Shared Sub SetFilterIndex(ByVal dialog As FileDialog, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        dialog.FilterIndex = index
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' On Cancel this field keeps its earlier value, which is False on a new dialog.
        replaceEmptyPages = chkEmpty.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
