''' <summary>
''' Question or message dialog: a title, a message, an OK button and, when withCancel is set, a
''' Cancel button.
''' </summary>
Public Class DlgQuestion
    Inherits Form

    Private lbMessage As Label
    Private btnOk As Button
    Private btnCancel As Button

    ''' <summary>
    ''' Builds the whole layout in code; the caller reads the answer from ShowDialog, which returns
    ''' the DialogResult of the button clicked.
    ''' </summary>
    Public Sub New(ByVal title As String, ByVal message As String, ByVal withCancel As Boolean)
        Me.Text = title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(360, 130)
        lbMessage = New Label()
        lbMessage.Text = message
        lbMessage.Location = New Point(12, 12)
        lbMessage.Size = New Size(336, 70)
        btnOk = New Button()
        btnOk.Text = "OK"
        btnOk.DialogResult = DialogResult.OK
        btnOk.Location = New Point(192, 92)
        btnCancel = New Button()
        btnCancel.Text = "Annuler"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(273, 92)
        btnCancel.Visible = withCancel
        ' With Cancel hidden, OK moves to Cancel's spot at (273, 92), so a lone button sits at the
        ' right edge.
        If Not withCancel Then btnOk.Location = btnCancel.Location
        Me.Controls.AddRange(New Control() {lbMessage, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        ' Escape clicks Cancel when it is shown, otherwise OK, so closing with Escape on a
        ' message-only dialog still returns OK.
        Me.CancelButton = If(withCancel, btnCancel, btnOk)
    End Sub

    Friend Shared Sub ApplyWiaOffset(ByVal scanDoc As Projet2LibScan.ScanViewDoc, ByVal offsetAuto As Boolean, ByVal offsetValue As Double, ByVal key1 As Integer, ByVal key2 As Integer)
        scanDoc.setWiaOffset(offsetAuto, offsetValue)
    End Sub

    Friend Shared Function JoinThree(ByVal first As String, ByVal second As String, ByVal third As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' With &, a Nothing argument counts as an empty string, so no exception is thrown.
        Return first & second & third
    End Function

End Class
