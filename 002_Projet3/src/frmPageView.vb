Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports Projet2LibScan.ViewImage
Imports System.Data.SQLite
Imports App.Views

Partial Public Class frmPageView
    Inherits System.Windows.Forms.Form
    Public ActionCode As Integer
    Private ViewImage As BindingSource = New BindingSource()
    Private dataImg As DataScanPageImg
    Private dataScan As DataScanView
    Private dataDoc As DataScanDoc
    'current page (row index)
    Private currentIndex As Integer
    'pdf view in progresse
    Private viewProgresse, thumbnailProgresse, selectProgresse, selectAreaProgresse As Boolean
    Private listActCACD As ArrayList
    Private listDocAction As ArrayList
    Private Rsx As DataRsx
#Region "Constructor"

    Public Sub New()
        IntToText.J(Me, New EventHandler(AddressOf frmPageView_Loaded), 888, 771)
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf frmPageView_Open), 671, 754)
        DlgImage.ToggleMouseHandler(Me, New MouseEventHandler(AddressOf ctrl_MouseDown), 415, 458)
        InitializeComponent()
        AddHandler btnRemove.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnGroup.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnGroup.Click, AddressOf btnGroup_Click
        AddHandler btnMove.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnMove.Click, AddressOf btnMove_Click
        AddHandler btnRotate.MouseDown, AddressOf ctrl_MouseDown
        AddHandler PictureBox1.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnScan.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnScan.Click, AddressOf btnScan_Click
        AddHandler btnExport.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnExport.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnDocRemove.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnDocRemove.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnVisu.MouseDown, AddressOf ctrl_MouseDown
        AddHandler lvDoc.QueryContinueDrag, AddressOf lvDoc_QueryContinueDrag
        AddHandler lvDoc.ItemDrag, AddressOf lvDoc_ItemDrag
        AddHandler lvDoc.MouseUp, AddressOf lvDoc_MouseUp
        AddHandler btnImg.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnImg.Click, AddressOf btnImg_Click
        AddHandler btnImgView.MouseDown, AddressOf ctrl_MouseDown
        AddHandler btnPdf.Click, AddressOf btnPdf_Click
        AddHandler Cms4Item1.Click, AddressOf Cms4Item1_Click
        AddHandler Cms6Item1.Click, AddressOf Cms6Item1_Click
        AddHandler cms6Item5.Click, AddressOf cms6Item5_Click
        AddHandler cms6Item6.Click, AddressOf cms6Item6_Click
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler dgr1.MouseUp, AddressOf dgr1_MouseUp
        AddHandler dgr1.MouseMove, AddressOf dgr1_MouseMove
    End Sub
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Releases the page, scan and document data and the shared current thumbnail when the
    ''' window is closed. The two action lists are only dropped, not cleared.
    ''' </summary>
    Private Sub frmPageView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        dataImg.dispose()
        GlobalState.CurrentThumbnail.dispose()
        dataScan.dispose()
        dataDoc.dispose()
        If listActCACD IsNot Nothing Then
            listActCACD = Nothing
        End If
        If listDocAction IsNot Nothing Then
            listDocAction = Nothing
        End If
    End Sub

#End Region

#Region "bw"
    Private WithEvents bw As BackgroundWorker
    Private vwr As dlgInfoProgress
    Private bwRunning As Boolean
    Private bwIndex As Integer
    Private bwCount As Integer
#End Region

#Region "Menu contextuel"
    Friend WithEvents cms2 As ContextMenuStrip
    Friend WithEvents cms2Item1 As ToolStripMenuItem
    Friend WithEvents cms2Item2 As ToolStripMenuItem
    Friend WithEvents cms2Item3 As ToolStripMenuItem
    Friend WithEvents cms4 As ContextMenuStrip
    Friend WithEvents Cms4Item1 As ToolStripMenuItem
    Friend WithEvents cms4Item2 As ToolStripMenuItem
    Friend WithEvents Cms4Item3 As ToolStripMenuItem
    Friend WithEvents Cms4Item4 As ToolStripMenuItem
    Friend WithEvents cms4Item5 As ToolStripMenuItem
    Friend WithEvents cms4Item6 As ToolStripMenuItem
    Private cms3 As ContextMenuStrip = New ContextMenuStrip()
    Friend WithEvents cms6 As ContextMenuStrip
    Friend WithEvents Cms6Item1 As ToolStripMenuItem
    Friend WithEvents Cms6Item2 As ToolStripMenuItem
    Friend WithEvents cms6Item3 As ToolStripMenuItem
    Friend WithEvents Cms6Item31 As ToolStripMenuItem
    Friend WithEvents Cms6Item32 As ToolStripMenuItem
    Friend WithEvents Cms6Item33 As ToolStripMenuItem
    Friend WithEvents cms6Item4 As ToolStripMenuItem
    Friend WithEvents cms6Item5 As ToolStripMenuItem
    Friend WithEvents cms6Item6 As ToolStripMenuItem

#End Region

#Region "Drag and drop list view"
    'drag drop listview
    Private _ItemDropEffect As DragDropEffects
#End Region

#Region "Current view doc"
    'view doc
    'tab data image page
    Private nodes As Integer()
    'tab data doc img
    Private files As String()
    Private ndoc, startDoc, startMails, startScans, startPdf As Integer
#End Region

#Region "View pict/img"
    Private viewImage1 As Projet2LibScan.ViewImage
#End Region

#Region "table view"
    Private WithEvents dgr1 As DragDataGridView
    Private viewReady As Boolean
#End Region

#Region "Events"
    Private Sub frmPageView_Open(ByVal sender As Object, ByVal e As System.EventArgs)
        frmPageViewShow()
    End Sub

    ''' <summary>
    ''' SizeChanged also fires during layout, before any page data is loaded. viewReady keeps
    ''' ShowPage from running until the view has been filled.
    ''' </summary>
    Private Sub PictureBox1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeChanged
        If viewReady Then
            ShowPage()
        End If
    End Sub

    Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        OpenImageView()
    End Sub

    ''' <summary>
    ''' Page redisplay is held back while thumbnails, a document view or a selection are in
    ''' progress. Otherwise each current-cell change those steps cause would reload the page.
    ''' </summary>
    Private Sub dgr1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr1.CurrentCellChanged
        If Not thumbnailProgresse And Not viewProgresse And Not selectProgresse Then
            ShowPage()
        End If
    End Sub

    Private Sub dgr1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseDoubleClick
        OpenImageView()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        RemovePages()
    End Sub

    ''' <summary>
    ''' Pages are not removed while a document view is in progress.
    ''' </summary>
    Private Sub RemovePages()
        If Not viewProgresse Then
            Remove(False)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same guard as RemovePages.
    ''' </summary>
    Private Sub Cms6Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cms6Item2.Click
        If Not viewProgresse Then
            Remove(False)
        End If
    End Sub

    Private Sub btnRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotate.Click
        RotatePages()
    End Sub

    ''' <summary>
    ''' The rotate menu items in cms2 and cms6 share these handlers, one per quarter-turn step:
    ''' 90, 180 or 270.
    ''' </summary>
    Private Sub cms2Item1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item1.Click, Cms6Item31.Click
        RotatePage(90)
    End Sub

    Private Sub cms2Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item2.Click, Cms6Item32.Click
        RotatePage(180)
    End Sub

    Private Sub cms2Item3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item3.Click, Cms6Item33.Click
        RotatePage(270)
    End Sub

    Private Sub btnImgView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImgView.Click
        OpenImageView()
    End Sub

    Private Sub cms6Item4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms6Item4.Click
        OpenImageView()
    End Sub

    ''' <summary>
    ''' A double click on the document list opens the same view as the button.
    ''' </summary>
    Private Sub btnVisu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVisu.Click, lvDoc.DoubleClick
        ViewDocument()
    End Sub

    Private Sub Cms4Item3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cms4Item3.Click
        ViewDocument()
    End Sub

    Private Sub btnDocRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocRemove.Click
        RemoveDocument()
    End Sub

    Private Sub cms4Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item2.Click
        RemoveDocument()
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ExportDocument()
    End Sub

    Private Sub cms4Item6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item6.Click
        ExportDocument()
    End Sub

    ''' <summary>
    ''' When the check on fileName passes, any exception from the call inside the Try is
    ''' discarded and ok stays True, so the PDF bytes are still written. When it fails, a
    ''' question dialog is shown and nothing is written.
    ''' </summary>
    Private Sub ExportPdfPage(ByVal fileName As String, ByVal docIndex As Integer)
        Dim ok As Boolean = True
        If ScanHelpers.Y(fileName) Then
            Try
                DlgParamPdf.O(fileName, 378, 370)
            Catch ex As Exception
            End Try
        Else
            ok = False
            Dim dlg As DlgQuestion = New DlgQuestion(Rsx.GetDataRsx(DlgAnnotationParam.ReadResourceString(2051597249)), Rsx.GetDataRsx(DlgAnnotationParam.ReadResourceString(2051597246)), False)
            DlgViewDoc.TG(dlg, 268, 350)
        End If
        If ok Then
            ' The PDF bytes sit in the shared ThumbnailBuffer only for the write. Clearing it
            ' and forcing a collection straight after keeps a whole document's bytes from
            ' staying alive until the next collection.
            GlobalState.ThumbnailBuffer = dataDoc.getPdfFile(docIndex)
            ScanHelpers.WriteBytesToFile(GlobalState.ThumbnailBuffer, fileName)
            GlobalState.ThumbnailBuffer = Nothing
            GC.Collect()
        End If
    End Sub

    Private Sub cms4Item5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item5.Click
        ProcessDocument()
    End Sub

    ''' <summary>
    ''' Keeps the last effect shown during the drag so the drop handling can read it.
    ''' </summary>
    Private Sub lvDoc_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles lvDoc.GiveFeedback
        _ItemDropEffect = e.Effect
    End Sub
#End Region

#Region "sql passe"
    ''' <summary>
    ''' Runs once, before the first frmPageView is created or any shared member is used.
    ''' </summary>
    Shared Sub New()
        DlgParamPdf.YG()
    End Sub
#End Region


    Private Sub btnGroup_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnImg_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnPdf_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnScan_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub Cms4Item1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub Cms6Item1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub cms6Item5_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub cms6Item6_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub ctrl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub frmPageView_Loaded(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub lvDoc_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub lvDoc_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub lvDoc_QueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub ExportDocument()
        Throw New NotImplementedException()
    End Sub

    Private Sub OpenImageView()
        Throw New NotImplementedException()
    End Sub

    Private Sub ProcessDocument()
        Throw New NotImplementedException()
    End Sub

    Private Sub Remove(ByVal withEmptyPages As Boolean)
        Throw New NotImplementedException()
    End Sub

    Private Sub RemoveDocument()
        Throw New NotImplementedException()
    End Sub

    Private Sub RotatePage(ByVal angle As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub RotatePages()
        Throw New NotImplementedException()
    End Sub

    Private Sub ShowPage()
        Throw New NotImplementedException()
    End Sub

    Private Sub ViewDocument()
        ' The selected document's PDF in the document viewer, sized as the page box, with the
        ' licence pair the scans read; the document's name is the file name an export proposes.
        If lvDoc.SelectedIndices.Count = 0 Then Exit Sub
        Dim row As DataRow = dataDoc.DocTable.Rows(lvDoc.SelectedIndices(0))
        Dim pdf() As Byte = dataDoc.getPdfFile(CInt(row("id")))
        If pdf Is Nothing Then Exit Sub
        Dim ln1 As String = CStr(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987059889)))
        Dim ln2 As String = CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987059890), DlgAnnotationParam.ReadResourceString(2051597247)))
        Using viewer As New CollectionHelper(0, ln1, ln2, pdf, PictureBox1.Width, PictureBox1.Height, CStr(row("nameDocAnote")) & ".pdf")
            viewer.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Texts of the window in the language of the user interface.
    ''' </summary>
    Public Sub updateIhm()
        Rsx = New DataRsx(GetType(frmPageView).Namespace, Me.Name, GetType(frmPageView).Assembly, Globalization.CultureInfo.CurrentUICulture)
        lbLang.Text = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName.ToUpperInvariant()
    End Sub

    ''' <summary>
    ''' Reloads the project's thumbnails, page grid and grouped documents.
    ''' </summary>
    Public Sub updateData()
        viewReady = False
        GlobalState.CurrentThumbnail.getScanPageThumbnail(GlobalState.DocumentIndex)
        dataScan.getScanView(GlobalState.DocumentIndex)
        dgr1.DataSource = dataScan.Table
        lvDoc.Items.Clear()
        If dataDoc.getScanDoc(GlobalState.DocumentIndex) Then
            For Each row As DataRow In dataDoc.DocTable.Rows
                lvDoc.Items.Add(CStr(row("nameDocAnote")))
            Next
        End If
        viewReady = True
    End Sub

    ''' <summary>
    ''' First display: opens the project's data on the program's database, then fills the view.
    ''' </summary>
    Private Sub frmPageViewShow()
        dataImg = New DataScanPageImg(GlobalState.PdfFilePath)
        dataScan = New DataScanView(GlobalState.PdfFilePath)
        dataDoc = New DataScanDoc(GlobalState.PdfFilePath)
        GlobalState.CurrentThumbnail = New DataScanPageThumbnail(GlobalState.PdfFilePath)
        updateIhm()
        updateData()
    End Sub

    Friend Shared Sub AttachEvent(ByVal target As Form, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.Activated, handler
    End Sub

    Friend Shared Function GetDialogColor(ByVal dialog As ColorDialog, ByVal key1 As Integer, ByVal key2 As Integer) As Color
        Return dialog.Color
    End Function
End Class
