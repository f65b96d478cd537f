' Main project window that starts front or back scans, opens the OCR settings, the about box and
' the page view, and keeps two labels showing the front and back page counts. Every action that
' can change the pages ends by calling majNpPages, which reads both counts from the shared
' GlobalState.ScanDocument for GlobalState.ProjectId and passes them to
' GlobalState.StatusCallbackHandler. The window size and position come from the application
' settings when the form loads.
Imports System.Windows.Forms.DialogResult
Imports pelvaVexLibScan
Imports pelvaVexLibScan.DataRsx
Imports Projet3.CollectionHelper
Imports pelvaVexLibUtil.DataUtil
Imports pelvaVexLibScan.DataGen
Imports App.Views

Partial Public Class frmMain
    Private rsx As DataRsx
    Private curZoom As Integer
    ''' <summary>
    ''' Latest non-blank front and back counts, set only by majNpPages.
    ''' </summary>
    Private nbRecto As Integer
    Private nbVerso As Integer

    Public Sub New()
        InitializeComponent()
        ' Handlers are wired by hand so that the panel, picture and button of one side all start a
        ' scan of that side.
        AddHandler Panel2.Click, AddressOf goScanRecto
        AddHandler PictureBox1.Click, AddressOf goScanRecto
        AddHandler Panel1.Click, AddressOf goScanVerso
        AddHandler PictureBox2.Click, AddressOf goScanVerso
        AddHandler btnScanVerso.Click, AddressOf goScanVerso
        AddHandler BtnScanRecto.Click, AddressOf goScanRecto
    End Sub

    Private Sub goLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        initPosition()
        setLbLang()
        ' Empty front/back entries are removed before the first count so that they do not show in
        ' the labels.
        GlobalState.ScanDocument.removeRectoVersoEmpty(GlobalState.ProjectId)
        majNpPages()
    End Sub

    Private Sub goParamOcr(sender As System.Object, e As System.EventArgs) Handles PictureBox3.Click, PictureBox5.Click
        Me.AutoScrollPosition = New Drawing.Point(0, 0)
        Using dlg As New DlgParamOcr()
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub goAbout(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox6.Click, LbTitre.Click
        Using dlg As New DlgAbout()
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub goViewPdf(ByVal sender As Object, ByVal e As EventArgs) Handles btnViewScan.Click, PictureBox4.Click
        ' The pages are checked before the page view is shown or refreshed.
        GlobalState.ScanDocument.verifPages(GlobalState.ProjectId)
        GlobalState.PageViewMode = 1

        ' The page view form is created once and kept in GlobalState; later calls refresh it
        ' instead of opening another one.
        If IsNothing(GlobalState.PageViewForm) Then
            GlobalState.PageViewForm = New frmPageView
            GlobalState.PageViewForm.MdiParent = Me.MdiParent
            GlobalState.PageViewForm.Dock = DockStyle.Fill
        Else
            GlobalState.PageViewForm.updateIhm()

            GlobalState.PageViewForm.updateData()
        End If

        GlobalState.PageViewForm.ActionCode = 0
        GlobalState.PageViewForm.Show()

        majNpPages()
    End Sub


    Friend Shared Function GetControlGeometry(ByVal target As Control, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' 53 gives the width, 55 the left edge.
        Select Case key2 Xor key1
            Case 53
                Return target.Width
            Case 55
                Return target.Left
        End Select
        Return 0
    End Function

    Friend Shared Function GetViewImageColor(ByVal view As Projet2LibScan.ViewImage, ByRef color As Color, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' The color and the result come only from the view; key1 and key2 play no part.
        Return view.getHighlightBackColor(color)
    End Function

    ''' <summary>
    ''' Puts the window at the size and place kept in the settings.
    ''' </summary>
    Private Sub initPosition()
        Dim settings As Global.My.MySettings = Global.My.MySettings.Default
        ' Settings strings are parsed in the invariant culture, so a size is stored as "800, 600";
        ' a string that cannot be parsed makes the conversion throw.
        Me.Size = CType(New SizeConverter().ConvertFromInvariantString(settings.App_Screen_Size), Size)
        Me.Location = CType(New PointConverter().ConvertFromInvariantString(settings.App_Screen_Location), Point)
    End Sub

    ''' <summary>
    ''' Shows the language of the user interface.
    ''' </summary>
    Private Sub setLbLang()
        ' For example, a UI culture of fr-FR shows "FR".
        LbLang.Text = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName.ToUpperInvariant()
    End Sub

    ''' <summary>
    ''' Shows the number of non-blank front and back pages of the project.
    ''' </summary>
    Private Sub majNpPages()
        nbRecto = GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, 1, False)
        nbVerso = GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, 2, False)
        GlobalState.StatusCallbackHandler(LbPageRecto, String.Empty, nbRecto)
        GlobalState.StatusCallbackHandler(lbPageVerso, String.Empty, nbVerso)
    End Sub

    Private Sub goScanRecto(ByVal sender As Object, ByVal e As EventArgs)
        goScan(1, LbPageRecto)
    End Sub

    Private Sub goScanVerso(ByVal sender As Object, ByVal e As EventArgs)
        goScan(2, lbPageVerso)
    End Sub

    ''' <summary>
    ''' Scans the pages in the feeder as front (1) or back (2) pages after those already there; the
    ''' label follows the count of non-blank pages while the pages arrive.
    ''' </summary>
    Private Sub goScan(ByVal side As Integer, ByVal countLabel As Label)
        ' The count taken before the scan is where new pages are placed; the second count is the
        ' same query with the last flag set.
        Dim pages As Integer = GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, False)
        ScanHelpers.RunScanSession(Me, Me.Handle, pages, side, GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, True), countLabel, String.Empty)
        ' Both labels are refreshed after the session, not only the one for the scanned side.
        majNpPages()
    End Sub
End Class
