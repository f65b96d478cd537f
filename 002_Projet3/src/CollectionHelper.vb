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
    Dim previousRowIdx As Integer = 1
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
                   ByVal fileBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByVal fileName As String)
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf CollectionHelper_Load), 346, 311)
        DataScanPage.AddHelpButtonClickHandler(Me, New CancelEventHandler(AddressOf CollectionHelper_HelpButtonClicked), 640, 651)
        DataGen.SubscribeFormEvent(Me, New EventHandler(AddressOf CollectionHelper_Shown), 549, 587)
        frmPageView.AttachEvent(Me, New EventHandler(AddressOf CollectionHelper_Activated), 333, 327)
        My.MyApplication.AddFormClosingHandler(Me, New FormClosingEventHandler(AddressOf CollectionHelper_FormClosing), 458, 431)
        DlgNameInput.UnsubscribeFormClosed(Me, New FormClosedEventHandler(AddressOf CollectionHelper_FormClosed), 605, 583)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        firstclick = False
        currentView = viewOption
        xFileBytes = fileBytes

        lb1 = ln1
        lb2 = ln2
        iWidth = ww
        iHeight = hh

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
    Private Sub btnRotSheet90_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item1.Click, cms6Item21.Click
        RotateSheets(90)
    End Sub
    Private Sub btnRotSheet180_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item2.Click, cms6Item22.Click
        RotateSheets(180)
    End Sub
    Private Sub btnRotSheet270_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item3.Click, cms6Item23.Click
        RotateSheets(270)
    End Sub


    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExport.Click
        exportPdf()
    End Sub

    Private Sub btnExportA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms4Item6.Click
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
        If ScanHelpers.Y(sFileName) Then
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

    Private Sub SetupPrinterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms4Item5.Click
        setupPrinter()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        DataScanPageThumbnail.CloseForm(Me, 964, 915)
    End Sub

    ''' <summary>
    ''' Only the last effect reported by the feedback event is kept; earlier values are overwritten.
    ''' </summary>
    Private Sub lv_ItemDrag(sender As Object, e As GiveFeedbackEventArgs)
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


    Private Sub btnConv_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnRotate_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnRotation_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnSearchNextMC_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnSearchNextText_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnSearchPrevMC_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnSearchPrevText_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnSetupPrint_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnZoom100_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnZoomBestFit_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnZoomMinus_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub btnZoomPlus_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub cbSearchMC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub cms4Item1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub CollectionHelper_Activated(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub CollectionHelper_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub CollectionHelper_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub CollectionHelper_Load(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub CollectionHelper_Shown(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dgr1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub dlgResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub lbDoc_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub lbDoc_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub lbDoc_QueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub oViewDoc_DisplayPage(ByVal NewPage As Integer, ByVal PageCount As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub tbSearchText_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub removeDocument()
        Throw New NotImplementedException()
    End Sub

    Private Sub removeSheets()
        Throw New NotImplementedException()
    End Sub

    Private Sub RotateSheets(ByVal angle As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub ScanViewerOpen(ByVal withHighlight As Boolean)
        Throw New NotImplementedException()
    End Sub

    Private Sub setupPrinter()
        Throw New NotImplementedException()
    End Sub

    Private Sub visuDocument()
        Throw New NotImplementedException()
    End Sub
End Class
