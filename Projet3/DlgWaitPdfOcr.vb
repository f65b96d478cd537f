' Passes the PDF bytes given to the constructor to ImgDoc.getPdfaFromPdf while the dialog is up,
' then closes the dialog and frees the working ImgDoc. The constructor only stores the input and
' hooks FormClosing. The Shown handler builds the ImgDoc, hands it the bytes, two setting strings,
' the label, the progress bar and the stop button, then drops the input and calls CloseForm.
' FormClosing disposes the ImgDoc and clears the references. The remaining shared members are thin
' pass-throughs to framework and Aspose.Pdf members.
Imports Projet2LibScan.DataScan
Imports Projet2LibScan.ImgDoc
Imports Projet2LibScan.JpegCodec
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports Projet2LibScan.JpegStream
Imports Projet2LibScan.UtileImage
Imports pelvaVexLib
Imports pelvaVexLibUtil

Partial Public Class DlgWaitPdfOcr
    ''' <summary>
    ''' Created in the Shown handler and released in FormClosing, so it is Nothing before the dialog
    ''' is shown and again after closing.
    ''' </summary>
    Private m_imgDoc_Cur As Projet2LibScan.ImgDoc
    ''' <summary>
    ''' Public buffer read by code outside this class; in the shown code it is only passed as the
    ''' last argument of getPdfaFromPdf.
    ''' </summary>
    Public m_bFilePdfOcr() As Byte
    ''' <summary>
    ''' Holds the input only from the constructor until getPdfaFromPdf returns in the Shown handler.
    ''' </summary>
    Private m_bPdf() As Byte
    Dim m_recDataRsx As DataRsx

    ''' <summary>
    ''' Makes a searchable PDF/A of bPdf once the dialog shows; the result is in m_bFilePdfOcr.
    ''' </summary>
    Public Sub New(ByVal bPdf() As Byte)
        InitializeComponent()
        m_bPdf = bPdf
        ' FormClosing is wired by hand here, so removing this line would leave the ImgDoc built in
        ' Shown undisposed.
        AddHandler Me.FormClosing, AddressOf DlgWaitPdfOcr_FormClosing
    End Sub

    ''' <summary>
    ''' The text of each page is recognised with the OCR worker's dictionary; the bar follows the
    ''' pages and btnStopOcr stops. The dialog closes when the document is done.
    ''' </summary>
    Private Sub DlgWaitPdfOcr_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        m_imgDoc_Cur = New Projet2LibScan.ImgDoc(frmPageView.zoneFct(), frmPageView.zoneFinDemo())
        ' The call is made directly in the Shown handler, so the lines after it, including the
        ' close, run only once it returns. Both string arguments are ReadSetting results passed
        ' through ConvertToString. The App_Ocr_PdfTempo setting goes through CInt, which throws if
        ' it is not numeric or falls outside the Integer range.
        m_imgDoc_Cur.getPdfaFromPdf(m_bPdf, _
            Global.My.MyApplication.ConvertToString(App.Views.GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), App.Views.ScanHelpers.DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596875)), 55, 99), _
            Global.My.MyApplication.ConvertToString(App.Views.GlobalState.ReadSetting(App.Views.ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), App.Views.ScanHelpers.DecryptLookupString(987060023)), 451, 407), _
            lbOut, pbar1, btnStopOcr, lbOut.Text, CInt(Global.My.MySettings.Default.App_Ocr_PdfTempo), m_bFilePdfOcr)
        ' Drops the dialog's reference to the input bytes as soon as they have been handed over.
        m_bPdf = Nothing
        Projet3.DataScanPageThumbnail.CloseForm(Me, 587, 540)
    End Sub

    Private Sub DlgWaitPdfOcr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DlgWaitPdfOcr_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Runs on every close, so this is the one place where the ImgDoc from Shown is released;
        ' both fields are cleared after it.
        DataGen.DisposeDocument(m_imgDoc_Cur, 629, 607)
        m_imgDoc_Cur = Nothing
        m_recDataRsx = Nothing
    End Sub

    Private Sub QuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButton.Click
        ' Uses the same CloseForm call and arguments as the end of the Shown handler.
        Projet3.DataScanPageThumbnail.CloseForm(Me, 587, 540)
    End Sub

    ''' <summary>
    ''' Here and in the other pass-throughs below, key1 and key2 take no part in the result, except
    ''' in ApplyStampValue.
    ''' </summary>
    Friend Shared Function GetRowHeight(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return row.Height
    End Function

    Friend Shared Function GetFontSize(ByVal font As System.Drawing.Font, ByVal key1 As Integer, ByVal key2 As Integer) As Single
        Return font.Size
    End Function

    Friend Shared Function AddToList(ByVal list As System.Collections.ArrayList, ByVal item As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return list.Add(item)
    End Function

    Friend Shared Sub SetParentControl(ByVal control As System.Windows.Forms.Control, ByVal parent As System.Windows.Forms.Control, ByVal key1 As Integer, ByVal key2 As Integer)
        control.Parent = parent
    End Sub

    Friend Shared Function ReadFileBlock(ByVal stream As System.IO.FileStream, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return stream.Read(buffer, offset, count)
    End Function

    ''' <summary>
    ''' Picks the stamp property from key2 Xor key1: 125 sets RotateAngle, 124 sets Opacity, and any
    ''' other result leaves the stamp unchanged; for example, keys 100 and 25 give 125.
    ''' </summary>
    Friend Shared Sub ApplyStampValue(ByVal stamp As Aspose.Pdf.Stamp, ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 125
                stamp.RotateAngle = value
            Case 124
                stamp.Opacity = value
        End Select
    End Sub
End Class
