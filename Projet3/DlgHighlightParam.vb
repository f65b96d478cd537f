'********************************************************************************
'	  Gestion des paramètres pour le surlignage des annotation 
'
'********************************************************************************
Imports myDoc3DLibScan, Projet2LibScan
Imports System.Windows.Forms
Imports App.Views

'-----------------------------------------------------------------------------
Partial Public Class DlgHighlightParam
    Inherits System.Windows.Forms.Form

#Region "Constantes"


#End Region

#Region "Membres"
    ''' <summary>
    ''' The current highlight colour: seeded from the view in the constructor, replaced on a
    ''' confirmed pick, reloaded from settings on Remove, and saved whenever the form closes.
    ''' </summary>
    Public last_BackColor As System.Drawing.Color

    '--------------------------------------------------------------------------------------
    Private m_ViewImage As Projet2LibScan.ViewImage

#End Region

#Region "Constructeurs & Destructeur"
    '--------------------------------------------------------------------------------------
    Shared Sub New()
        DlgParamPdf.StartUp()
    End Sub

    '--------------------------------------------------------------------------------------
    Public Sub New(ByRef oviewImage As Projet2LibScan.ViewImage)
        InitializeComponent()
        m_ViewImage = oviewImage
        ' The field is handed to the view before the button is refreshed, so the button shows
        ' whatever value the field holds after this call.
        m_ViewImage.getHighlightBackColor(last_BackColor)
        RefreshBackColorButton()
    End Sub

#End Region

#Region "Méthodes privées"

    '--------------------------------------------------------------------------------------
    Private Sub RefreshBackColorButton()
        FPickImage.SetBackColor(btnAnnotBackColor, last_BackColor, 293, 291)
    End Sub

    '--------------------------------------------------------------------------------------
    Private Sub DlgHighlightParam_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        MenuCommands.ShowContextHelp(Me, DlgAnnotationParam.ReadResourceString(2051597257))
    End Sub
    '--------------------------------------------------------------------------------------
    Private Sub btnAnnotBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnotBackColor.Click

        Dim oColorDialog As System.Windows.Forms.ColorDialog
        Dim oColor As Color

        oColorDialog = New ColorDialog
        DataScanPageThumbnail.SetAllowFullOpen(oColorDialog, True, 521, 597)

        ' The picker opens on the view's colour when GetViewImageColor returns True; otherwise it
        ' falls back to the colour kept in the settings store.
        If Not (frmMain.GetViewImageColor(m_ViewImage, oColor, 679, 696)) Then
            oColor = CType(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597256), ScanHelpers.DecryptLookupString(987059941), DlgAnnotationParam.ReadResourceString(2051597203)), Color)
        End If

        DlgListeValues.SetDialogColor(oColorDialog, oColor, 867, 812)

        ' Only an OK result changes anything: the view gets the picked colour, and the field and
        ' button follow; cancelling leaves all three as they were.
        If (dlgInfoProgress.ShowDialogForm(oColorDialog, 568, 606) = DialogResult.OK) Then
            DataScanView.SetHighlightColor(m_ViewImage, frmPageView.GetDialogColor(oColorDialog, 525, 602), 561, 551)

            last_BackColor = oColorDialog.Color
            Me.btnAnnotBackColor.BackColor = last_BackColor
            ' The button text colour is chosen to contrast with the new background so its caption
            ' stays readable.
            Me.btnAnnotBackColor.ForeColor = GlobalState.GetContrastingColor(last_BackColor)
        End If
        ' The dialog is created here, so it is disposed on both the OK and cancel paths.
        oColorDialog.Dispose()

    End Sub
    '--------------------------------------------------------------------------------------
    Private Sub btnAnnotRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnotRemove.Click
        My.Resources.Resources.DispatchImageAction(m_ViewImage, 778, 860)

        ' This reads the same setting key that FormClosing writes, so after Remove the saved
        ' colour is written back unchanged instead of keeping a colour that was only picked in
        ' this session.
        last_BackColor = CType(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059875), DlgAnnotationParam.ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059943)), Color)

        Me.Close()
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        DataScanPageThumbnail.CloseForm(Me, 247, 160)
    End Sub

    '--------------------------------------------------------------------------------------
    Private Sub DlgHighlightParam_FormClosing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Runs on every close of the form, including the Close after Remove, storing the colour
        ' under the key read on Remove and the window position under a separate key.
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059875), DlgAnnotationParam.ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059943), last_BackColor)
        GlobalState.WriteSetting(DlgAnnotationParam.ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), DlgAnnotationParam.ReadResourceString(2051597202), New Point(frmMain.GetControlGeometry(Me, 501, 450), DlgAbout.GetControlTop(Me, 64, 96)))
    End Sub

#End Region


    ''' <summary>
    ''' key1 and key2 are ignored; the call simply forwards pathName and attributes to Dir and
    ''' returns the first match it reports.
    ''' </summary>
    Friend Shared Function FindFile(ByVal pathName As String, ByVal attributes As FileAttribute, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Dir(pathName, attributes)
    End Function
End Class
