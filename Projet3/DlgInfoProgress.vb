' A progress dialog whose OK button raises the public arret flag, which code running a long task
' can poll in order to stop; the button itself does not close the form. The class also holds
' shared helpers, each forwarding to one framework or Visual Basic member. Three of them choose
' what to do from key2 Xor key1, and return 0 or Nothing, or do nothing, when that value matches
' no case.
Imports System.IO

Public Class dlgInfoProgress

    ''' <summary>
    ''' Starts as False and is set to True only by the OK button in this class; because it is
    ''' public, the caller reads it and resets it.
    ''' </summary>
    Public arret As Boolean

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        arret = True
    End Sub

    ''' <summary>
    ''' Visual Basic Replace returns only the part of expression from start onward, with at most
    ''' count replacements (-1 means all); for example, Replace("abcabc", "b", "x", 2, 1,
    ''' CompareMethod.Binary) gives "xcabc".
    ''' </summary>
    Friend Shared Function ReplaceText(ByVal expression As String, ByVal find As String, ByVal replacement As String, ByVal start As Integer, ByVal count As Integer, ByVal compare As CompareMethod, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Replace(expression, find, replacement, start, count, compare)
    End Function

    Friend Shared Function GetCellByName(ByVal cells As DataGridViewCellCollection, ByVal columnName As String, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewCell
        ' The string indexer finds the cell by column name and throws if no column has that name.
        Return cells(columnName)
    End Function

    Friend Shared Function GetMouseCoordinate(ByVal args As MouseEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' The selector is key2 Xor key1; for example, key1 = 100 and key2 = 11 give 111, which
        ' returns X, while 112 returns Y, 113 returns the wheel Delta and any other value returns
        ' 0.
        Select Case key2 Xor key1
            Case 111
                Return args.X
            Case 112
                Return args.Y
            Case 113
                Return args.Delta
            Case Else
                Return 0
        End Select
    End Function

    Friend Shared Sub DisposeComponent(ByVal component As System.ComponentModel.MarshalByValueComponent, ByVal key1 As Integer, ByVal key2 As Integer)
        component.Dispose()
    End Sub

    Friend Shared Function FindTableIndex(ByVal tables As DataTableCollection, ByVal tableName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' IndexOf returns -1 when no table in the collection has that name.
        Return tables.IndexOf(tableName)
    End Function

    Friend Shared Function GetPathPart(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' Uses the same selector; with key1 = 0, key2 = 124 turns "C:\docs\scan.tif" into
        ' "scan.tif", and 128 gives "C:\docs". Unmatched values return Nothing, and case 127
        ' throws on a Nothing path because it calls ToString.
        Select Case key2 Xor key1
            Case 123
                Return System.IO.Path.GetFileNameWithoutExtension(path)
            Case 124
                Return System.IO.Path.GetFileName(path)
            Case 125
                Return Trim(path)
            Case 126
                Return System.IO.Path.GetExtension(path)
            Case 127
                Return path.ToString()
            Case 128
                Return System.IO.Path.GetDirectoryName(path)
            Case Else
                Return Nothing
        End Select
    End Function

    Friend Shared Function ShowDialogForm(ByVal dialog As CommonDialog, ByVal key1 As Integer, ByVal key2 As Integer) As DialogResult
        Return dialog.ShowDialog()
    End Function

    Friend Shared Sub SetCellBackColor(ByVal style As DataGridViewCellStyle, ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        style.BackColor = color
    End Sub

    Friend Shared Sub SetFormDialogResult(ByVal form As Form, ByVal result As DialogResult, ByVal key1 As Integer, ByVal key2 As Integer)
        form.DialogResult = result
    End Sub

    Friend Shared Sub SetLocation(ByVal control As Control, ByVal location As Point, ByVal key1 As Integer, ByVal key2 As Integer)
        control.Location = location
    End Sub

    Friend Shared Function GetFormText(ByVal form As Form, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return form.Text
    End Function

    Friend Shared Function IsChecked(ByVal radio As RadioButton, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return radio.Checked
    End Function

    Friend Shared Sub SetToolTipDelay(ByVal toolTip As ToolTip, ByVal delay As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        ' 70 sets only InitialDelay, while 69 sets AutomaticDelay, which also recomputes the
        ' ToolTip's other delays from it; any other value leaves the ToolTip unchanged.
        Select Case key2 Xor key1
            Case 70
                toolTip.InitialDelay = delay
            Case 69
                toolTip.AutomaticDelay = delay
        End Select
    End Sub

    Friend Shared Sub UnsubscribeDropDownOpening(ByVal item As ToolStripDropDownItem, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Removing a handler that was never added is ignored without error.
        RemoveHandler item.DropDownOpening, handler
    End Sub
End Class
