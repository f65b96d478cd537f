Imports System.Data.Odbc
Imports System.Data.SQLite


Public Class DlgNameInput

    Public Sub New()
        InitializeComponent()
        AddHandler btnCancel.Click, AddressOf btnCancel_Click
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter in the name box closes the dialog just as OK does; neither path sets a DialogResult
    ''' here.
    ''' </summary>
    Private Sub NameTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NameTextBox.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Its one caller (CollectionHelper's constructor) subscribes its FormClosed handler with it,
    ''' beside the other form events.
    ''' </summary>
    Friend Shared Sub SubscribeFormClosed(ByVal target As Form, ByVal handler As FormClosedEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.FormClosed, handler
    End Sub

    ''' <summary>
    ''' Closes without a name, which the caller reads as cancelled.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        NameTextBox.Text = String.Empty
        Me.Close()
    End Sub
End Class
