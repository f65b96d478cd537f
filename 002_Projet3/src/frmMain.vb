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
    Private nbRecto As Integer
    Private nbVerso As Integer

    Public Sub New()
        InitializeComponent()
        ' The panel and picture around each scan button start the same scan as the button.
        AddHandler Panel2.Click, AddressOf goScanRecto
        AddHandler PictureBox1.Click, AddressOf goScanRecto
        AddHandler Panel1.Click, AddressOf goScanVerso
        AddHandler PictureBox2.Click, AddressOf goScanVerso
        AddHandler btnScanVerso.Click, AddressOf goScanVerso
        AddHandler BtnScanRecto.Click, AddressOf goScanRecto
    End Sub

    Private Sub goLoad(ByVal sender As Object, ByVal e As EventArgs)
        initPosition()
        setLbLang()
        ' Empty front/back pairs are removed before the page counts are refreshed.
        GlobalState.ScanDocument.removeRectoVersoEmpty(GlobalState.DocumentIndex)
        majNpPages()
    End Sub

    Private Sub goParamOcr(sender As System.Object, e As System.EventArgs)
        Me.AutoScrollPosition = New Drawing.Point(0, 0)
    End Sub

    Private Sub goViewPdf(ByVal sender As Object, ByVal e As EventArgs) Handles btnViewScan.Click, PictureBox4.Click
        GlobalState.ScanDocument.verifPages(GlobalState.DocumentIndex)
        GlobalState.RetryCount = 1

        ' The page viewer is created once and kept in GlobalState, so later clicks refresh its
        ' display and data instead of opening a second viewer.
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

End Class
