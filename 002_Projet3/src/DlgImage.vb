Imports Projet2LibUtil
Imports System.io
Imports Projet2LibScan
Imports System.ComponentModel
Imports System.Drawing.drawing2D

Partial Public Class DlgImage


    Private WithEvents oViewImage As ViewImage
    Dim oDlgQuestion As DlgQuestion
    Dim sDocumentPath As String
    Dim sTifImagePathName As String
    Dim oCurDataRsx As DataRsx
    Dim iCurImagePage As Integer
    Dim iCurNumPage As Integer
    Dim oPleonasm As DateTime
    Dim dZoom As Double
    Dim bModif As Boolean
    Dim sTifFileChange As String
    Private oDlgAnnotationParam As DlgAnnotationParam
    Private oDlgHighLight As DlgHighlightParam

    Private Sub DlgImage_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs)
        Global.App.Views.MenuCommands.ShowContextHelp(Me, DlgAnnotationParam.ReadResourceString(2051597272))
    End Sub

    Private Sub AttachResizeEnd()
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf dlgResizeEnd), 670, 753)
    End Sub

    Private Function GetClientSpace(ByVal iSize As Integer) As Object
        Dim oFrameBorder As Size = DlgInfo.GetFrameBorderSize(272, 307)
        Dim iBorder As Integer = DlgRemoveConfirm.GetSizeAxis(oFrameBorder, 120, 88)
        Dim iScrollBar As Integer = DlgRemoveConfirm.GetScrollBarSize(622, 571)
        Dim iScrollBar2 As Integer = DlgRemoveConfirm.GetScrollBarSize(810, 892)
        ' Subtracts both scroll bar sizes, the frame border and a 5-pixel margin, so with 800, 17
        ' + 17 and 8 the result is 753. The result is returned boxed as Object.
        Return iSize - iScrollBar - iBorder - iScrollBar2 - 5
    End Function

    Private Function GetSpacing() As Object
        Return 5
    End Function

    ''' <summary>
    ''' Leaving an annotation closes and disposes both parameter windows. The highlight window is
    ''' closed only when one was created.
    ''' </summary>
    Private Sub oViewImage_AnnotLeave() Handles oViewImage.AnnotLeave
        If Not FPickImage.IsNothingValue(oDlgAnnotationParam, 269, 316) Then
            DataScanPageThumbnail.CloseForm(oDlgAnnotationParam, 671, 712)
            DataScanPageImg.DisposeComponent(oDlgAnnotationParam, 264, 309)
        End If
        If Not IsNothing(oDlgHighLight) Then
            oDlgHighLight.Close()
            oDlgHighLight.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Cancel discards the page edits by returning DialogResult.Cancel.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        dlgInfoProgress.SetFormDialogResult(Me, DialogResult.Cancel, 624, 617)
    End Sub


    Friend Shared Sub SetSettingValue(ByVal settings As Global.My.MySettings, ByVal name As String, ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
        settings(name) = value
    End Sub

    Friend Shared Sub ToggleMouseHandler(ByVal target As Form, ByVal handler As MouseEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.MouseDown, handler
    End Sub

    Private Sub dlgResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub
End Class
