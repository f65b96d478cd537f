Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Resources
Imports App.Views

Partial Public Class CollectionHelper

    Dim sMsg As String
    Dim xFileBytes() As Byte
    Dim aTargetValues() As String
    Dim aSourceValues() As String
    Dim aRowIdx() As Integer
    Dim currentView As Integer
    Dim init As Boolean
    Dim shownPage As Integer = 1
    Dim bDlgQuestion As DlgQuestion
    Private thdDlgOpen As ThreadStart
    Private thDlgOpen As Thread
    Dim cancRst As Boolean
    ''' <summary>
    ''' The delegate is bound when the instance is created; invoking it returns getResult's boxed
    ''' Integer 5.
    ''' </summary>
    Public _majDgr1Handler As majDgr1Handler = AddressOf getResult
    Public Delegate Function majDgr1Handler() As Object
    Private lb1 As String
    Private lb2 As String
    Private oDataRsx As DataRsx
    Dim iWidth As Integer
    Dim iHeight As Integer
    Dim currentFileName As String
    Dim tDebut As DateTime
    Dim tScale As Double = 400
    Dim bEncours As Boolean
    Dim bindingSourceDgr2 As New BindingSource
    Dim thumbWidth As Integer
    Dim newFileName As String
    Dim pdfStream() As Byte = Nothing
    ''' <summary>
    ''' Set once the user removed the document here; the page view then removes it.
    ''' </summary>
    Friend docRemoved As Boolean
    Dim sDefaultFileName As String = Nothing
    Private WithEvents bw As BackgroundWorker

    Dim oDlgInfoProgress As dlgInfoProgress
    Dim bBmpConverted As Boolean
    Dim sortIndex As Integer
    Dim sortDataType As Integer

    Dim dragDropEffects As DragDropEffects
    Dim doSelDragged As Boolean
    Dim prevIdxList() As String
    Dim doDrag As Boolean
    Dim dragging As Boolean
    Dim bStartDragDrop As Boolean

    Dim firstclick As Boolean

    ''' <summary>
    ''' Form-level events are subscribed before InitializeComponent, but control handlers are added
    ''' only after it, because the controls are created there and AddHandler on a Nothing control
    ''' would throw.
    ''' </summary>
    Public Sub New(ByVal viewOption As Integer, ByVal ln1 As String, ByVal ln2 As String,
                   ByVal fileBytes() As Byte, ByVal viewWidth As Integer, ByVal viewHeight As Integer, ByVal fileName As String)
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf CollectionHelper_Load), 346, 311)
        DataScanPage.AddHelpButtonClickHandler(Me, New CancelEventHandler(AddressOf CollectionHelper_HelpButtonClicked), 640, 651)
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf CollectionHelper_Shown), 549, 587)
        frmPageView.AddActivatedHandler(Me, New EventHandler(AddressOf CollectionHelper_Activated), 333, 327)
        My.MyApplication.AddFormClosingHandler(Me, New FormClosingEventHandler(AddressOf CollectionHelper_FormClosing), 458, 431)
        DlgNameInput.SubscribeFormClosed(Me, New FormClosedEventHandler(AddressOf CollectionHelper_FormClosed), 605, 583)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        firstclick = False
        currentView = viewOption
        xFileBytes = fileBytes

        lb1 = ln1
        lb2 = ln2
        iWidth = viewWidth
        iHeight = viewHeight

        thumbWidth = 145
        currentFileName = fileName

        Call ScanViewerOpen(False)

        AddHandler btnLast.Click, AddressOf btnLast_Click
        AddHandler btnUp.Click, AddressOf btnUp_Click
        AddHandler BtnDown.Click, AddressOf btnDown_Click
        AddHandler BtnFirst.Click, AddressOf btnFirst_Click
        AddHandler BtnZoomPlus.Click, AddressOf btnZoomPlus_Click
        AddHandler BtnZoomMinus.Click, AddressOf btnZoomMinus_Click
        AddHandler BtnZoomBestFit.Click, AddressOf btnZoomBestFit_Click
        AddHandler BtnZoom100.Click, AddressOf btnZoom100_Click
        AddHandler BtnSearchNextMc.Click, AddressOf btnSearchNextMC_Click
        AddHandler cbSearchMC.SelectedIndexChanged, AddressOf cbSearchMC_SelectedIndexChanged
        AddHandler BtnSearchPrevMc.Click, AddressOf btnSearchPrevMC_Click
        AddHandler tbSearchText.KeyDown, AddressOf tbSearchText_KeyDown
        AddHandler BtnSearchPrevText.Click, AddressOf btnSearchPrevText_Click
        AddHandler BtnSearchNextText.Click, AddressOf btnSearchNextText_Click
        AddHandler BtnRotate.Click, AddressOf btnRotate_Click
        AddHandler BtnSetupPrint.Click, AddressOf btnSetupPrint_Click
        AddHandler dgr1.MouseUp, AddressOf dgr1_MouseUp
        AddHandler dgr1.SelectionChanged, AddressOf dgr1_SelectionChanged
        AddHandler dgr1.MouseWheel, AddressOf dgr1_MouseWheel
        AddHandler dgr1.MouseHover, AddressOf dgr1_MouseHover
        AddHandler dgr1.CellPainting, AddressOf dgr1_CellPainting
        AddHandler dgr1.CellClick, AddressOf dgr1_CellClick
        AddHandler BtnConv.Click, AddressOf btnConv_Click
        AddHandler BtnRotation.Click, AddressOf btnRotation_Click
        AddHandler lbDoc.QueryContinueDrag, AddressOf lbDoc_QueryContinueDrag
        AddHandler lbDoc.MouseMove, AddressOf lbDoc_MouseMove
        AddHandler lbDoc.MouseUp, AddressOf lbDoc_MouseUp
        ' oViewDoc must already exist by this point, since AddHandler on a Nothing instance throws
        ' a NullReferenceException.
        AddHandler oViewDoc.DisplayPage, AddressOf oViewDoc_DisplayPage
        ' bw is declared without New, so DoWork can be wired here only if it has already been
        ' assigned; the guard avoids adding a handler to Nothing.
        If bw IsNot Nothing Then
            AddHandler bw.DoWork, AddressOf bw_DoWork
        End If
        AddHandler cms4Item1.Click, AddressOf cms4Item1_Click
    End Sub

    Private Sub CollectionHelper_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs)
        MenuCommands.ShowContextHelp(Me, ScanHelpers.DecryptLookupString(987059916))
    End Sub

    Private Function getResult() As Object
        Return 5
    End Function

    Private Sub AttachResizeHandler()
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf dlgResizeEnd), 928, 975)
    End Sub

    ''' <summary>
    ''' The button and the cms6Item1 menu entry go through the same removal routine.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRemove.Click
        removeSheets()
    End Sub

    Private Sub cms6Item1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms6Item1.Click
        removeSheets()
    End Sub

    ''' <summary>
    ''' The sheet and document context menus share these handlers, so the same entry rotates by the
    ''' same angle from either menu.
    ''' </summary>
    Private Sub cms2Item1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item1.Click, cms6Item21.Click
        RotateSheets(90)
    End Sub
    Private Sub cms2Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item2.Click, cms6Item22.Click
        RotateSheets(180)
    End Sub
    Private Sub cms2Item3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item3.Click, cms6Item23.Click
        RotateSheets(270)
    End Sub


    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExport.Click
        exportPdf()
    End Sub

    Private Sub cms4Item6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item6.Click
        exportPdf()
    End Sub

    Private Sub exportPdf()
        Dim sFileName As String = Nothing
        Dim bOk As Boolean
        Dim sExt As String
        Dim dlgSave As SaveFileDialog
        Dim dlgQ As DlgQuestion

        ' When this check on pdfStream is true, the save dialog is never shown.
        If FPickImage.IsNothingValue(pdfStream, 899, 946) Then
            Exit Sub
        End If

        dlgSave = New SaveFileDialog()
        dlgSave.AddExtension = False
        Form1.SetFileDialogOptions(dlgSave, True, 471, 426)
        dlgSave.CheckFileExists = False
        dlgSave.CheckPathExists = True
        Form1.SetFileDialogOptions(dlgSave, True, 758, 648)
        DlgMoveConfirm.SetFilterIndex(dlgSave, 1, 886, 831)
        ScanHelpers.SetDialogProperty(dlgSave, Global.My.MyApplication.ConvertToString(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987059914), DlgAnnotationParam.ReadResourceString(2051597243)), 775, 851), 600, 638)
        ' sDefaultFileName starts as Nothing, so no name is proposed unless it has been set
        ' elsewhere in the class.
        ScanHelpers.SetDialogProperty(dlgSave, sDefaultFileName, 113, 86)
        sExt = DlgAnnotationParam.ReadResourceString(2051597242)
        ScanHelpers.SetDialogProperty(dlgSave, DataGen.ConcatFour(ScanHelpers.DecryptLookupString(987059915), sExt, ScanHelpers.DecryptLookupString(987059892), sExt, 161, 205), 433, 409)
        ScanHelpers.SetDialogProperty(dlgSave, sExt, 851, 890)
        ' A cancelled dialog leaves before anything is written and before the folder setting is
        ' updated.
        If dlgInfoProgress.ShowDialogForm(dlgSave, 467, 437) <> DialogResult.OK Then
            Exit Sub
        End If

        sFileName = DlgParamPdf.GetDialogFileName(dlgSave, 774, 805)
        ' The folder is stored as soon as the dialog returns OK, so it is remembered even when the
        ' file is not written afterwards.
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597245), ScanHelpers.DecryptLookupString(987059894), Path.GetDirectoryName(dlgSave.FileName))

        ' The PDF is written only on the branch where the check on sFileName succeeds. The other
        ' branch shows a message and writes nothing.
        bOk = True
        If ScanHelpers.IsFileWritable(sFileName) Then
            Try
                ' Any exception from Kill, including one for a missing file, is swallowed, so the
                ' write below is still attempted.
                Kill(sFileName)
            Catch ex As Exception
            End Try
        Else
            bOk = False
            dlgQ = New DlgQuestion(oDataRsx.GetDataRsx(ScanHelpers.DecryptLookupString(987059895)), oDataRsx.GetDataRsx(ScanHelpers.DecryptLookupString(987059888)), False)
            dlgQ.ShowDialog()
        End If

        If bOk Then
            ScanHelpers.WriteBytesToFile(pdfStream, sFileName)
        End If
    End Sub

    Private Sub btnVisu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnVisu.Click, lbDoc.DoubleClick
        visuDocument()
    End Sub

    Private Sub cms4Item3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item3.Click
        visuDocument()
    End Sub

    Private Sub btnDocRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDocRemove.Click
        removeDocument()
    End Sub

    Private Sub cms4Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item2.Click
        removeDocument()
    End Sub

    Private Sub cms4Item5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms4Item5.Click
        setupPrinter()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        DataScanPageThumbnail.CloseForm(Me, 964, 915)
    End Sub

    ''' <summary>
    ''' Only the last effect reported by the feedback event is kept; earlier values are overwritten.
    ''' </summary>
    Private Sub DragGiveFeedback(sender As Object, e As GiveFeedbackEventArgs)
        dragDropEffects = e.Effect
    End Sub

    ''' <summary>
    ''' In this and the other pass-through helpers below, key1 and key2 are not read, and the call
    ''' goes straight to the wrapped member.
    ''' </summary>
    Friend Shared Function GetThreadException(ByVal args As ThreadExceptionEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Exception
        Return args.Exception
    End Function

    Friend Shared Function GetCellBounds(ByVal args As DataGridViewCellPaintingEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Rectangle
        Return args.CellBounds
    End Function

    Friend Shared Function GetCellStyle(ByVal args As DataGridViewCellPaintingEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewCellStyle
        Return args.CellStyle
    End Function

    Friend Shared Function HasKey(ByVal table As Hashtable, ByVal item As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return table.ContainsKey(item)
    End Function

    Friend Shared Function GetCount(ByVal list As ArrayList, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return list.Count
    End Function

    Friend Shared Sub SetText(ByVal box As TextBox, ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer)
        box.Text = value
    End Sub

    Friend Shared Function ApplyMathOp(ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        ' The branch is chosen by key2 Xor key1, for example 100 Xor 16 = 116, which rounds. Any
        ' other result returns 0 rather than the input value.
        Select Case key2 Xor key1
            Case 116
                Return Math.Round(value)
            Case 117
                Return Math.Cos(value)
        End Select
        Return 0
    End Function

    Friend Shared Sub ConfigureFileDialog(ByVal dialog As FileDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The setting is picked by key2 Xor key1. If the result matches no case, the dialog is
        ' left unchanged.
        Select Case key2 Xor key1
            Case 127
                dialog.CheckFileExists = value
            Case 128
                dialog.CheckPathExists = value
            Case 126
                dialog.AddExtension = value
        End Select
    End Sub

    Friend Shared Function RunSearch(ByVal doc As Projet2LibScan.ViewDoc, ByVal entireWord As Boolean, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' key2 Xor key1 selects the search: 46 searches forward, 47 searches backward, and 48
        ' restarts. Any other value returns False without calling doc.
        Select Case key2 Xor key1
            Case 46
                Return doc.nextSearchText(entireWord, text)
            Case 47
                Return doc.previousSearchText(entireWord, text)
            Case 48
                Return doc.reStartSearchText(entireWord, text)
        End Select
        Return False
    End Function

    Friend Shared Sub RemoveCheckedHandler(ByVal button As RadioButton, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        RemoveHandler button.CheckedChanged, handler
    End Sub

    Friend Shared Function GetLocation(ByVal args As MouseEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Point
        Return args.Location
    End Function

    Friend Shared Function GetMdiParent(ByVal frm As Form, ByVal key1 As Integer, ByVal key2 As Integer) As Form
        Return frm.MdiParent
    End Function

    Friend Shared Function GetResourceObject(ByVal manager As ResourceManager, ByVal name As String, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return manager.GetObject(name)
    End Function

    Friend Shared Sub DisposeStream(ByVal stream As Stream, ByVal key1 As Integer, ByVal key2 As Integer)
        stream.Dispose()
    End Sub

    Friend Shared Sub SetZoom(ByVal stamp As Aspose.Pdf.Stamp, ByVal zoom As Double, ByVal key1 As Integer, ByVal key2 As Integer)
        stamp.Zoom = zoom
    End Sub

    Friend Shared Sub SetScanCompress(ByVal doc As Projet2LibScan.ScanViewDoc, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        doc.SetScanPdfCompress(value)
    End Sub


    ''' <summary>
    ''' Converts the images of the PDF the window holds, once, with ImgDoc.reducePdf at the SDK's
    ''' own JPEG quality; the viewer then shows the converted PDF, which an export writes.
    ''' </summary>
    Private Sub btnConv_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim bPdf() As Byte = Nothing
        If bBmpConverted OrElse bEncours OrElse FPickImage.IsNothingValue(pdfStream, 731, 690) Then
            Exit Sub
        End If
        Dim oImgDoc As New Projet2LibScan.ImgDoc(lb1, lb2)
        If oImgDoc.reducePdf(1, 0, 0, pdfStream, bPdf) Then
            pdfStream = bPdf
            bBmpConverted = True
            visuDocument()
        End If
        oImgDoc.dispose()
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.getNextPage()
    End Sub

    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.getFirstPage()
    End Sub

    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.getLastPage()
    End Sub

    ''' <summary>
    ''' Turns the page on the screen only; the PDF stays as it is.
    ''' </summary>
    Private Sub btnRotate_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.rotate90()
    End Sub

    ''' <summary>
    ''' Offers the angles (cms2) by which the selected sheets are turned.
    ''' </summary>
    Private Sub btnRotation_Click(ByVal sender As Object, ByVal e As EventArgs)
        cms2.Show(BtnRotation, 0, BtnRotation.Height)
    End Sub

    Private Sub btnSearchNextMC_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.nextSearchMC()
    End Sub

    Private Sub btnSearchNextText_Click(ByVal sender As Object, ByVal e As EventArgs)
        RunSearch(oViewDoc, chkEntireW.Checked, tbSearchText.Text, 332, 354)
    End Sub

    Private Sub btnSearchPrevMC_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.previousSearchMC()
    End Sub

    Private Sub btnSearchPrevText_Click(ByVal sender As Object, ByVal e As EventArgs)
        RunSearch(oViewDoc, chkEntireW.Checked, tbSearchText.Text, 479, 496)
    End Sub

    Private Sub btnSetupPrint_Click(ByVal sender As Object, ByVal e As EventArgs)
        setupPrinter()
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.getPreviousPage()
    End Sub

    Private Sub btnZoom100_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.zoom100p100()
    End Sub

    Private Sub btnZoomBestFit_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.zoomBestFit()
    End Sub

    Private Sub btnZoomMinus_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.zoomOUT()
    End Sub

    Private Sub btnZoomPlus_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.zoomIn(BtnZoomPlus)
    End Sub

    ''' <summary>
    ''' Makes the thumbnails of the first e.Argument sheets. The viewer belongs to the window's
    ''' thread, so each one is made there, one at a time: the window answers between them, and a
    ''' window that is closing stops the work. Once they are all there, the sheets can be edited.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        For indPage As Integer = 1 To CInt(e.Argument)
            Dim page As Integer = indPage
            If worker.CancellationPending Then
                Exit For
            End If
            Me.Invoke(New MethodInvoker(Sub()
                                            If Not worker.CancellationPending Then
                                                oViewDoc.initOneThumbNails(ImageList1, page)
                                                dgr1.Invalidate()
                                            End If
                                        End Sub))
        Next
        Me.Invoke(New MethodInvoker(Sub()
                                        bEncours = False
                                        lbWait.Visible = False
                                    End Sub))
    End Sub

    ''' <summary>
    ''' Searches the keyword chosen among the results ViewDoc holds, and shows the first one.
    ''' </summary>
    Private Sub cbSearchMC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.initSearchMC(cbSearchMC.Text)
    End Sub

    ''' <summary>
    ''' Prints the document straight away; setupPrinter asks first.
    ''' </summary>
    Private Sub cms4Item1_Click(ByVal sender As Object, ByVal e As EventArgs)
        oViewDoc.printWithoutSetup()
    End Sub

    ''' <summary>
    ''' The search box takes the keyboard, so that a word typed is searched with Enter.
    ''' </summary>
    Private Sub CollectionHelper_Activated(ByVal sender As Object, ByVal e As EventArgs)
        tbSearchText.Focus()
    End Sub

    ''' <summary>
    ''' Releases the viewer, the thumbnails and the temporary copies of the PDF.
    ''' </summary>
    Private Sub CollectionHelper_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        oViewDoc.Dispose()
        ImageList1.Images.Clear()
        File.Delete(newFileName)
        If Directory.Exists(Path.ChangeExtension(newFileName, Nothing)) Then
            Directory.Delete(Path.ChangeExtension(newFileName, Nothing), True)
        End If
    End Sub

    ''' <summary>
    ''' The thumbnails still to come are not made.
    ''' </summary>
    Private Sub CollectionHelper_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If bw.IsBusy Then
            bw.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' The window's texts, the document's name (also the name an export proposes) and the viewer
    ''' fitted beside the thumbnails, which it follows when the window is resized.
    ''' </summary>
    Private Sub CollectionHelper_Load(ByVal sender As Object, ByVal e As EventArgs)
        oDataRsx = New DataRsx(GetType(CollectionHelper).Namespace, Me.Name, GetType(CollectionHelper).Assembly, Globalization.CultureInfo.CurrentUICulture)
        sDefaultFileName = currentFileName
        lbDoc.Text = currentFileName
        dgr1.Columns(0).Width = thumbWidth
        AttachResizeHandler()
        dlgResizeEnd(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' One row per sheet and the first sheet shown; the thumbnails are then made in the
    ''' background, and lbWait shows until they are all there.
    ''' </summary>
    Private Sub CollectionHelper_Shown(ByVal sender As Object, ByVal e As EventArgs)
        ImageList1.Images.Clear()
        For indPage As Integer = 1 To oViewDoc.getPageCount()
            ImageList1.Images.Add(New Bitmap(ImageList1.ImageSize.Width, ImageList1.ImageSize.Height))
        Next
        dgr1.RowCount = ImageList1.Images.Count
        oViewDoc.getFirstPage()
        bEncours = True
        lbWait.Visible = True
        bw.RunWorkerAsync(ImageList1.Images.Count)
    End Sub

    ''' <summary>
    ''' A click on a thumbnail shows its sheet.
    ''' </summary>
    Private Sub dgr1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 Then
            oViewDoc.getPage(e.RowIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Each row shows its sheet's thumbnail on the row's background (the selection colour when it
    ''' is selected), with the sheet's number in its corner.
    ''' </summary>
    Private Sub dgr1_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex < 0 OrElse e.RowIndex >= ImageList1.Images.Count Then
            Exit Sub
        End If
        Dim bounds As Rectangle = GetCellBounds(e, 612, 640)
        Dim style As DataGridViewCellStyle = GetCellStyle(e, 377, 319)
        Dim selected As Boolean = dgr1.Rows(e.RowIndex).Selected
        Using back As New SolidBrush(If(selected, style.SelectionBackColor, style.BackColor))
            e.Graphics.FillRectangle(back, bounds)
        End Using
        Using thumbnail As Image = ImageList1.Images(e.RowIndex)
            e.Graphics.DrawImage(thumbnail, bounds.X + (bounds.Width - thumbnail.Width) \ 2, bounds.Y + (bounds.Height - thumbnail.Height) \ 2, thumbnail.Width, thumbnail.Height)
        End Using
        TextRenderer.DrawText(e.Graphics, CStr(e.RowIndex + 1), style.Font, bounds.Location, If(selected, style.SelectionForeColor, style.ForeColor))
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The grid takes the focus when the mouse rests on it, so that the wheel reaches it.
    ''' </summary>
    Private Sub dgr1_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        dgr1.Focus()
    End Sub

    ''' <summary>
    ''' A right click opens the sheets' menu (cms6); the sheet under the mouse is selected first,
    ''' unless it already is.
    ''' </summary>
    Private Sub dgr1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim location As Point = GetLocation(e, 512, 548)
            Dim rowIdx As Integer = dgr1.HitTest(location.X, location.Y).RowIndex
            If rowIdx >= 0 AndAlso Not dgr1.Rows(rowIdx).Selected Then
                dgr1.CurrentCell = dgr1.Rows(rowIdx).Cells(0)
            End If
            cms6.Show(dgr1, location)
        End If
    End Sub

    ''' <summary>
    ''' The wheel turns the sheets: towards the user the next one, away from the user the
    ''' previous one.
    ''' </summary>
    Private Sub dgr1_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Delta < 0 Then
            oViewDoc.getNextPage()
        ElseIf e.Delta > 0 Then
            oViewDoc.getPreviousPage()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the selected sheets (row indexes, in order): what removeSheets and RotateSheets act
    ''' on.
    ''' </summary>
    Private Sub dgr1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        aRowIdx = dgr1.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Index).OrderBy(Function(rowIdx) rowIdx).ToArray()
    End Sub

    ''' <summary>
    ''' The viewer fills the window right of the thumbnails, and ViewDoc fits its page to it.
    ''' </summary>
    Private Sub dlgResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        iWidth = Me.ClientSize.Width - oViewDoc.Left - 12
        iHeight = Me.ClientSize.Height - oViewDoc.Top - 12
        oViewDoc.Size = New Size(iWidth, iHeight)
        oViewDoc.setNewSize()
    End Sub

    ''' <summary>
    ''' Dragging the document's name out of the window drops the PDF the window holds, as a file
    ''' named after the document.
    ''' </summary>
    Private Sub lbDoc_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left AndAlso Not dragging AndAlso Not FPickImage.IsNothingValue(pdfStream, 266, 301) Then
            dragging = True
            Dim dragFile As String = Path.Combine(Path.ChangeExtension(newFileName, Nothing), currentFileName)
            Directory.CreateDirectory(Path.GetDirectoryName(dragFile))
            ScanHelpers.WriteBytesToFile(pdfStream, dragFile)
            lbDoc.DoDragDrop(New DataObject(DataFormats.FileDrop, New String() {dragFile}), DragDropEffects.Copy)
            dragging = False
        End If
    End Sub

    ''' <summary>
    ''' A right click opens the document's menu (cms4).
    ''' </summary>
    Private Sub lbDoc_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            cms4.Show(lbDoc, GetLocation(e, 287, 331))
        End If
    End Sub

    ''' <summary>
    ''' Escape gives the drag up.
    ''' </summary>
    Private Sub lbDoc_QueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
        If e.EscapePressed Then
            e.Action = DragAction.Cancel
        End If
    End Sub

    ''' <summary>
    ''' The page number, and the sheet shown made the current thumbnail unless it is already
    ''' among those selected.
    ''' </summary>
    Private Sub oViewDoc_DisplayPage(ByVal NewPage As Integer, ByVal PageCount As Integer)
        shownPage = NewPage
        lbNumPage.Text = NewPage & " / " & PageCount
        If NewPage >= 1 AndAlso NewPage <= dgr1.RowCount AndAlso Not dgr1.Rows(NewPage - 1).Selected Then
            dgr1.CurrentCell = dgr1.Rows(NewPage - 1).Cells(0)
        End If
    End Sub

    ''' <summary>
    ''' Enter searches the text from the first page.
    ''' </summary>
    Private Sub tbSearchText_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RunSearch(oViewDoc, chkEntireW.Checked, tbSearchText.Text, 484, 468)
        End If
    End Sub

    ''' <summary>
    ''' Takes the document out of the window: the viewer and the thumbnails are emptied and no PDF
    ''' is held any more, so that an export has nothing to write. Once the window is closed, the
    ''' page view removes it from the project's documents (frmPageView.ViewDocument).
    ''' </summary>
    Private Sub removeDocument()
        docRemoved = True
        oViewDoc.resetShowDoc()
        ImageList1.Images.Clear()
        dgr1.RowCount = 0
        pdfStream = Nothing
        lbDoc.Text = ""
        lbNumPage.Text = ""
    End Sub

    ''' <summary>
    ''' Removes the selected sheets from the PDF with their thumbnails; the viewer then holds the
    ''' PDF without them, which an export writes.
    ''' </summary>
    Private Sub removeSheets()
        Dim alPages As ArrayList = selectedSheets()
        If alPages Is Nothing Then
            Exit Sub
        End If
        oViewDoc.remove(ImageList1, alPages)
        oViewDoc.getUpdatedPdf(pdfStream)
        dgr1.RowCount = ImageList1.Images.Count
        oViewDoc.getPage(shownPage)
    End Sub

    ''' <summary>
    ''' Turns the selected sheets of the PDF by angle (90, 180 or 270), with their thumbnails; the
    ''' viewer then holds the turned PDF, which an export writes.
    ''' </summary>
    Private Sub RotateSheets(ByVal angle As Integer)
        Dim alPages As ArrayList = selectedSheets()
        If alPages Is Nothing Then
            Exit Sub
        End If
        oViewDoc.rotate(ImageList1, angle, alPages)
        oViewDoc.getUpdatedPdf(pdfStream)
        dgr1.Invalidate()
    End Sub

    ''' <summary>
    ''' The numbers (from 1) of the selected sheets; Nothing while the thumbnails are being made or
    ''' when no sheet is selected.
    ''' </summary>
    Private Function selectedSheets() As ArrayList
        If bEncours OrElse aRowIdx Is Nothing Then
            Return Nothing
        End If
        Dim alPages As New ArrayList
        For Each rowIdx As Integer In aRowIdx
            alPages.Add(rowIdx + 1)
        Next
        Return alPages
    End Function

    ''' <summary>
    ''' Shows the PDF in a new viewer beside the thumbnails, with a new worker for its thumbnails.
    ''' ViewDoc opens it from a temporary file, the one way it lets sheets be turned and removed;
    ''' that PDF is what the window holds.
    ''' No keyword lists are ever given to this window (aTargetValues, aSourceValues), so the
    ''' viewer is never the highlighting one, whatever withHighlight says.
    ''' </summary>
    Private Sub ScanViewerOpen(ByVal withHighlight As Boolean)
        If newFileName Is Nothing Then
            newFileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
        End If
        ScanHelpers.WriteBytesToFile(xFileBytes, newFileName)
        oViewDoc = New Projet2LibScan.ViewDoc(lb1, lb2, iWidth, iHeight, newFileName)
        oViewDoc.Location = New Point(dgr1.Right + 8, dgr1.Top)
        Me.Controls.Add(oViewDoc)
        pdfStream = xFileBytes
        bw = New BackgroundWorker()
        bw.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Prints the document after the print dialog, where the printer and the pages are chosen.
    ''' </summary>
    Private Sub setupPrinter()
        oViewDoc.printWithSetup()
    End Sub

    ''' <summary>
    ''' Shows the PDF the window holds again, in a new viewer with its thumbnails, from its first
    ''' sheet: after a conversion, or to see the document as it now stands.
    ''' </summary>
    Private Sub visuDocument()
        If bEncours OrElse FPickImage.IsNothingValue(pdfStream, 402, 377) Then
            Exit Sub
        End If
        Me.Controls.Remove(oViewDoc)
        oViewDoc.Dispose()
        xFileBytes = pdfStream
        ScanViewerOpen(False)
        AddHandler oViewDoc.DisplayPage, AddressOf oViewDoc_DisplayPage
        AddHandler bw.DoWork, AddressOf bw_DoWork
        dlgResizeEnd(Me, EventArgs.Empty)
        CollectionHelper_Shown(Me, EventArgs.Empty)
    End Sub
End Class
