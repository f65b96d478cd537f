' Holds state for an image form plus shared helpers that each forward one property read, property
' write or call on a framework or library object. Each helper takes two extra integers. Only
' GetObjectValueOrNot and GetRectangleValue read them, XORing the two to choose a behaviour. The
' other helpers ignore them and pass their work straight through.
Partial Public Class frmImage
    Dim leDs As DataRsx
    Dim idx As Integer
    Dim leToolTip As ToolTip
    Dim lastIndex As Integer

    ''' <summary>
    ''' Has the (sender, EventArgs) handler shape, so it can be attached to a standard event. It
    ''' calls DlgParamOcr.SetScrollPosition with this form, the origin point and the values 670 and
    ''' 755.
    ''' </summary>
    Private Sub ResetScrollPosition(ByVal sender As Object, ByVal e As EventArgs)
        DlgParamOcr.SetScrollPosition(Me, New Point(0, 0), 670, 755)
    End Sub

    Friend Shared Function GetObjectValueOrNot(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' Not is applied late-bound to the Object, so a Boolean flips and an integer is
        ' complemented bitwise. For example, key1 3 and key2 4 XOR to 7 and invert the value; any
        ' other XOR result returns it unchanged.
        If (key2 Xor key1) = 7 Then
            Return Not value
        End If
        Return value
    End Function

    Friend Shared Sub MergeDataSets(ByVal target As DataSet, ByVal source As DataSet, ByVal key1 As Integer, ByVal key2 As Integer)
        target.Merge(source)
    End Sub

    Friend Shared Function GetRectangleValue(ByRef rect As Rectangle, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' The XOR of the keys picks the member: 92 gives Y, 93 Height, 94 Left (same as X) and 95
        ' Bottom (Y plus Height). Any other result, including 0 when both keys are equal, falls
        ' through to Width.
        Select Case key2 Xor key1
            Case 92
                Return rect.Y
            Case 93
                Return rect.Height
            Case 94
                Return rect.Left
            Case 95
                Return rect.Bottom
            Case Else
                Return rect.Width
        End Select
    End Function

    ''' <summary>
    ''' text is ByRef so getAnnotationText can fill it, and that call's Boolean is returned as is.
    ''' </summary>
    Friend Shared Function ReadAnnotationText(ByVal view As Projet2LibScan.ViewImage, ByRef text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return view.getAnnotationText(text)
    End Function

    Friend Shared Function GetTypeAssembly(ByVal t As Type, ByVal key1 As Integer, ByVal key2 As Integer) As System.Reflection.Assembly
        Return t.Assembly
    End Function

    Friend Shared Sub SetRowHeight(ByVal row As DataGridViewRow, ByVal height As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        row.Height = height
    End Sub

    Friend Shared Function GetSelectedIndex(ByVal combo As ComboBox, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return combo.SelectedIndex
    End Function

    Friend Shared Sub SetItemImage(ByVal item As ToolStripItem, ByVal img As Image, ByVal key1 As Integer, ByVal key2 As Integer)
        item.Image = img
    End Sub

    Friend Shared Function GetControlHandle(ByVal ctrl As Control, ByVal key1 As Integer, ByVal key2 As Integer) As IntPtr
        Return ctrl.Handle
    End Function

    ''' <summary>
    ''' flag and result are ByRef outputs filled by TryValidate, whose Boolean is returned
    ''' unchanged.
    ''' </summary>
    Friend Shared Function ReadCValue(ByVal values As Projet2LibUtil.CValQ, ByVal name As String, ByRef flag As Boolean, ByRef result As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return values.TryValidate(name, flag, result)
    End Function

    Friend Shared Function GetColumnByName(ByVal columns As DataGridViewColumnCollection, ByVal name As String, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewColumn
        ' The string indexer returns Nothing rather than throwing when no column has that name, so
        ' callers must check for Nothing.
        Return columns(name)
    End Function

    Friend Shared Sub SetHeaderStyle(ByVal list As ListView, ByVal style As ColumnHeaderStyle, ByVal key1 As Integer, ByVal key2 As Integer)
        list.HeaderStyle = style
    End Sub

    Friend Shared Function GetOpenForms(ByVal app As Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase, ByVal key1 As Integer, ByVal key2 As Integer) As FormCollection
        Return app.OpenForms
    End Function
End Class
