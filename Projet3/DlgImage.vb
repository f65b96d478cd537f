Imports Projet2LibUtil
Imports System.io
Imports Projet2LibScan
Imports System.ComponentModel
Imports System.Drawing.drawing2D
Imports App.Views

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
    Dim iBright As Integer
    Dim iContrast As Integer
    ''' <summary>
    ''' After OK: the edited page, and the page with its annotations drawn in (Nothing when it has
    ''' none). Both stay Nothing on Cancel.
    ''' </summary>
    Public bPageImg() As Byte
    Public bAnnotImg() As Byte
    Private oDlgAnnotationParam As DlgAnnotationParam
    Private oDlgHighLight As DlgHighlightParam

    ''' <summary>
    ''' Opens the editor on a page image (bytes of any image format the library reads).
    ''' </summary>
    Public Sub New(ByVal bImage() As Byte)
        InitializeComponent()
        Dim zoneFct As String = CStr(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987059889)))
        Dim zoneFinDemo As String = CStr(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051596951), ScanHelpers.DecryptLookupString(987059889)))
        Dim oGraphics As Graphics = Me.CreateGraphics()
        ' No paper name is known here, so 100% is the page at its own size on the screen.
        oViewImage = New ViewImage(zoneFct, zoneFinDemo, Me.ClientSize.Width, Me.ClientSize.Height, oGraphics.DpiX, "", bImage)
        oGraphics.Dispose()
        oViewImage.Location = New Point(GroupBox1.Right + GetSpacing(), GroupBox1.Top)
        Me.Controls.Add(oViewImage)
        lbWait.Visible = False
        lbLum.Tag = lbLum.Text
        ContrastLabel.Tag = ContrastLabel.Text
        MouseLabel.Text = lbUnselect.Text
        AttachResizeEnd()
        dlgResizeEnd(Me, EventArgs.Empty)
    End Sub

    Private Sub DlgImage_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.HelpButtonClicked
        Global.App.Views.MenuCommands.ShowContextHelp(Me, DlgAnnotationParam.ReadResourceString(2051597272))
    End Sub

    Private Sub AttachResizeEnd()
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf dlgResizeEnd), 670, 753)
    End Sub

    Private Function GetClientSpace(ByVal iSize As Integer) As Integer
        Dim oFrameBorder As Size = DlgInfo.GetFrameBorderSize(272, 307)
        Dim iBorder As Integer = DlgRemoveConfirm.GetSizeAxis(oFrameBorder, 120, 88)
        Dim iScrollBar As Integer = DlgRemoveConfirm.GetScrollBarSize(622, 571)
        Dim iScrollBar2 As Integer = DlgRemoveConfirm.GetScrollBarSize(810, 892)
        ' Subtracts both scroll bar sizes, the frame border and a 5-pixel margin, so with 800, 17
        ' + 17 and 8 the result is 753.
        Return iSize - iScrollBar - iBorder - iScrollBar2 - 5
    End Function

    Private Function GetSpacing() As Integer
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

    Friend Shared Sub AddMouseDownHandler(ByVal target As Form, ByVal handler As MouseEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.MouseDown, handler
    End Sub

    ''' <summary>
    ''' The image fills the window right of the tools.
    ''' </summary>
    Private Sub dlgResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        oViewImage.Width = GetClientSpace(Me.Width) - oViewImage.Left
        oViewImage.Height = GetClientSpace(Me.Height) - oViewImage.Top
        oViewImage.setNewSize()
        showLabels()
    End Sub

    ''' <summary>
    ''' Zoom in percent of the page's 100%, brightness and contrast as the net amount applied.
    ''' </summary>
    Private Sub showLabels()
        dZoom = oViewImage.getZoom()
        lbZoom.Text = Format(dZoom, "0 %")
        lbLum.Text = lbLum.Tag & " " & Format(iBright * 10, "+0;-0;0")
        ContrastLabel.Text = ContrastLabel.Tag & " " & Format(iContrast * 10, "+0;-0;0")
    End Sub

    ''' <summary>
    ''' Shows the image after an edit that does not show it itself.
    ''' </summary>
    Private Sub showEdit()
        oViewImage.showImage()
        showLabels()
    End Sub

#Region "Tools"
    Private Sub btnZoomPlus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomPlus.Click
        oViewImage.zoomIn(btnZoomPlus)
        showLabels()
    End Sub

    Private Sub btnZoomMoins_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomMoins.Click
        oViewImage.zoomOUT()
        showLabels()
    End Sub

    Private Sub btnZoom100_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoom100.Click
        oViewImage.zoom100p100()
        showLabels()
    End Sub

    Private Sub btnZoomBestFit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomBestFit.Click
        oViewImage.zoomBestFit()
        showLabels()
    End Sub

    ''' <summary>
    ''' Black and white (1 bpp) in the selection, or the whole page.
    ''' </summary>
    Private Sub BlackWhiteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BlackWhiteButton.Click
        oViewImage.setBlackWhite1()
        showEdit()
    End Sub

    Private Sub BrightMoreButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrightMoreButton.Click
        If oViewImage.brightMore() Then
            iBright += 1
        End If
        showEdit()
    End Sub

    Private Sub BrightLessButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrightLessButton.Click
        If oViewImage.brightLess() Then
            iBright -= 1
        End If
        showEdit()
    End Sub

    Private Sub ContrastMoreButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ContrastMoreButton.Click
        If oViewImage.contrastMore() Then
            iContrast += 1
        End If
        showEdit()
    End Sub

    Private Sub ContrastLessButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ContrastLessButton.Click
        If oViewImage.contrastLess() Then
            iContrast -= 1
        End If
        showEdit()
    End Sub

    ''' <summary>
    ''' The mouse draws the selection rectangle that crop and the image tools work on.
    ''' </summary>
    Private Sub SelectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectButton.Click
        If oViewImage.setModeSelect() Then
            MouseLabel.Text = lbSelect.Text
        End If
    End Sub

    ''' <summary>
    ''' The mouse moves the page again.
    ''' </summary>
    Private Sub UnselectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UnselectButton.Click
        If oViewImage.resetModeSelect() Then
            MouseLabel.Text = lbUnselect.Text
        End If
    End Sub

    Private Sub CropButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CropButton.Click
        If oViewImage.crop() Then
            showEdit()
        End If
    End Sub

    ''' <summary>
    ''' Back to the page as it was opened.
    ''' </summary>
    Private Sub ResetButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ResetButton.Click
        oViewImage.reset()
        iBright = 0
        iContrast = 0
        showEdit()
    End Sub

    ''' <summary>
    ''' A quarter turn clockwise, annotations included (ViewImage.rotateImg shows it).
    ''' </summary>
    Private Sub Rotate90Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Rotate90Button.Click
        My.Resources.DispatchImageAction(oViewImage, 362, 306)
        showLabels()
    End Sub

    Private Sub AlignButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AlignButton.Click
        oViewImage.deskew()
        showEdit()
    End Sub

    ''' <summary>
    ''' A new text annotation, selected, in the window's font, black on white, and the window
    ''' that sets its text and style.
    ''' </summary>
    Private Sub AnnotButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AnnotButton.Click
        If oViewImage.newAnnotation(AnnotButton.Text, Me.Font, Color.Black, Color.White, 255, Color.Black, 1) Then
            oViewImage_AnnotClick()
        End If
    End Sub

    ''' <summary>
    ''' A new yellow highlighter, selected, and the window that sets its colour.
    ''' </summary>
    Private Sub HighlightButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HighlightButton.Click
        If oViewImage.newHighlightAnnot(Color.Yellow) Then
            oViewImage_HighLightClick()
        End If
    End Sub

    ''' <summary>
    ''' The selected annotation opens the window of its text and style, the selected highlight
    ''' that of its colour; the parameter window open before is closed first.
    ''' </summary>
    Private Sub oViewImage_AnnotClick() Handles oViewImage.AnnotClick
        oViewImage_AnnotLeave()
        oDlgAnnotationParam = New DlgAnnotationParam(oViewImage)
        oDlgAnnotationParam.Show(Me)
    End Sub

    Private Sub oViewImage_HighLightClick() Handles oViewImage.HighLightClick
        oViewImage_AnnotLeave()
        oDlgHighLight = New DlgHighlightParam(oViewImage)
        oDlgHighLight.Show(Me)
    End Sub

    ''' <summary>
    ''' OK gives back the edited page and, when it has annotations, the page grown to hold them
    ''' with the annotations drawn in.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        lbWait.Visible = True
        lbWait.Refresh()
        oViewImage.getImage(bPageImg)
        If oViewImage.getAnnotationCount() > 0 Then
            oViewImage.setImageWithAnnotations()
            My.Resources.DispatchImageAction(oViewImage, 362, 317)
            oViewImage.getImage(bAnnotImg)
        End If
        dlgInfoProgress.SetFormDialogResult(Me, DialogResult.OK, 624, 617)
    End Sub
#End Region
End Class
