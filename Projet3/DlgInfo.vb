' An information dialog that closes itself through DataScanPageThumbnail.CloseForm, either when OK
' is clicked or from AutoClose when infoMode is 2. It also holds shared helpers, each forwarding
' to one Windows Forms, threading or scanning-library member and returning that member's result
' unchanged. The helpers keep no state, and the only instance state is infoMode, which AutoClose
' reads.
Imports System.Globalization
Imports System.Threading

Public Class DlgInfo

    ''' <summary>
    ''' Read only by AutoClose, where the value 2 is the one that lets the dialog close itself.
    ''' </summary>
    Private infoMode As Integer

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Closing goes through DataScanPageThumbnail.CloseForm with this form and two integers
        ' rather than through Me.Close, so whatever that routine does on close also applies here.
        DataScanPageThumbnail.CloseForm(Me, 420, 499)
    End Sub

    ''' <summary>
    ''' Has an EventHandler signature but no Handles clause, so it runs only when attached to an
    ''' event elsewhere; any infoMode other than 2 makes it do nothing.
    ''' </summary>
    Private Sub AutoClose(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If infoMode = 2 Then
            DataScanPageThumbnail.CloseForm(Me, 576, 535)
        End If
    End Sub

    Friend Shared Function GetKeyCode(ByVal args As KeyEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Keys
        Return args.KeyCode
    End Function

    Friend Shared Function IsShiftDown(ByVal args As KeyEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return args.Shift
    End Function

    Friend Shared Function HitTestGrid(ByVal grid As DataGridView, ByVal x As Integer, ByVal y As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridView.HitTestInfo
        Return grid.HitTest(x, y)
    End Function

    ''' <summary>
    ''' Control.Invoke runs method on the thread that owns the target's window handle, blocks until
    ''' the method returns, and passes back its return value.
    ''' </summary>
    Friend Shared Function InvokeOnControl(ByVal target As Control, ByVal method As System.Delegate, ByVal args As Object(), ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return target.Invoke(method, args)
    End Function

    ''' <summary>
    ''' Uses the Visual Basic Format function, so formatString follows that function's rules; for
    ''' example, Format(3.5, "0.00") gives "3.50" where the decimal separator is a dot.
    ''' </summary>
    Friend Shared Function FormatText(ByVal value As Object, ByVal formatString As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Format(value, formatString)
    End Function

    Friend Shared Sub SetButtonImage(ByVal button As ButtonBase, ByVal image As Image, ByVal key1 As Integer, ByVal key2 As Integer)
        button.Image = image
    End Sub

    Friend Shared Function GetFrameBorderSize(ByVal key1 As Integer, ByVal key2 As Integer) As Size
        Return SystemInformation.FrameBorderSize
    End Function

    Friend Shared Sub AddControlToLayout(ByVal controls As TableLayoutControlCollection, ByVal control As Control, ByVal column As Integer, ByVal row As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        controls.Add(control, column, row)
    End Sub

    Friend Shared Sub SetButtonDialogResult(ByVal button As Button, ByVal result As DialogResult, ByVal key1 As Integer, ByVal key2 As Integer)
        button.DialogResult = result
    End Sub

    Friend Shared Function GetSourceName(ByVal viewDoc As Projet2LibScan.ScanViewDoc, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return viewDoc.getDefaultSourceName()
    End Function

    Friend Shared Sub SetAutoScaleDimensions(ByVal container As ContainerControl, ByVal dimensions As SizeF, ByVal key1 As Integer, ByVal key2 As Integer)
        container.AutoScaleDimensions = dimensions
    End Sub

    Friend Shared Function GetItemName(ByVal item As ToolStripItem, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return item.Name
    End Function

    Friend Shared Sub SetColumnHeaderText(ByVal column As DataGridViewColumn, ByVal headerText As String, ByVal key1 As Integer, ByVal key2 As Integer)
        column.HeaderText = headerText
    End Sub

    ''' <summary>
    ''' CurrentUICulture decides which localized resources the thread loads from then on; the
    ''' thread's CurrentCulture, used for number and date formatting, is left unchanged.
    ''' </summary>
    Friend Shared Sub SetUiCulture(ByVal thread As Thread, ByVal culture As CultureInfo, ByVal key1 As Integer, ByVal key2 As Integer)
        thread.CurrentUICulture = culture
    End Sub
End Class
