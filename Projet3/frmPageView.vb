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
        IntToText.AddShownHandler(Me, New EventHandler(AddressOf frmPageView_Loaded), 888, 771)
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf frmPageView_Open), 671, 754)
        DlgImage.AddMouseDownHandler(Me, New MouseEventHandler(AddressOf ctrl_MouseDown), 415, 458)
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
    Private progressDlg As dlgInfoProgress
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
    'pages taken for a move, recto then verso
    Private movedPages As ArrayList()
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
        RemoveDocument(lvDoc.SelectedItems)
    End Sub

    Private Sub cms4Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item2.Click
        RemoveDocument(lvDoc.SelectedItems)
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
        If ScanHelpers.IsFileWritable(fileName) Then
            Try
                DlgParamPdf.DeleteFile(fileName, 378, 370)
            Catch ex As Exception
            End Try
        Else
            ok = False
            Dim dlg As DlgQuestion = New DlgQuestion(Rsx.GetDataRsx(DlgAnnotationParam.ReadResourceString(2051597249)), Rsx.GetDataRsx(DlgAnnotationParam.ReadResourceString(2051597246)), False)
            DlgViewDoc.ShowQuestionDialog(dlg, 268, 350)
        End If
        If ok Then
            ' The PDF bytes sit in the shared PdfBytes only for the write. Clearing it
            ' and forcing a collection straight after keeps a whole document's bytes from
            ' staying alive until the next collection.
            GlobalState.PdfBytes = dataDoc.getPdfFile(docIndex)
            ScanHelpers.WriteBytesToFile(GlobalState.PdfBytes, fileName)
            GlobalState.PdfBytes = Nothing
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
        DlgParamPdf.StartUp()
    End Sub
#End Region


    ''' <summary>
    ''' Groups the selected pages into one PDF document named by the user: once their text is
    ''' recognised (or the user stops waiting), the pages' PDFs are merged in page order, stamped,
    ''' stored and given to the new document.
    ''' </summary>
    Private Sub btnGroup_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim pages As ArrayList = getSelectedPages()
        Dim sIn As String
        Dim name As String
        Dim ocrDone As Boolean
        Dim pdfs As New ArrayList
        Dim bPdf As Byte() = Nothing
        Dim bImg As Byte() = Nothing
        Dim bDoc As Byte() = Nothing
        Dim i As Integer
        Dim idTScanDoc As Integer
        Dim pdfDoc As Projet2LibScan.PdfDoc

        If pages.Count = 0 Then
            Exit Sub
        End If
        Dim dlgName As New DlgNameInput()
        dlgName.ShowDialog(Me)
        name = dlgName.NameTextBox.Text.Trim()
        dlgName.Dispose()
        If name = String.Empty Then
            Exit Sub
        End If

        ' The document's pages are recognised first.
        sIn = String.Join(",", pages.ToArray())
        GlobalState.ScanDocument.setPrio(sIn, 1)
        GlobalState.StartWorker()
        Dim dlgWait As New DlgWaitOcr(sIn)
        dlgWait.ShowDialog(Me)
        ocrDone = dlgWait.EndOfOcr
        dlgWait.Dispose()
        If Not ocrDone Then
            Exit Sub
        End If

        ' A recognised page gives its text PDF, any other its image made a PDF.
        pdfDoc = New Projet2LibScan.PdfDoc(zoneFct(), zoneFinDemo())
        For Each page As Object In pages
            If Not GlobalState.ScanDocument.getPdfText(CInt(page), bPdf) Then
                GlobalState.ScanDocument.getPdfImg(CInt(page), bImg)
                If IsNothing(bImg) OrElse Not pdfDoc.ImgToPdf(bImg, bPdf) Then
                    bPdf = Nothing
                End If
            End If
            If Not IsNothing(bPdf) Then
                pdfs.Add(bPdf)
            End If
            bPdf = Nothing
            bImg = Nothing
        Next
        If pdfs.Count > 0 Then
            pdfDoc.initToMerge(pdfs.Count)
            For i = 0 To pdfs.Count - 1
                pdfDoc.addPdfToMerge(i + 1, CType(pdfs(i), Byte()))
            Next
            pdfDoc.MergePdf(pdfCompress(), bDoc)
        End If
        pdfDoc.dispose()
        If IsNothing(bDoc) Then
            Exit Sub
        End If

        ScanHelpers.ApplyPdfTextStamp(bDoc)
        idTScanDoc = dataDoc.insertScanDoc(GlobalState.ProjectId, name, bDoc)
        If idTScanDoc > 0 Then
            GlobalState.ScanDocument.setIdTScanDoc(pages, idTScanDoc)
        End If
        bDoc = Nothing
        GC.Collect()
        updateData()
    End Sub

    Private Sub btnImg_Click(ByVal sender As Object, ByVal e As EventArgs)
        importImages(1)
    End Sub

    ''' <summary>
    ''' Image files chosen in a file dialog (1) or copied to the clipboard (0) become pages of the
    ''' current side; the files that could not be read are listed.
    ''' </summary>
    Private Sub importImages(ByVal fromDialog As Integer)
        Dim side As Integer = currentSide()
        Dim pages As Integer = GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, False)
        Dim failedFiles As ArrayList = ScanHelpers.PickFilesToList(Me, fromDialog, pages, side, GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, True), Nothing, String.Empty)
        If failedFiles.Count > 0 Then
            Dim dlg As New DlgListeValues()
            dlg.liste = failedFiles
            dlg.ShowDialog(Me)
            dlg.Dispose()
        End If
        updateData()
    End Sub

    ''' <summary>
    ''' Starts a move of the selected pages: the insertion marker follows the mouse until a click
    ''' in the grid places them.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As EventArgs)
        startMove()
        dgr1.CursorInsertbyDef = selectProgresse
    End Sub

    ''' <summary>
    ''' Imports the pages of a PDF file after the pages of the current side. A page that has text
    ''' keeps it, so it needs no recognition.
    ''' </summary>
    Private Sub btnPdf_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlgOpen As New OpenFileDialog()
        Dim fileName As String
        If dlgOpen.ShowDialog(Me) <> DialogResult.OK Then
            dlgOpen.Dispose()
            Exit Sub
        End If
        fileName = dlgOpen.FileName
        dlgOpen.Dispose()

        Dim side As Integer = currentSide()
        Dim pageNumber As Integer = GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, True) + 1
        Dim hasText As Boolean
        Dim idTScanPage As Integer
        Dim numPage As Integer
        Dim bImg As Byte() = Nothing
        Dim bPdf As Byte() = Nothing
        Dim pdfDoc As New Projet2LibScan.PdfDoc(zoneFct(), zoneFinDemo())

        Me.Cursor = Cursors.WaitCursor
        For numPage = 1 To pdfDoc.getPdfImg_Init(fileName)
            If pdfDoc.getPdfImg_Page(numPage, hasText, paperSize(), bImg) Then
                idTScanPage = addPage(bImg, side, pageNumber)
                If hasText AndAlso idTScanPage >= 0 AndAlso pdfDoc.getPdfImgText_Page(numPage, hasText, bPdf) Then
                    If GlobalState.ScanDocument.setPdfText(idTScanPage, bPdf) Then
                        GlobalState.ScanDocument.setOcr(idTScanPage, 1)
                    End If
                End If
                pageNumber += 1
            End If
            bImg = Nothing
            bPdf = Nothing
        Next
        pdfDoc.getPdfImg_End()
        pdfDoc.dispose()
        Me.Cursor = Cursors.Default
        GlobalState.StartWorker()
        updateData()
    End Sub

    ''' <summary>
    ''' Scans more pages after those of the current side, as the main window does.
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim side As Integer = currentSide()
        Dim pages As Integer = GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, False)
        ScanHelpers.RunScanSession(Me, Me.Handle, pages, side, GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, True), Nothing, String.Empty)
        updateData()
    End Sub

    ''' <summary>
    ''' Reads the pages' tables once, one step of bwCount at a time, so that the pages then show
    ''' without waiting. progressDlg shows the steps and may stop it between two.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim cache As New DataScanPage(GlobalState.PdfFilePath)
        Try
            bwIndex = 0
            Do While bwIndex < bwCount And Not progressDlg.arret
                Select Case bwIndex
                    Case 0
                        cache.initCache(progressDlg.pBarSource, 0)
                    Case 1
                        cache.initCacheImg(progressDlg.pBarSource, 0)
                    Case 2
                        cache.initCacheThumbnail(progressDlg.pBarSource, 0)
                    Case 3
                        cache.initCachePdfImg(progressDlg.pBarSource, 0)
                    Case 4
                        cache.initCachePdfText(progressDlg.pBarSource, 0)
                End Select
                bwIndex += 1
                bw.ReportProgress(bwIndex)
            Loop
        Finally
            cache.dispose()
        End Try
    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        progressDlg.pBarSource.Value = e.ProgressPercentage
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        bwRunning = False
        progressDlg.Close()
        progressDlg.Dispose()
        progressDlg = Nothing
    End Sub

    ''' <summary>
    ''' Renames the selected document.
    ''' </summary>
    Private Sub Cms4Item1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim name As String
        If lvDoc.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim idTScanDoc As Integer = CInt(lvDoc.SelectedItems(0).Tag)
        Dim dlg As New DlgNameInput()
        dlg.NameTextBox.Text = dataDoc.getNameFile(idTScanDoc)
        dlg.ShowDialog(Me)
        name = dlg.NameTextBox.Text.Trim()
        dlg.Dispose()
        If name <> String.Empty Then
            dataDoc.setNameFile(idTScanDoc, name)
            updateData()
        End If
    End Sub

    ''' <summary>
    ''' A part of the screen, chosen with the mouse, becomes a page of the current side.
    ''' </summary>
    Private Sub Cms6Item1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim bImg As Byte() = Nothing
        Dim side As Integer = currentSide()
        Dim pick As New FPickImage(Application.OpenForms)
        pick.HideScreen = True
        pick.ShowDialog(Me)
        If IsNothing(pick.vBitmap) Then
            Exit Sub
        End If
        Dim imgDoc As New Projet2LibScan.ImgDoc(zoneFct(), zoneFinDemo())
        If imgDoc.getImgCapture(pick.vBitmap, paperSize(), bImg) Then
            addPage(bImg, side, GlobalState.ScanDocument.getNbScanPage(GlobalState.ProjectId, side, True) + 1)
            GlobalState.StartWorker()
        End If
        imgDoc.dispose()
        updateData()
    End Sub

    ''' <summary>
    ''' The image files copied to the clipboard become pages, as btnImg's files do.
    ''' </summary>
    Private Sub cms6Item5_Click(ByVal sender As Object, ByVal e As EventArgs)
        importImages(0)
    End Sub

    ''' <summary>
    ''' Removes the selected pages and leaves an empty page in the place of each.
    ''' </summary>
    Private Sub cms6Item6_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not viewProgresse Then
            Remove(True)
        End If
    End Sub

    ''' <summary>
    ''' The right button opens the documents' menu over the documents' controls, the pages' menu
    ''' elsewhere.
    ''' </summary>
    Private Sub ctrl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then
            Exit Sub
        End If
        Dim ctrl As Control = CType(sender, Control)
        If ctrl.Parent Is gpDoc Then
            cms4.Show(ctrl, e.Location)
        Else
            cms6.Show(ctrl, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Dragging the selected pages starts their move.
    ''' </summary>
    Private Sub dgr1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left And dgr1.SelectedToDrag And Not selectProgresse Then
            startMove()
        End If
    End Sub

    ''' <summary>
    ''' Where a move is in progress, the pages go before (upper half) or after (lower half) the
    ''' page under the marker, once the user confirms it.
    ''' </summary>
    Private Sub dgr1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim side As Integer
        If Not selectProgresse Then
            Exit Sub
        End If
        If dgr1.RowOver >= 0 And dgr1.CursorUpDown > 0 Then
            Dim dlg As New DlgMoveConfirm()
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                For side = 1 To 2
                    If (dgr1.SelectedRectoVerso And side) = side Then
                        GlobalState.ScanDocument.MovePages(dlg.replaceEmptyPages, movedPages(side - 1).Count, side, dgr1.CursorUpDown, GlobalState.ProjectId, dgr1.RowOver + 1, movedPages(side - 1))
                    End If
                Next
            End If
            dlg.Dispose()
        End If
        selectProgresse = False
        movedPages = Nothing
        dgr1.SelectedRectoVerso = 0
        dgr1.CursorInsertbyDef = False
        dgr1.endCursorInsert()
        updateData()
    End Sub

    ''' <summary>
    ''' Once the window shows: the grid draws the pages' thumbnails and lets them be dragged, and
    ''' the current page is shown.
    ''' </summary>
    Private Sub frmPageView_Loaded(ByVal sender As Object, ByVal e As EventArgs)
        dgr1.enableDrawPicture = True
        dgr1.DragDropAllowed = True
        ShowPage()
        If Not bwRunning Then
            bwRunning = True
            bwCount = 5
            progressDlg = New dlgInfoProgress()
            progressDlg.pBarSource.Maximum = bwCount
            progressDlg.Show(Me)
            bw.WorkerReportsProgress = True
            bw.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' A document dragged out of the list is dropped as its PDF file, named after it.
    ''' </summary>
    Private Sub lvDoc_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs)
        Dim item As ListViewItem = CType(e.Item, ListViewItem)
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), item.Text & DlgAnnotationParam.ReadResourceString(2051597242))
        Dim bPdf As Byte() = dataDoc.getPdfFile(CInt(item.Tag))
        If IsNothing(bPdf) Then
            Exit Sub
        End If
        ScanHelpers.WriteBytesToFile(bPdf, fileName)
        lvDoc.DoDragDrop(New DataObject(DataFormats.FileDrop, New String() {fileName}), DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Escape cancels the drag; a release where nothing takes the file drops nothing.
    ''' </summary>
    Private Sub lvDoc_QueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
        If e.EscapePressed Then
            e.Action = DragAction.Cancel
        ElseIf (e.KeyState And 1) = 0 And _ItemDropEffect = DragDropEffects.None Then
            e.Action = DragAction.Cancel
        End If
    End Sub

    ''' <summary>
    ''' The right button opens the documents' menu.
    ''' </summary>
    Private Sub lvDoc_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            cms4.Show(lvDoc, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Asks where to write the selected document, then writes its PDF there.
    ''' </summary>
    Private Sub ExportDocument()
        If lvDoc.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim dlgSave As New SaveFileDialog()
        dlgSave.FileName = lvDoc.SelectedItems(0).Text
        If dlgSave.ShowDialog(Me) = DialogResult.OK Then
            ExportPdfPage(dlgSave.FileName, CInt(lvDoc.SelectedItems(0).Tag))
        End If
        dlgSave.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the image editor on the page of the current grid cell, which holds the page's id.
    ''' On OK the edited page is stored (with its annotated image apart) and the view reloaded.
    ''' </summary>
    Private Sub OpenImageView()
        Dim idTScanPage As Integer
        Dim bImage() As Byte = Nothing

        ' An empty cell (a recto without its verso) or a page with no image opens nothing.
        If dgr1.CurrentCell Is Nothing OrElse IsDBNull(dgr1.CurrentCell.Value) Then
            Return
        End If
        idTScanPage = CInt(dgr1.CurrentCell.Value)
        dataImg.getScanPageImg(idTScanPage, bImage)
        If bImage Is Nothing Then
            Return
        End If

        Using oDlgImage As New DlgImage(bImage)
            If oDlgImage.ShowDialog(Me) = DialogResult.OK Then
                ScanHelpers.UpdateScanPageImage(idTScanPage, oDlgImage.bPageImg, oDlgImage.bAnnotImg)
                updateData()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Makes a searchable PDF/A of the selected document, its text recognised again page by page,
    ''' and adds it to the documents under the same name.
    ''' </summary>
    Private Sub ProcessDocument()
        If lvDoc.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim item As ListViewItem = lvDoc.SelectedItems(0)
        Dim dlg As New DlgWaitPdfOcr(dataDoc.getPdfFile(CInt(item.Tag)))
        dlg.ShowDialog(Me)
        If Not IsNothing(dlg.m_bFilePdfOcr) AndAlso dlg.m_bFilePdfOcr.Length > 0 Then
            dataDoc.insertScanDoc(GlobalState.ProjectId, item.Text, dlg.m_bFilePdfOcr)
            updateData()
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Removes the selected pages. With withEmptyPages each leaves an empty page in its place;
    ''' otherwise the pages after them move up.
    ''' </summary>
    Private Sub Remove(ByVal withEmptyPages As Boolean)
        Dim pages As ArrayList = getSelectedPages()
        If pages.Count = 0 Then
            Exit Sub
        End If
        If withEmptyPages Then
            GlobalState.ScanDocument.eraseScanPage(GlobalState.ProjectId, pages)
        Else
            GlobalState.ScanDocument.removeScanPage(GlobalState.ProjectId, pages)
            GlobalState.ScanDocument.orderIndView(GlobalState.ProjectId)
        End If
        updateData()
    End Sub

    ''' <summary>
    ''' Removes the documents of the list's items (the selected ones, or the one the viewer
    ''' removed): their files, then their pages.
    ''' </summary>
    Private Sub RemoveDocument(ByVal items As IEnumerable)
        Dim ids As New ArrayList
        For Each item As ListViewItem In items
            ids.Add(item.Tag)
        Next
        If ids.Count = 0 Then
            Exit Sub
        End If
        dataDoc.removeDocFile(GlobalState.ProjectId, String.Join(",", ids.ToArray()))
        For Each id As Object In ids
            GlobalState.ScanDocument.removeDocScanPage(CInt(id))
        Next
        updateData()
    End Sub

    ''' <summary>
    ''' Turns the selected pages by angle degrees and stores them again, thumbnails included.
    ''' </summary>
    Private Sub RotatePage(ByVal angle As Integer)
        Dim bImg As Byte() = Nothing
        Dim bRotated As Byte() = Nothing
        Dim imgDoc As New Projet2LibScan.ImgDoc(zoneFct(), zoneFinDemo())
        For Each page As Object In getSelectedPages()
            dataImg.getScanPageImg(CInt(page), bImg)
            If Not IsNothing(bImg) Then
                imgDoc.rotateImg(bImg, angle, 0, 0, bRotated)
                ScanHelpers.UpdateScanPageImage(CInt(page), bRotated, Nothing)
            End If
            bImg = Nothing
            bRotated = Nothing
        Next
        imgDoc.dispose()
        updateData()
    End Sub

    ''' <summary>
    ''' The angles to turn the selected pages by, under the button.
    ''' </summary>
    Private Sub RotatePages()
        cms2.Show(btnRotate, New Point(0, btnRotate.Height))
    End Sub

    ''' <summary>
    ''' Shows the page of the current cell fitted to PictureBox1; a place without a page shows
    ''' nothing.
    ''' </summary>
    Private Sub ShowPage()
        Dim bImg As Byte() = Nothing
        Dim page As Image = Nothing
        PictureBox1.Image = Nothing
        If IsNothing(dgr1.CurrentCell) OrElse IsDBNull(dgr1.CurrentCell.Value) OrElse CInt(dgr1.CurrentCell.Value) <= 0 Then
            Exit Sub
        End If
        currentIndex = dgr1.CurrentCell.RowIndex
        dataImg.getScanPageImg(CInt(dgr1.CurrentCell.Value), bImg)
        If ScanHelpers.TryResizeImage(bImg, PictureBox1.Width, PictureBox1.Height, page) Then
            PictureBox1.Image = page
        End If
    End Sub

    Private Sub ViewDocument()
        ' The selected document's PDF in the document viewer, sized as the page box, with the
        ' licence pair the scans read; the document's name with the PDF extension is the file
        ' name an export proposes.
        If lvDoc.SelectedItems.Count = 0 Then Exit Sub
        Dim item As ListViewItem = lvDoc.SelectedItems(0)
        Dim pdf() As Byte = dataDoc.getPdfFile(CInt(item.Tag))
        If pdf Is Nothing Then Exit Sub
        Using viewer As New CollectionHelper(0, zoneFct(), zoneFinDemo(), pdf, PictureBox1.Width, PictureBox1.Height, item.Text & DlgAnnotationParam.ReadResourceString(2051597242))
            viewer.ShowDialog(Me)
            ' Removed in the viewer: removed from the project as its own Supprimer does.
            If viewer.docRemoved Then
                RemoveDocument(New ListViewItem() {item})
            End If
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
        lvDoc.Items.Clear()
        If dataDoc.getScanDoc(GlobalState.ProjectId) Then
            For Each row As DataRow In dataDoc.DocTable.Rows
                lvDoc.Items.Add(CStr(row("nameDocAnote"))).Tag = row("id")
            Next
        End If
        GlobalState.CurrentThumbnail.getScanPageThumbnail(GlobalState.ProjectId)
        dataScan.getScanView(GlobalState.ProjectId)
        dgr1.DataSource = dataScan.Table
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

    ''' <summary>
    ''' Ids of the selected pages in page order (row, then recto before verso); a cell without a
    ''' page gives none. sides tells the columns they are in: 1 recto, 2 verso, 3 both. columns
    ''' keeps those of the side it names (1 or 2).
    ''' </summary>
    Private Function getSelectedPages(Optional ByRef sides As Integer = 0, Optional ByVal columns As Integer = 3) As ArrayList
        Dim cells As New SortedList
        sides = 0
        For Each cell As DataGridViewCell In dgr1.SelectedCells
            If (columns And (cell.ColumnIndex + 1)) <> 0 AndAlso Not IsDBNull(cell.Value) AndAlso CInt(cell.Value) > 0 Then
                cells.Add(cell.RowIndex * dgr1.ColumnCount + cell.ColumnIndex, cell.Value)
                sides = sides Or (cell.ColumnIndex + 1)
            End If
        Next
        Return New ArrayList(cells.Values)
    End Function

    ''' <summary>
    ''' Takes the selected pages for a move, each side's apart; the marker then follows their side.
    ''' </summary>
    Private Sub startMove()
        Dim sides As Integer
        selectProgresse = getSelectedPages(sides).Count > 0
        movedPages = New ArrayList() {getSelectedPages(, 1), getSelectedPages(, 2)}
        dgr1.SelectedRectoVerso = sides
    End Sub

    ''' <summary>
    ''' The side of the current cell (1 recto, 2 verso), where new pages go; recto when there is none.
    ''' </summary>
    Private Function currentSide() As Integer
        If IsNothing(dgr1.CurrentCell) Then
            Return 1
        End If
        Return dgr1.CurrentCell.ColumnIndex + 1
    End Function

    ''' <summary>
    ''' The two licence strings the library is made with, read as the scan helpers read them.
    ''' </summary>
    Friend Shared Function zoneFct() As String
        Return CStr(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987059889)))
    End Function

    Friend Shared Function zoneFinDemo() As String
        Return CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987059890), DlgAnnotationParam.ReadResourceString(2051597247)))
    End Function

    ''' <summary>
    ''' The paper size pages are made to, the setting PickFilesToList reads.
    ''' </summary>
    Private Function paperSize() As String
        Return CStr(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987059859)))
    End Function

    ''' <summary>
    ''' Stores a page image as a new page of the side at place pageNumber, with its JPEG and
    ''' thumbnail, as the scan does; gives the new page's id, or -1 when the image cannot be read.
    ''' </summary>
    Private Function addPage(ByVal bImg As Byte(), ByVal side As Integer, ByVal pageNumber As Integer) As Integer
        Dim imgDocId As Integer
        Dim bJpeg As Byte() = Nothing
        Dim bThumbnail As Byte() = Nothing
        If Not ScanHelpers.TryOpenImageDoc(zoneFct(), zoneFinDemo(), imgDocId, bImg, 591, 836, bJpeg) Then
            Return -1
        End If
        Dim thumbnailDoc As New Projet2LibScan.ThundernailDoc(zoneFct(), zoneFinDemo(), bImg)
        thumbnailDoc.getFirstThumbnail(bThumbnail)
        thumbnailDoc.dispose()
        Return GlobalState.ScanDocument.insertScanPage(GlobalState.ProjectId, -1, 0, pageNumber, 1, side, bImg, bJpeg, bThumbnail)
    End Function

    ''' <summary>
    ''' The PDF compression the OCR worker uses, from the same setting.
    ''' </summary>
    Private Function pdfCompress() As Integer
        Return ScanHelpers.CalculatePdfCompress(ViewHelpers.ConvertToInt(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596800)), 700, 668))
    End Function

    Friend Shared Sub AddActivatedHandler(ByVal target As Form, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.Activated, handler
    End Sub

    Friend Shared Function GetDialogColor(ByVal dialog As ColorDialog, ByVal key1 As Integer, ByVal key2 As Integer) As Color
        Return dialog.Color
    End Function
End Class
