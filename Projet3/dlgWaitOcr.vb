' Shows how far text recognition has got on the pages whose ids are given, and closes when the
' wait ends. The constructor reads the remaining page count once to size the bar. Shown starts a
' BackgroundWorker whose DoWork loop polls GlobalState.ScanDocument.getNbPageToOcr, turns each
' fall in that count into a running count of finished pages, and reports it. ProgressChanged moves
' the bar on the UI thread, and RunWorkerCompleted sets EndOfOcr and closes. The two buttons only
' set flags that the loop reads at each pass. The shared helpers after DoWork are thin
' pass-throughs to framework and Aspose.Pdf members.
Imports Projet2LibScan.DataScan
Imports Projet2LibScan.JpegCodec
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Projet2LibScan.JpegStream

Imports Projet2LibScan
Imports Projet2LibScan.ImgDoc
Imports App.Views

Public Class DlgWaitOcr
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach DoWork, ProgressChanged and
    ''' RunWorkerCompleted to the worker created in the constructor.
    ''' </summary>
    Private WithEvents bw As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Set only by StopButton; it decides EndOfOcr when the worker completes.
    ''' </summary>
    Dim OcrCanceled As Boolean
    Dim idList As String
    ''' <summary>
    ''' Written by the two buttons on the UI thread and read by the worker loop at each pass.
    ''' </summary>
    Dim bExitOnCancel As Boolean
    ''' <summary>
    ''' Running number of pages finished since the loop started; it is sent to ReportProgress as a
    ''' count, not as a percentage.
    ''' </summary>
    Dim pageCounter As Integer
    ''' <summary>
    ''' Remaining page count taken in the constructor; it is the bar's Maximum and the starting
    ''' value of both loop counters.
    ''' </summary>
    Dim max As Integer
    Dim m_recDataRsx As DataRsx
    Public EndOfOcr As Boolean

    ''' <summary>
    ''' Waits for the pages of the id list (ids separated by commas) that still wait for text
    ''' recognition; the bar counts them as they are done.
    ''' </summary>
    Public Sub New(ByVal listIdTScanPage As String)
        InitializeComponent()
        idList = listIdTScanPage
        ' The bar's range is fixed here once, so pages queued later do not widen it.
        max = GlobalState.ScanDocument.getNbPageToOcr(idList)
        pbar1.Maximum = max
        bw = New System.ComponentModel.BackgroundWorker()
        ' Without this, ReportProgress in the loop would throw InvalidOperationException.
        bw.WorkerReportsProgress = True
    End Sub

    Private Sub DlgWaitOcr_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Starting here rather than in the constructor lets the dialog become visible before
        ' polling begins.
        bw.RunWorkerAsync()
    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        ' ProgressBar.Value throws when set above Maximum, so the count is capped; with Maximum
        ' 10, a count of 12 would show as 10.
        pbar1.Value = Math.Min(e.ProgressPercentage, pbar1.Maximum)
    End Sub

    ''' <summary>
    ''' The wait is over: the pages are done, the worker has ended or the user stopped waiting.
    ''' Only Stop leaves EndOfOcr False.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        EndOfOcr = Not OcrCanceled
        ' RunWorkerCompleted is raised on the UI thread, so closing the form from here is allowed.
        Me.Close()
    End Sub

    Private Sub btnNoWait_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNoWait.Click
        ' Stops the polling loop at its next check without setting OcrCanceled, so EndOfOcr still
        ' ends True; nothing here halts the recognition itself.
        bExitOnCancel = True
    End Sub

    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
        ' Sets both flags, so the loop stops at its next check and EndOfOcr ends False.
        OcrCanceled = True
        bExitOnCancel = True
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The loop ends once GlobalState._workerIdle is set, no pages
    ''' remain, or bExitOnCancel is set; if max is zero or less the body never runs.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        ' Reset on the worker thread before the first poll; the loop itself never reads it.
        GlobalState._pendingCount = 0
        Dim ocrPageCounter As Integer = max
        Dim previousCount As Integer = max

        ' All three conditions are read again at each pass, so a button click or a change of
        ' GlobalState._workerIdle is seen at the next poll.
        Do While (Not GlobalState._workerIdle And ocrPageCounter > 0 And Not bExitOnCancel)

            ocrPageCounter = GlobalState.ScanDocument.getNbPageToOcr(idList)
            If ocrPageCounter < previousCount Then
                ' Only a drop below the lowest count seen so far adds to pageCounter, because
                ' previousCount never moves up. With max 10, polls of 7, 7, 9 and 4 give
                ' pageCounter 3, 3, 3 and 6.
                pageCounter = pageCounter + previousCount - ocrPageCounter
                ReportOcrProgress(worker, pageCounter, 234, 223)
                previousCount = ocrPageCounter
            End If

            ProcessMessages(279, 365)
            DataScanView.Pause(1000, 897, 909)

        Loop

    End Sub

    ''' <summary>
    ''' Branches on key2 Xor key1: 122 runs Application.DoEvents, 121 clears Err, and anything else
    ''' does nothing. The loop's keys 279 and 365 give 122.
    ''' </summary>
    Friend Shared Sub ProcessMessages(ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 122
                Application.DoEvents()
            Case 121
                Err.Clear()
        End Select
    End Sub

    Friend Shared Sub SetRowValue(ByVal row As System.Data.DataRow, ByVal columnName As String, ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
        row(columnName) = value
    End Sub

    Friend Shared Sub UnbindCellClick(ByVal grid As System.Windows.Forms.DataGridView, ByVal handler As System.Windows.Forms.DataGridViewCellEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        RemoveHandler grid.CellClick, handler
    End Sub

    ''' <summary>
    ''' A key2 Xor key1 of 61 sets SelectionBackColor and 60 sets ForeColor; any other result leaves
    ''' the style as it is.
    ''' </summary>
    Friend Shared Sub SetForeColor(ByVal style As System.Windows.Forms.DataGridViewCellStyle, ByVal color As System.Drawing.Color, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 61
                style.SelectionBackColor = color
            Case 60
                style.ForeColor = color
        End Select
    End Sub

    Friend Shared Function GetLabelText(ByVal label As System.Windows.Forms.Label, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return label.Text
    End Function

    Friend Shared Function GetItemText(ByVal item As System.Windows.Forms.ListViewItem, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return item.Text
    End Function

    ''' <summary>
    ''' The value goes through unchanged, so DoWork's page count arrives in ProgressChanged as
    ''' ProgressPercentage.
    ''' </summary>
    Friend Shared Sub ReportOcrProgress(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal percentProgress As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        worker.ReportProgress(percentProgress)
    End Sub

    Friend Shared Sub SetSelectionMode(ByVal grid As System.Windows.Forms.DataGridView, ByVal mode As System.Windows.Forms.DataGridViewSelectionMode, ByVal key1 As Integer, ByVal key2 As Integer)
        grid.SelectionMode = mode
    End Sub

    Friend Shared Sub CaptureScreen(ByVal graphics As System.Drawing.Graphics, ByVal sourceX As Integer, ByVal sourceY As Integer, ByVal destinationX As Integer, ByVal destinationY As Integer, ByVal blockRegionSize As System.Drawing.Size, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Copies a block of blockRegionSize from the screen at sourceX, sourceY to destinationX,
        ' destinationY on graphics.
        graphics.CopyFromScreen(sourceX, sourceY, destinationX, destinationY, blockRegionSize)
    End Sub

    Friend Shared Sub SetGroupBoxStyle(ByVal box As System.Windows.Forms.GroupBox, ByVal style As System.Windows.Forms.FlatStyle, ByVal key1 As Integer, ByVal key2 As Integer)
        box.FlatStyle = style
    End Sub

    Friend Shared Function GetMdiChildren(ByVal form As System.Windows.Forms.Form, ByVal key1 As Integer, ByVal key2 As Integer) As System.Windows.Forms.Form()
        Return form.MdiChildren
    End Function

    Friend Shared Sub SetStampAlignment(ByVal stamp As Aspose.Pdf.Stamp, ByVal alignment As Aspose.Pdf.VerticalAlignment, ByVal key1 As Integer, ByVal key2 As Integer)
        stamp.VerticalAlignment = alignment
    End Sub

    Friend Shared Sub ApplyLocalizedResources(ByVal resources As System.ComponentModel.ComponentResourceManager, ByVal value As Object, ByVal objectName As String, ByVal culture As System.Globalization.CultureInfo, ByVal key1 As Integer, ByVal key2 As Integer)
        resources.ApplyResources(value, objectName, culture)
    End Sub

    Friend Shared Function GetRowValue(ByVal row As System.Data.DataRow, ByVal columnName As String, ByVal version As System.Data.DataRowVersion, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' Reading a version the row does not have, such as Original on a newly added row, throws
        ' VersionNotFoundException.
        Return row(columnName, version)
    End Function

End Class
