' Hosts a GdPicture viewer inside a panel and drives a TWAIN or WIA scanner through one
' GdPictureImaging object, collecting scanned pages into an OCR PDF held in a MemoryStream. The
' caller picks a source, either with getListScanners then selectListScanners, or with initParam or
' StartScan. It then scans page by page with ScanPageDoc and SavePageDoc, or a whole batch with
' ScanMultiPagesDoc, and finishes with EndScanDoc, after which getScanBytes returns the PDF bytes.
' Methods that branch on m_ScanProtocol take the TWAIN path for 1 and the WIA path for any other
' value. The shared state is two image ids: m_imageIdDoc marks an open PDF document (0 when none)
' and m_imageId holds the page last shown in the viewer. A separate caller-driven flow,
' ScanMultiPagesDoc_Init, ScanMultiPagesDoc_ScanPage and ScanMultiPagesDoc_End, hands pages back
' one at a time as TIFF bytes instead of building a PDF.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports GdPicture
Imports ScanUtilities

Namespace Projet2LibScan
    ''' <summary>
    ''' Each instance owns one GdPictureImaging and one GdViewer, both created in the constructor
    ''' and released when the panel raises Disposed.
    ''' </summary>
    Public Class ScanViewDoc
        Inherits Panel

#Region "Variables"
        Private gdImaging As GdPictureImaging
        Private gdViewer As GdViewer
        ''' <summary>
        ''' Window handle supplied by the creator; it is passed when reopening TWAIN sources,
        ''' acquiring TWAIN pages and showing the TWAIN source dialog.
        ''' </summary>
        Private m_ownerHandle As IntPtr
        Private m_zoomActive As Boolean
        ''' <summary>
        ''' Id returned by StartPdfOcr for the OCR PDF under construction; 0 means no document is
        ''' open, which SavePageDoc, ScanMultiPagesDoc and ScanAlreadyStarted test before deciding
        ''' whether to start one.
        ''' </summary>
        Private m_imageIdDoc As Integer
        ''' <summary>
        ''' Id of the page image last acquired and shown; most acquisition paths hand the previous
        ''' id to ApplyImageOperation or ReleaseGdPictureImage before overwriting it, and 0 means no
        ''' page.
        ''' </summary>
        Private m_imageId As Integer
        Private m_pdfTempDir As String
        ''' <summary>
        ''' Scan settings stored by initParam and StartScan and pushed to the device by initScanner;
        ''' CheckScanParams normalises resolution, colour and paper format before OpenScanner
        ''' applies them.
        ''' </summary>
        Private m_scanParam As Boolean
        Private m_scanResolution As Integer
        Private m_scanColor As Integer
        Private m_scanPaperFormat As String
        Private m_scanPdfCompress As Integer
        Private m_fileName As String
        Private m_charWhiteList As String
        ''' <summary>
        ''' PDF bytes produced by EndScanDoc or bPdfTobPdfOcr; getScanBytes returns whichever ran
        ''' last.
        ''' </summary>
        Private m_scanBytes As Byte()
        ''' <summary>
        ''' Destination of the OCR PDF; after its bytes are copied out, EndScanDoc and bPdfTobPdfOcr
        ''' put a new empty stream here so the instance can build another document.
        ''' </summary>
        Private m_pdfStream As MemoryStream
        ''' <summary>
        ''' 1 selects TWAIN and 2 WIA, as labelled in getListScanners; set by initParam, StartScan
        ''' and a successful selectListScanners.
        ''' </summary>
        Public m_ScanProtocol As Integer
        ''' <summary>
        ''' TWAIN sources are reopened by name from m_scanSourceName, WIA sources by device id from
        ''' m_scanWiaSourceId; for WIA the name is kept for display only.
        ''' </summary>
        Private m_scanSourceName As String
        Private m_scanWiaSourceId As String
        Private m_reserved As Double
        ''' <summary>
        ''' Feeder offset settings stored by setWiaOffset and read by ComputeFeederOffset each time
        ''' a WIA layout is written.
        ''' </summary>
        Private m_wiaFeederOffsetAuto As Boolean
        Private m_wiaFeederOffsetValue As Double
        ''' <summary>
        ''' Thread running ShowWaitDialog during a WIA acquisition; the start delegate is kept next
        ''' to it, and both are set to Nothing once the dialog thread has ended.
        ''' </summary>
        Private m_waitThreadStart As ThreadStart
        Private m_waitThread As Thread
        ''' <summary>
        ''' Title and message read by ShowWaitDialog on the wait thread, so they are assigned before
        ''' that thread is created.
        ''' </summary>
        Private m_dlgTitle As String
        Private m_dlgMessage As String
#End Region

#Region "classe Scanner"
        ''' <summary>
        ''' Runs once, before the first instance is constructed, so the resource resolver is
        ''' registered before any constructor touches GdPicture.
        ''' </summary>
        Shared Sub New()
            PdfDoc.RegisterResourceResolver()
        End Sub

        ''' <summary>
        ''' width and height are applied to the panel before the viewer is configured from the
        ''' panel's dimensions. ln1 and ln2 are parsed and registered as license keys on a single
        ''' LicenseManager before any scanning call can be made.
        ''' </summary>
        Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal pdfTempDir As String)
            ViewImage.SetControlProperty(Me, width, 251, 143)
            ViewImage.SetControlProperty(Me, height, 740, 657)
            m_ownerHandle = handle
            m_pdfTempDir = pdfTempDir
            m_charWhiteList = String.Empty
            ' Every scanner method assumes this object is non-null; only the Disposed handler sets
            ' it back to Nothing.
            gdImaging = New GdPictureImaging
            Dim lm As New GdPicture.LicenseManager
            My.MyComputer.RegisterLicenseKey(lm, ScanHelpers.ParseDocumentCode(ln1), 277, 301)
            My.MyComputer.RegisterLicenseKey(lm, ScanHelpers.ParseDocumentCode(ln2), 275, 299)

            'Initialisation de la capture de Viewer
            gdViewer = New GdViewer
            ' The viewer is added to this panel and then sized from the panel through
            ' ConfigureViewer; setNewSize repeats this sizing after a resize.
            ViewDoc.GetControls(Me, 452, 400).Add(gdViewer)
            ScanHelpers.ConfigureViewer(gdViewer, DlgWait.GetDimension(Me, 979, 992), DlgWait.GetDimension(Me, 779, 831))
            m_zoomActive = False
            m_imageIdDoc = 0
            m_imageId = 0
            ' A fresh stream is ready here, so StartScanDoc can write the first document without a
            ' prior EndScanDoc.
            m_pdfStream = New MemoryStream
            m_scanSourceName = String.Empty
        End Sub

        ''' <summary>
        ''' Releases in a fixed order: the current page image, the imaging object, the viewer, then
        ''' the PDF stream and bytes. The imaging and viewer fields are guarded by IsNullObject and
        ''' set to Nothing, so a second Disposed event skips them. A wait-dialog thread still
        ''' running is aborted, and any exception from that check or abort is ignored so disposal
        ''' completes.
        ''' </summary>
        Private Sub ScanViewDoc_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
            'Libération des variables
            If Not (IsNullObject(gdImaging, 185, 150)) Then
                If m_imageId > 0 Then
                    ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 710, 582)
                End If
                ImagingHelper.ReleaseImaging(gdImaging, 648, 733)
                gdImaging = Nothing
            End If
            If Not (IsNullObject(gdViewer, 850, 893)) Then
                ScanHelpers.RunViewerAction(gdViewer, 216, 148)
                gdViewer = Nothing
            End If
            ThundernailDoc.CloseStream(m_pdfStream, 224, 185)
            m_pdfStream = Nothing
            m_scanBytes = Nothing
            If Not (IsNothing(m_waitThread)) Then
                Try
                    If m_waitThread.IsAlive Then
                        m_waitThread.Abort()
                    End If
                Catch ex As Exception

                End Try
            End If
        End Sub
#End Region

#Region "interface imageListDoc"
        ''' <summary>
        ''' Returns the name built by StartScanDoc; it stays Nothing until a document has been
        ''' started.
        ''' </summary>
        Public Function getFileName() As String
            Return m_fileName
        End Function
        ''' <summary>
        ''' Fills the combo with the five names that setScanPaperFormat, GetScanPaperFormat and
        ''' CheckScanParams recognise. Existing items are cleared first, so repeated calls do not
        ''' duplicate entries. GetComboItems ignores its key pair, and the result is always True.
        ''' </summary>
        Public Function initPaperFormats(ByVal oCbPaperformat As ComboBox) As Boolean
            GetComboItems(oCbPaperformat, 602, 600).Clear()
            GetComboItems(oCbPaperformat, 780, 782).Add("A4")
            GetComboItems(oCbPaperformat, 716, 718).Add("Letter")
            GetComboItems(oCbPaperformat, 327, 325).Add("A4landscape")
            GetComboItems(oCbPaperformat, 875, 873).Add("Legal")
            oCbPaperformat.Items.Add("Auto")

            Return True
        End Function
        Public Function getScanProtocol() As Integer
            Return Me.m_ScanProtocol
        End Function
        Public Function getScanSourceName() As String
            Return m_scanSourceName
        End Function
        Public Function getScanWiaSourceId() As String
            Return m_scanWiaSourceId
        End Function
        ''' <summary>
        ''' Maps the source's current mode to the code SetScanColor takes: TWAIN black-and-white or
        ''' WIA text intent gives 1, grey gives 2, anything else gives 3. The TWAIN pixel type is
        ''' read again for the second test rather than cached.
        ''' </summary>
        Public Function GetScanColor() As Integer
            If m_ScanProtocol = 1 Then
                If ScanHelpers.GetPixelType(gdImaging, 550, 535) = TwainPixelType.TWPT_BW Then
                    Return 1
                ElseIf ScanHelpers.GetPixelType(gdImaging, 767, 718) = TwainPixelType.TWPT_GRAY Then
                    Return 2
                Else
                    Return 3
                End If
            Else
                Select Case GetImageIntent(gdImaging, 368, 280)
                    Case WiaImageIntent.TextIntent
                        Return 1
                    Case WiaImageIntent.GrayscaleIntent
                        Return 2
                    Case Else
                        Return 3
                End Select

            End If
        End Function
        ''' <summary>
        ''' Inverse of GetScanColor: 1 selects black and white, 2 grey, and any other value,
        ''' including the 4 that CheckScanParams lets through, selects colour. For TWAIN, a pixel
        ''' type and a matching SelectImagingSetting value are set together; for WIA, only the image
        ''' intent changes.
        ''' </summary>
        Public Sub SetScanColor(ByVal BwGrayColor As Integer)
            If m_ScanProtocol = 1 Then
                If BwGrayColor = 1 Then
                    ViewDoc.SetTwainPixelType(gdImaging, TwainPixelType.TWPT_BW, 769, 794)
                    ThundernailDoc.SelectImagingSetting(gdImaging, 1, 688, 560)
                ElseIf BwGrayColor = 2 Then
                    ViewDoc.SetTwainPixelType(gdImaging, TwainPixelType.TWPT_GRAY, 1021, 998)
                    ThundernailDoc.SelectImagingSetting(gdImaging, 8, 793, 921)
                Else
                    ViewDoc.SetTwainPixelType(gdImaging, TwainPixelType.TWPT_RGB, 553, 562)
                    ThundernailDoc.SelectImagingSetting(gdImaging, 24, 787, 915)

                End If
            Else
                Dim intent As WiaImageIntent = GetImageIntent(gdImaging, 611, 523)
                If BwGrayColor = 1 Then
                    intent = WiaImageIntent.TextIntent
                ElseIf BwGrayColor = 2 Then
                    intent = WiaImageIntent.GrayscaleIntent
                Else
                    intent = WiaImageIntent.ColorIntent
                End If
                gdImaging.WiaSetImageIntent(intent)
            End If
        End Sub
        ''' <summary>
        ''' TWAIN reads the value through GetScannerInfo; WIA reports the horizontal resolution.
        ''' </summary>
        Public Function GetScanResolution() As Integer
            If m_ScanProtocol = 1 Then
                Return ImagingHelper.GetScannerInfo(gdImaging, 425, 465)
            Else
                Return gdImaging.WiaGetHorizontalResolution
            End If
        End Function
        ''' <summary>
        ''' Both protocols pass the value to SelectImagingSetting with different key pairs; WIA also
        ''' sets the vertical resolution explicitly.
        ''' </summary>
        Public Sub SetScanResolution(ByVal resolution As Integer)
            If m_ScanProtocol = 1 Then
                ThundernailDoc.SelectImagingSetting(gdImaging, resolution, 5, 123)
            Else
                ThundernailDoc.SelectImagingSetting(gdImaging, resolution, 831, 958)
                gdImaging.WiaSetVerticalResolution(resolution)
            End If
        End Sub
        ''' <summary>
        ''' Reverse of setScanPaperFormat, returning the same names it accepts. TWAIN first matches
        ''' the standard paper size using the pairing setScanPaperFormat writes: A4 is "A4", A3 is
        ''' "Letter", USLetter is "A4landscape", USLegal is "Legal" and USLedger is "Auto".
        ''' Otherwise, and always for WIA, it reads the image layout and compares whole-inch width
        ''' and height. A layout matching none of the pairs returns an empty string.
        ''' </summary>
        Public Function GetScanPaperFormat() As String
            Dim fbottom, ftop, fleft, fright As Double
            Dim nHeight, nWidth As Integer

            If m_ScanProtocol = 1 Then
                If ScanHelpers.GetPaperSize(gdImaging, 916, 945) = TwainPaperSize.A4 Then
                    Return "A4"

                ElseIf ScanHelpers.GetPaperSize(gdImaging, 760, 733) = TwainPaperSize.A3 Then
                    Return "Letter"

                ElseIf ScanHelpers.GetPaperSize(gdImaging, 530, 567) = TwainPaperSize.USLetter Then
                    Return "A4landscape"

                ElseIf ScanHelpers.GetPaperSize(gdImaging, 325, 352) = TwainPaperSize.USLegal Then
                    Return "Legal"

                ElseIf ScanHelpers.GetPaperSize(gdImaging, 228, 193) = TwainPaperSize.USLedger Then
                    Return "Auto"
                Else
                    ' Only fright and fbottom take part in the comparison below; fleft and ftop
                    ' are read but not used.
                    ThundernailDoc.GetImageLayout(gdImaging, fleft, ftop, fright, fbottom, 441, 421)

                    nWidth = CInt(Fix(ThundernailDoc.RoundOrTruncate(ThundernailDoc.RoundOrTruncate(fright, 749, 718), 778, 808)))
                    nHeight = CInt(Fix(ThundernailDoc.RoundOrTruncate(ThundernailDoc.RoundOrTruncate(fbottom, 312, 283), 793, 827)))

                    ' The pairs tested are the whole-inch parts of the layouts setScanPaperFormat
                    ' writes: 11.7 by 16.5 gives 11 and 16 (Letter), 8.5 by 14 gives 8 and 14
                    ' (Legal), and 17 by 11 gives 17 and 11 (Auto). A4 (8.3 by 11.7) and
                    ' A4landscape (8.5 by 11) both give 8 and 11, so the fractional bottom
                    ' decides. A bottom of 11.7 leaves nHeight below fbottom, giving A4; an exact
                    ' 11 equals it, giving A4landscape.
                    If nWidth = 8 And nHeight = 11 And nHeight < fbottom Then
                        Return "A4"


                    ElseIf nWidth = 11 And nHeight = 16 Then
                        Return "Letter"


                    ElseIf nWidth = 8 And nHeight = 11 And nHeight = fbottom Then
                        Return "A4landscape"


                    ElseIf nWidth = 8 And nHeight = 14 Then
                        Return "Legal"

                    ElseIf nWidth = 17 And nHeight = 11 Then
                        Return "Auto"

                    Else
                        Return String.Empty
                    End If
                End If
            Else
                ' The WIA branch uses only the layout comparison, with the same rules and the same
                ' A4 and A4landscape tie-break as the TWAIN fallback.
                ThundernailDoc.GetImageLayout(gdImaging, fleft, ftop, fright, fbottom, 1021, 992)
                nWidth = CInt(Fix(ThundernailDoc.RoundOrTruncate(ThundernailDoc.RoundOrTruncate(fright, 479, 508), 3, 33)))
                nHeight = CInt(Fix(ThundernailDoc.RoundOrTruncate(ThundernailDoc.RoundOrTruncate(fbottom, 16, 51), 23, 53)))
                If nWidth = 8 And nHeight = 11 And nHeight < fbottom Then
                    Return "A4"


                ElseIf nWidth = 11 And nHeight = 16 Then
                    Return "Letter"


                ElseIf nWidth = 8 And nHeight = 11 And nHeight = fbottom Then
                    Return "A4landscape"


                ElseIf nWidth = 8 And nHeight = 14 Then
                    Return "Legal"

                ElseIf nWidth = 17 And nHeight = 11 Then
                    Return "Auto"

                Else
                    Return String.Empty
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns True unless a recognised name fails to apply; an unrecognised name changes
        ''' nothing and still returns True. For TWAIN, a standard paper size is tried first and an
        ''' explicit layout in inches only when that fails, so result becomes False only when both
        ''' attempts fail.
        ''' </summary>
        Public Function setScanPaperFormat(ByVal paperSize As String) As Boolean
            Dim result As Boolean = True

            If m_ScanProtocol = 1 Then
                If My.MyComputer.CompareStrings(paperSize, "Letter", False, 833, 771) = 0 Then
                    ' "Letter" is written as TWAIN A3 with an 11.7 by 16.5 fallback, and
                    ' "A4landscape" as USLetter with 8.5 by 11; GetScanPaperFormat reads them back
                    ' with the same pairing.
                    If Not (ViewImage.SetTwainPaperSize(gdImaging, TwainPaperSize.A3, 170, 246)) Then

                        If Not (ResourceAccessor.SetImageLayout(gdImaging, 0, 0, 11.7, 16.5, 544, 604)) Then
                            result = False

                        End If

                    End If
                ElseIf My.MyComputer.CompareStrings(paperSize, "A4", False, 251, 185) = 0 Then

                    If Not (ViewImage.SetTwainPaperSize(gdImaging, TwainPaperSize.A4, 290, 382)) Then

                        If Not (ResourceAccessor.SetImageLayout(gdImaging, 0, 0, 8.3, 11.7, 130, 254)) Then
                            result = False

                        End If


                    End If


                ElseIf My.MyComputer.CompareStrings(paperSize, "A4landscape", False, 451, 385) = 0 Then

                    If Not (ViewImage.SetTwainPaperSize(gdImaging, TwainPaperSize.USLetter, 70, 26)) Then

                        If Not (ResourceAccessor.SetImageLayout(gdImaging, 0, 0, 8.5, 11, 986, 934)) Then
                            result = False

                        End If


                    End If

                ElseIf My.MyComputer.CompareStrings(paperSize, "Legal", False, 130, 192) = 0 Then

                    If Not (ViewImage.SetTwainPaperSize(gdImaging, TwainPaperSize.USLegal, 712, 660)) Then

                        If Not (ResourceAccessor.SetImageLayout(gdImaging, 0, 0, 8.5, 14, 444, 448)) Then
                            result = False

                        End If


                    End If
                ElseIf My.MyComputer.CompareStrings(paperSize, "Auto", False, 238, 172) = 0 Then

                    If Not (ViewImage.SetTwainPaperSize(gdImaging, TwainPaperSize.USLedger, 134, 218)) Then

                        If Not (ResourceAccessor.SetImageLayout(gdImaging, 0, 0, 17, 11, 193, 189)) Then
                            result = False

                        End If

                    End If
                End If
            Else
                ' WIA has only the explicit layout path. Its left edge is shifted by
                ' ComputeFeederOffset, which is called with the nominal width (11.7 or 8.3), while
                ' the layout itself uses the slightly narrower 11.692 and 8.267.
                If My.MyComputer.CompareStrings(paperSize, "Letter", False, 564, 630) = 0 Then


                    If Not (ResourceAccessor.SetImageLayout(gdImaging, ComputeFeederOffset(11.7), 0, 11.692, 16.535, 174, 211)) Then
                        result = False

                    End If

                ElseIf My.MyComputer.CompareStrings(paperSize, "A4", False, 885, 823) = 0 Then
                    If Not (ResourceAccessor.SetImageLayout(gdImaging, ComputeFeederOffset(8.3), 0, 8.267, 11.692, 950, 971)) Then
                        result = False

                    End If

                ElseIf paperSize = "A4landscape" Then
                    If Not (gdImaging.WiaSetImageLayout(ComputeFeederOffset(8.5), 0, 8.5, 11)) Then
                        result = False

                    End If

                ElseIf paperSize = "Legal" Then
                    If Not (gdImaging.WiaSetImageLayout(ComputeFeederOffset(8.5), 0, 8.5, 14)) Then
                        result = False

                    End If
                ElseIf paperSize = "Auto" Then
                    If Not (gdImaging.WiaSetImageLayout(ComputeFeederOffset(17), 0, 17, 11)) Then
                        result = False

                    End If

                End If
            End If

            Return result
        End Function
        ''' <summary>
        ''' Left offset for a WIA layout, non-zero only when InvokeScannerCommand(7, 61) is True. In
        ''' auto mode the page is centred within feedWidth: with pageWidth = 8.3 and feedWidth = 8.5
        ''' the offset is (8.5 - 8.3) / 2 = 0.1, and a pageWidth equal to or wider than feedWidth
        ''' gives 0. In manual mode m_wiaFeederOffsetValue is used only when it lies strictly between
        ''' 0 and feedWidth; otherwise the offset is 0.
        ''' </summary>
        Private Function ComputeFeederOffset(ByVal pageWidth As Double) As Double
            If My.MyComputer.InvokeScannerCommand(gdImaging, 7, 61) Then
                Dim feedWidth As Double
                feedWidth = ThundernailDoc.GetHorizontalSheetFeedSize(gdImaging, 357, 301)
                If Me.m_wiaFeederOffsetAuto Then
                    If pageWidth < feedWidth Then
                        Return (feedWidth - pageWidth) / 2
                    Else
                        Return 0
                    End If
                ElseIf Me.m_wiaFeederOffsetValue > 0 And Me.m_wiaFeederOffsetValue < feedWidth Then
                    Return Me.m_wiaFeederOffsetValue
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' TWAIN answers with the negation of InvokeScannerCommand's result; WIA just returns the
        ''' m_scanParam stored by initParam or StartScan.
        ''' </summary>
        Public Function GetSourceParam() As Boolean
            If m_ScanProtocol = 1 Then
                If My.MyComputer.InvokeScannerCommand(gdImaging, 689, 650) Then
                    Return False
                Else
                    Return True
                End If
            Else
                If Me.m_scanParam Then
                    Return True
                Else
                    Return False

                End If
            End If
        End Function
        ''' <summary>
        ''' With True, TWAIN switches indicators off and shows the source's own dialog parented to
        ''' the owner window; with False, it reapplies ConfigureTwainScan and switches indicators
        ''' on. WIA shows its setup dialog only for True; False leaves the source untouched.
        ''' </summary>
        Public Sub setSourceParam(ByVal ScannerParam As Boolean)
            If m_ScanProtocol = 1 Then
                If ScannerParam Then
                    ThundernailDoc.SetImagingIndicators(gdImaging, False, 566, 549)
                    ViewDoc.ShowTwainSourceDialog(gdImaging, Me.m_ownerHandle, 189, 229)
                Else
                    ScanHelpers.ConfigureTwainScan(m_ScanProtocol, gdImaging)
                    ThundernailDoc.SetImagingIndicators(gdImaging, True, 321, 338)
                End If
            Else
                If ScannerParam Then
                    gdImaging.WiaShowSetupDialogSource()
                End If
            End If
        End Sub
        Public Function GetScanPdfCompress() As Integer
            Return m_scanPdfCompress
        End Function
        Public Sub SetScanPdfCompress(ByVal PdfCompress As Integer)
            m_scanPdfCompress = PdfCompress
        End Sub
        ''' <summary>
        ''' Stores both values for later ComputeFeederOffset calls; nothing reaches the scanner
        ''' until setScanPaperFormat runs again. Always returns True.
        ''' </summary>
        Public Function setWiaOffset(ByVal WiaFeederOffsetAuto As Boolean, ByVal WiaFeederOffsetValue As Double) As Boolean
            Me.m_wiaFeederOffsetAuto = WiaFeederOffsetAuto
            Me.m_wiaFeederOffsetValue = WiaFeederOffsetValue
            Return True
        End Function
        ''' <summary>
        ''' Fills the out parameters with fixed defaults: colour 3, 150 dpi and no source dialog.
        ''' The paper format is "A4" only when CIValue equals "defaultA4", and "A4landscape" for any
        ''' other value, including an empty one. Always returns True.
        ''' </summary>
        Public Function getDefaultParam(ByVal CIValue As String, ByRef BwGrayColor As Integer, ByRef resolution As Integer, ByRef ScannerParam As Boolean, ByRef paperFormat As String) As Boolean
            BwGrayColor = 3
            resolution = 150
            ScannerParam = False
            paperFormat = "A4"


            If My.MyComputer.CompareStrings(CIValue, "defaultA4", False, 618, 552) = 0 Then
                paperFormat = "A4"

            Else
                paperFormat = "A4landscape"

            End If


            Return True
        End Function
        ''' <summary>
        ''' Same defaults, plus PdfCompress 66, followed by opening the stored source (TWAIN by
        ''' name, WIA by id). The return value is the open result, while the out parameters are
        ''' filled either way.
        ''' </summary>
        Public Function getDefaultParam(ByVal CIValue As String, ByRef BwGrayColor As Integer, ByRef resolution As Integer, ByRef ScannerParam As Boolean, ByRef paperFormat As String, ByRef PdfCompress As Integer) As Boolean
            BwGrayColor = 3
            resolution = 150
            ScannerParam = False
            paperFormat = "A4"

            If My.MyComputer.CompareStrings(CIValue, "defaultA4", False, 326, 260) = 0 Then
                paperFormat = "A4"
            Else
                paperFormat = "A4landscape"

            End If
            PdfCompress = 66

            If m_ScanProtocol = 1 Then
                If ThundernailDoc.OpenTwainSource(gdImaging, m_ownerHandle, m_scanSourceName, 308, 350) Then
                    Return True
                Else
                    Return False
                End If
            Else
                If gdImaging.WiaOpenSource(m_scanWiaSourceId) Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Function
        Public Function getScanBytes() As Byte()
            Return m_scanBytes
        End Function
        ''' <summary>
        ''' True between StartScanDoc and EndScanDoc, while m_imageIdDoc holds an open document id.
        ''' </summary>
        Public Function ScanAlreadyStarted() As Boolean
            If m_imageIdDoc > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Only stores the name; the source is not opened here, and the return value is always
        ''' False.
        ''' </summary>
        Public Function setScanSourceName(ByVal ScanSourceName As String) As Boolean
            m_scanSourceName = ScanSourceName
            Return False
        End Function
        ''' <summary>
        ''' Builds a new detail-view ListView with three columns: the display name, then the
        ''' protocol and a per-protocol index, both zero-width so they stay hidden but remain
        ''' readable by selectListScanners. TWAIN sources come first with protocol 1, followed by
        ''' every WIA source with protocol 2, and each protocol's index counts from 0.
        ''' </summary>
        Public Function getListScanners(ByVal lbScanners As String, ByVal lbProtocol As String, ByVal lbIndexProtocol As String) As ListView
            Dim scannerName As String
            Dim lvIndexProtocol, lvIndexScanner As Integer
            Dim lvListScanner As New ListView
            Dim lvi As ListViewItem
            ThundernailDoc.SetListViewMode(lvListScanner, View.Details, 854, 807)
            My.MyComputer.ConfigureListView(lvListScanner, True, 879, 782)
            My.MyComputer.ConfigureListView(lvListScanner, True, 473, 443)

            ImagingHelper.SetListSorting(lvListScanner, SortOrder.None, 214, 149)
            My.MyComputer.ConfigureListView(lvListScanner, False, 577, 546)
            PdfDoc.SetControlAnchor(lvListScanner, AnchorStyles.Left Or AnchorStyles.Bottom, 323, 358)
            ImgDoc.GetListColumns(lvListScanner, 65, 23).Add(lbScanners, DlgWait.GetDimension(lvListScanner, 363, 344) - 5, HorizontalAlignment.Left)
            ImgDoc.GetListColumns(lvListScanner, 880, 806).Add(lbProtocol, 0, HorizontalAlignment.Center)
            ImgDoc.GetListColumns(lvListScanner, 947, 997).Add(lbIndexProtocol, 0, HorizontalAlignment.Center)
            My.MyComputer.ConfigureListView(lvListScanner, True, 266, 366)


            lvIndexProtocol = 1
            lvIndexScanner = 0
            ' The loop runs from 1 to the count QueryTwainSource returns, because
            ' GetTwainSourceName is 1-based.
            For I As Integer = 1 To My.MyApplication.QueryTwainSource(gdImaging, ViewImage.GetControlHandle(Me, 636, 593), 694, 690)
                scannerName = ImagingHelper.GetTwainSourceName(gdImaging, ViewImage.GetControlHandle(Me, 527, 546), I, 958, 952)
                ' Only names for which FindText returns 0 for "WIA" are added. lvIndexScanner
                ' advances only on added rows, so a skipped name leaves no gap in the index
                ' column.
                If ThundernailDoc.FindText(scannerName, "WIA", CompareMethod.Text, 934, 962) = 0 Then
                    lvi = New ListViewItem(scannerName, 0)
                    ThundernailDoc.GetSubItems(lvi, 171, 131).Add(ViewDoc.IntToString(lvIndexProtocol, 233, 236))
                    ThundernailDoc.GetSubItems(lvi, 662, 702).Add(ViewDoc.IntToString(lvIndexScanner, 533, 528))
                    ScanHelpers.GetListViewItems(lvListScanner, 94, 62).Add(lvi)
                    lvIndexScanner += 1
                End If
            Next
            lvIndexProtocol = 2 'WIA
            lvIndexScanner = 0
            For I As Integer = 1 To gdImaging.WiaGetSourceCount
                ' The WIA display text appends the source type after " > ", so it cannot be used
                ' to reopen the source; selectListScanners reopens WIA sources by index instead.
                scannerName = gdImaging.WiaGetSourceName(I) & " > " & gdImaging.WiaGetSourceType(I).ToString
                lvi = New ListViewItem(scannerName, 0)
                lvi.SubItems.Add(CStr(lvIndexProtocol))
                lvi.SubItems.Add(CStr(lvIndexScanner))
                lvListScanner.Items.Add(lvi)
                lvIndexScanner += 1

            Next

            Return lvListScanner
        End Function
        ''' <summary>
        ''' Reads the hidden columns back from the chosen row and opens that source. The protocol,
        ''' name and WIA id fields change only when the open succeeds, so a failed choice keeps the
        ''' previous source. Returns the open result.
        ''' </summary>
        Public Function selectListScanners(ByVal lvScanner As ListView, ByVal selectedIndex As Integer) As Boolean
            Dim scannerName As String
            Dim lvIndexProtocol, lvIndexScanner As Integer
            Dim wiaDeviceId As String
            Dim opst As Boolean

            ' SubItems(0) is the row text, SubItems(1) the protocol and SubItems(2) the
            ' per-protocol index written by getListScanners.
            scannerName = ThundernailDoc.GetSubItems(ScanHelpers.GetListViewItems(lvScanner, 841, 809)(selectedIndex), 491, 451)(0).Text
            lvIndexProtocol = ResourceAccessor.ToIntegerOrLength(ThundernailDoc.GetSubItems(ScanHelpers.GetListViewItems(lvScanner, 411, 507)(selectedIndex), 191, 151)(1).Text, 925, 975)
            lvIndexScanner = ResourceAccessor.ToIntegerOrLength(ThundernailDoc.GetSubItems(ScanHelpers.GetListViewItems(lvScanner, 613, 517)(selectedIndex), 644, 684)(2).Text, 504, 426)

            If lvIndexProtocol = 1 Then
                ' TWAIN sources are reopened by display name, so their index column is not used
                ' here.
                opst = ThundernailDoc.OpenTwainSource(gdImaging, ViewImage.GetControlHandle(Me, 977, 1020), scannerName, 918, 1020)
                If opst Then
                    m_ScanProtocol = 1
                    m_scanSourceName = scannerName

                End If

            Else
                ' The stored index is 0-based while WIA source calls are 1-based: the third WIA
                ' row holds 2 and opens source 3. The name kept comes from WiaGetSourceName,
                ' without the type suffix shown in the list.
                wiaDeviceId = gdImaging.WiaGetSourceID(lvIndexScanner + 1)
                opst = gdImaging.WiaOpenSource(wiaDeviceId)
                If opst Then
                    m_ScanProtocol = 2
                    m_scanSourceName = gdImaging.WiaGetSourceName(lvIndexScanner + 1)
                    m_scanWiaSourceId = gdImaging.WiaGetSourceID(lvIndexScanner + 1)

                End If
            End If
            Return opst
        End Function

        ''' <summary>
        ''' Pushes the stored settings onto an already open source in a fixed order: protocol
        ''' configuration, source dialog, resolution, colour, paper format, then PDF compression.
        ''' The fields should have been set through initParam or StartScan beforehand.
        ''' </summary>
        Public Sub initScanner()
            ScanHelpers.ConfigureTwainScan(m_ScanProtocol, gdImaging)
            ' initScanner runs each time a scan method reopens the source, so a True m_scanParam
            ' shows the source dialog on each of those reopenings.
            setSourceParam(m_scanParam)
            SetScanResolution(m_scanResolution)
            SetScanColor(m_scanColor)
            setScanPaperFormat(m_scanPaperFormat)
            SetScanPdfCompress(m_scanPdfCompress)

        End Sub
        ''' <summary>
        ''' True only when RunImagingSetup reports GdPictureStatus.OK.
        ''' </summary>
        Public Function setupWIA() As Boolean
            If DlgWait.RunImagingSetup(gdImaging, 907, 947) = GdPictureStatus.OK Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' The initParam overloads only store settings, and the source when given; nothing is
        ''' opened, and the settings take effect the next time initScanner runs.
        ''' </summary>
        Public Function initParam(ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String) As Boolean
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat
            Return True
        End Function
        Public Function initParam(ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String, ByVal ScanPdfcompress As Integer) As Boolean
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat
            m_scanPdfCompress = ScanPdfcompress
            Return True
        End Function
        Public Function initParam(ByVal ScanProtocol As Integer, ByVal ScanSourceName As String, ByVal ScanWiaSourceId As String, ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String) As Boolean
            m_ScanProtocol = ScanProtocol
            m_scanSourceName = ScanSourceName
            m_scanWiaSourceId = ScanWiaSourceId
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat
            Return True
        End Function
        ''' <summary>
        ''' Stores the settings, then opens the stored source and applies them through OpenScanner,
        ''' returning its result; the protocol and source stay as previously set.
        ''' </summary>
        Public Function StartScan(ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String) As Boolean
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat
            Return OpenScanner()
        End Function
        ''' <summary>
        ''' As above, also storing the PDF compression value before OpenScanner runs.
        ''' </summary>
        Public Function StartScan(ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String, ByVal ScanPdfcompress As Integer) As Boolean
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat
            m_scanPdfCompress = ScanPdfcompress
            Return OpenScanner()
        End Function
        ''' <summary>
        ''' Stores the source and settings only. Unlike the other StartScan overloads, it neither
        ''' opens the scanner nor checks the source, and its result is False.
        ''' </summary>
        Public Function StartScan(ByVal ScanProtocol As Integer, ByVal ScanSourceName As String, ByVal ScanWiaSourceId As String, ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String) As Boolean
            m_ScanProtocol = ScanProtocol
            m_scanSourceName = ScanSourceName
            m_scanWiaSourceId = ScanWiaSourceId
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat


            Return False
        End Function
        ''' <summary>
        ''' Stores everything, then only checks that a source is named. The result is True when
        ''' protocol 1 has a source name, or protocol 2 a WIA id, comparing above ""; any other
        ''' protocol gives False. The scanner is not opened here; ScanPageDoc and ScanMultiPagesDoc
        ''' open it on demand.
        ''' </summary>
        Public Function StartScan(ByVal ScanProtocol As Integer, ByVal ScanSourceName As String, ByVal ScanWiaSourceId As String, ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer, ByVal ScanPaperFormat As String, ByVal ScanPdfcompress As Integer) As Boolean
            Dim opst As Boolean = False

            m_ScanProtocol = ScanProtocol
            m_scanSourceName = ScanSourceName
            m_scanWiaSourceId = ScanWiaSourceId
            m_scanParam = ScanParam
            m_scanResolution = ScanResolution
            m_scanColor = ScanColor
            m_scanPaperFormat = ScanPaperFormat
            m_scanPdfCompress = ScanPdfcompress
            If m_ScanProtocol = 1 Then
                If My.MyComputer.CompareStrings(m_scanSourceName, "", False, 589, 527) > 0 Then
                    opst = True

                End If

            ElseIf m_ScanProtocol = 2 Then
                If My.MyComputer.CompareStrings(m_scanWiaSourceId, "", False, 382, 316) > 0 Then
                    opst = True

                End If

            End If
            Return opst
        End Function
        ''' <summary>
        ''' Normalises the settings with CheckScanParams, opens the stored source and applies the
        ''' settings through initScanner. Any failure, including an exception, returns False after
        ''' EndScan has run.
        ''' </summary>
        Private Function OpenScanner() As Boolean
            Dim opst As Boolean = True
            CheckScanParams()
            If m_ScanProtocol = 1 Then
                Try

                    ' This path opens the TWAIN source with a zero handle, while the other TWAIN
                    ' paths pass m_ownerHandle or the panel's handle.
                    Dim sourceHandle As IntPtr = IntPtr.Zero
                    If ThundernailDoc.OpenTwainSource(gdImaging, sourceHandle, m_scanSourceName, 746, 640) Then
                        'aa initialiser le scanner
                        initScanner()
                    Else
                        opst = False
                    End If
                Catch ex As Exception
                    opst = False

                End Try
                If Not (opst) Then
                    Me.EndScan()
                End If

            Else
                Try
                    If PdfDoc.OpenWiaSource(gdImaging, m_scanWiaSourceId, 39, 0) Then
                        initScanner()
                    Else
                        opst = False
                    End If
                Catch ex As Exception
                    opst = False

                End Try

                If Not (opst) Then
                    Me.EndScan()
                End If
            End If

            Return opst

        End Function
        ''' <summary>
        ''' Starts a new OCR PDF in m_pdfStream and records its id in m_imageIdDoc. m_res doubles as
        ''' a progress marker: an exception while building the file name returns -1, one during
        ''' StartPdfOcr returns -2, and success returns 2. Callers accept the 2 because they test
        ''' only for a value above 0.
        ''' </summary>
        Public Function StartScanDoc() As Integer
            'declaration des variables
            Dim m_res As Integer

            Try
                'initialisation des variables
                m_res = 1


                If m_ScanProtocol = 1 Then
                    ' For TWAIN, the feeder is configured on before the document starts; WIA scan
                    ' methods configure their feeder through SetFeederMode.
                    My.MyApplication.ConfigureFeeder(gdImaging, True, 973, 956)

                End If
                ' The name joins "Kope", the current time formatted by FormatValue, and ".pdf";
                ' getFileName returns it.
                m_fileName = ViewDoc.ConcatThree("Kope", My.MyComputer.FormatValue(DlgWait.GetCurrentTime(330, 378), "nextTempIndex", 257, 294), ".pdf", 833, 837)

                m_res = 2
                m_imageIdDoc = My.MyComputer.StartPdfOcr(gdImaging, m_pdfStream, True, "", "", "", "", "", 290, 265)
                Return m_res
            Catch ex As Exception
                Return -m_res
            End Try
        End Function
        ''' <summary>
        ''' Acquires one page, shows it, and leaves it in m_imageId for SavePageDoc. The result is 1
        ''' when a page was scanned, or 2 when a TWAIN page was scanned and the source is still past
        ''' state 5. It is 0 when the source could not be opened, -2 when no image came back, and -1
        ''' on an exception. m_waitTitle and m_waitMessage are shown only by the WIA path.
        ''' </summary>
        Public Function ScanPageDoc(ByVal m_waitTitle As String, ByVal m_waitMessage As String) As Integer

            Dim m_res As Integer = -1
            'declaration des variables
            If m_ScanProtocol = 1 Then
                Try
                    'initialisation des variables
                    m_res = 1

                    ' The source is reopened and reconfigured only when it is neither open nor
                    ' ready to transfer; otherwise the current session and settings are reused and
                    ' m_res stays 1.
                    If ThundernailDoc.GetTwainState(gdImaging, 357, 336) <> TwainStatus.TWAIN_SOURCE_OPEN And ThundernailDoc.GetTwainState(gdImaging, 785, 804) <> TwainStatus.TWAIN_TRANSFER_READY Then
                        If ThundernailDoc.OpenTwainSource(gdImaging, m_ownerHandle, m_scanSourceName, 410, 496) Then
                            'aa initialiser le scanner
                            initScanner()
                            m_res = 1
                        Else
                            m_res = 0
                        End If

                    End If

                    If m_res = 1 Then 'continuation normale du scan

                        'libère la memeoire du viewer
                        If m_imageId <> 0 Then
                            ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 157, 29)

                        End If

                        ' The value returned here is taken as the new page's image id; 0 means
                        ' nothing was acquired.
                        m_imageId = My.MyApplication.QueryTwainSource(gdImaging, m_ownerHandle, 811, 814)
                        If m_imageId = 0 Then
                            m_res = -2
                        Else
                            ShowDoc(m_imageId)
                            ' TWAIN numbers its states, with 5 for an enabled source and 6 and 7
                            ' for a pending or running transfer. A state above 5 after the page
                            ' therefore means the source still has pages, which is reported as 2.
                            If CInt(ThundernailDoc.GetTwainState(gdImaging, 256, 309)) <= 5 Then
                                m_res = 1
                            Else
                                m_res = 2
                            End If

                        End If
                    End If


                Catch ex As Exception
                    m_res = -1
                End Try

                Return m_res
            Else


                Try

                    ' WIA reopens the source on every call and switches the feeder on before
                    ' initScanner, so the paper format applied inside initScanner is computed for
                    ' feeder mode.
                    If PdfDoc.OpenWiaSource(gdImaging, m_scanWiaSourceId, 516, 547) Then

                        'a initialiser le scanner
                        ThundernailDoc.SetImagingIndicators(Me.gdImaging, False, 451, 471)

                        SetFeederMode(True)
                        'initialisation paramètre
                        initScanner()
                        m_res = 1


                    Else

                        m_res = 0
                        'cancel d1 seule image
                    End If

                    If m_res = 1 Then 'continuation normale du scan

                        m_dlgTitle = m_waitTitle
                        m_dlgMessage = m_waitMessage

                        ' The wait dialog gets its own thread and message loop, while this thread
                        ' carries out the acquisition below.
                        m_waitThreadStart = New ThreadStart(AddressOf Me.ShowWaitDialog)
                        m_waitThread = New Thread(m_waitThreadStart)
                        DlgWait.ControlThread(m_waitThread, 387, 498)
                        If m_imageId <> 0 Then
                            ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 254, 126)
                        End If
                        m_imageId = ImagingHelper.GetScannerInfo(gdImaging, 124, 5)


                        ' If the first attempt ends with NoMorePages, the feeder is switched off
                        ' and the page is acquired again, so an empty feeder falls back to
                        ' acquiring with the feeder off.
                        If ImagingHelper.GetWiaLastError(gdImaging, 504, 386) = WiaStatus.NoMorePages Then

                            SetFeederMode(False)
                            m_imageId = ImagingHelper.GetScannerInfo(gdImaging, 30, 103)

                        End If
                        ' ControlThread is called again on the same thread once acquisition ends;
                        ' the loop below keeps this thread's messages pumped until the dialog
                        ' thread has exited.
                        DlgWait.ControlThread(m_waitThread, 573, 591)

                        While m_waitThread.IsAlive
                            Application.DoEvents()
                        End While
                        ' The references are dropped only after the thread has ended, so the
                        ' Disposed handler finds no thread to abort.
                        If Not (IsNothing(m_waitThread)) Then
                            m_waitThread = Nothing
                            m_waitThreadStart = Nothing
                        End If
                        If m_imageId = 0 Then
                            m_res = -2
                        Else
                            ShowDoc(m_imageId)
                            m_res = 1

                        End If
                    End If


                Catch ex As Exception
                    ' Unlike the TWAIN branch, WIA failures are also shown to the user in a
                    ' message box before -1 is returned.
                    MsgBox("Running Scan Error:  " + ex.Message)
                    m_res = -1
                End Try

                Return m_res
            End If
        End Function
        ''' <summary>
        ''' Runs on m_waitThread. Application.Run gives the DlgWait form its own message loop on
        ''' that thread and returns when the form closes, which ends the thread.
        ''' </summary>
        Private Sub ShowWaitDialog()
            Dim form As New DlgWait(m_dlgTitle, m_dlgMessage)
            My.MyComputer.SetFormStartPosition(form, FormStartPosition.CenterScreen, 89, 9)
            ScanHelpers.ApplyLayoutAction(form, 512, 603)
            Application.Run(form)
        End Sub
        ''' <summary>
        ''' Each feeder change re-applies the stored paper format, so the layout written by
        ''' setScanPaperFormat is recomputed after the switch.
        ''' </summary>
        Private Sub SetFeederMode(ByVal enabled As Boolean)
            My.MyApplication.ConfigureFeeder(Me.gdImaging, enabled, 351, 301)


            setScanPaperFormat(m_scanPaperFormat)

        End Sub
        ''' <summary>
        ''' Appends the current page in m_imageId to the OCR PDF, starting a document first when
        ''' none is open. Returns 1 on success, -2 when there is no page to save, -1 on an
        ''' exception, or StartScanDoc's negative code when starting the document fails.
        ''' </summary>
        Public Function SavePageDoc(ByVal dictShortName As String, ByVal DictionaryPath As String) As Integer
            Dim m_res As Integer
            Dim m_timeDelay As Integer = 5000
            'declaration des variables
            Try
                'initialisation des variables
                m_res = 1


                If m_imageIdDoc = 0 Then
                    m_res = StartScanDoc()
                End If


                If m_res > 0 Then
                    'Etape 3 : Sauvergarde de la page
                    If m_imageId <> 0 Then
                        'b. Sauvergarder
                        If PdfDoc.IsPageBlank(gdImaging, m_imageId, 99.9F, 746, 738) Then
                            My.MyApplication.AddOcrToPdf(gdImaging, m_imageIdDoc, m_imageId, dictShortName, DictionaryPath, m_charWhiteList, m_timeDelay, 893, 784)
                        Else
                            ResourceAccessor.AddImageToPdfOcr(gdImaging, m_imageIdDoc, m_imageId, dictShortName, DictionaryPath, m_charWhiteList, 609, 586)
                        End If


                        m_res = 1
                    Else
                        m_res = -2
                    End If

                End If
            Catch ex As Exception
                m_res = -1
            End Try
            Return m_res
        End Function
        ''' <summary>
        ''' Completes the current document and copies the whole PDF stream into m_scanBytes for
        ''' getScanBytes. It then replaces the stream and sets m_imageIdDoc to 0, so the next save
        ''' starts a new document. Returns 1, or -1 if any step throws; in that case m_imageIdDoc
        ''' keeps its value.
        ''' </summary>
        Public Function EndScanDoc() As Integer
            Dim m_res As Integer
            Try
                'completer le pdf
                ResourceAccessor.ApplyImageOperation(gdImaging, m_imageIdDoc, 141, 12)
                'init Bytes
                ReDim m_scanBytes(CInt(PdfDoc.GetStreamLength(m_pdfStream, 266, 373) - 1))

                Dim ReaderTmp As New BinaryReader(m_pdfStream)
                ' The stream is rewound to 0, so the read covers it from the start, and the count
                ' read is the stream's full length.
                SeekStream(ThundernailDoc.GetBaseStream(ReaderTmp, 981, 981), 0, 35, 51)
                m_scanBytes = ViewImage.ReadBytesFrom(ReaderTmp, CInt(PdfDoc.GetStreamLength(m_pdfStream, 438, 457)), 699, 694)
                ThundernailDoc.CloseReader(ReaderTmp, 642, 655)

                ' Closing the reader also closes the underlying stream; it is then closed and
                ' disposed explicitly before a fresh stream takes its place.
                ThundernailDoc.CloseStream(m_pdfStream, 857, 769)
                m_pdfStream.Dispose()
                m_pdfStream = New MemoryStream
                m_imageIdDoc = 0
                m_res = 1

            Catch ex As Exception
                m_res = -1
            End Try
            EndScanDoc = m_res
        End Function
        ''' <summary>
        ''' Scans every page the source delivers in one call and appends each to the OCR PDF,
        ''' starting a document if needed. dlgm is a progress object whose named members are invoked
        ''' late-bound around each OCR step. The document is not closed here, so EndScanDoc must
        ''' follow to obtain the bytes. Success is positive (1, or 2 when StartScanDoc opened the
        ''' document). -2 means no page was scanned at all, 0 means the source could not be opened,
        ''' was not in the expected state, or failed mid-batch, and -1 means an exception.
        ''' </summary>
        Public Function ScanMultiPagesDoc(ByVal dictShortName As String, ByVal DictionaryPath As String, ByVal dlgm As Object, ByVal m_waitTitle As String, ByVal m_waitMessage As String) As Integer
            Dim opst As Integer = 1 'reussite
            Dim cptImages As Integer = 0
            If m_ScanProtocol = 1 Then
                Try
                    ' As in ScanPageDoc, the source is reopened and reconfigured only when it is
                    ' neither open nor ready to transfer.
                    If ThundernailDoc.GetTwainState(gdImaging, 830, 779) <> TwainStatus.TWAIN_SOURCE_OPEN And ThundernailDoc.GetTwainState(gdImaging, 930, 919) <> TwainStatus.TWAIN_TRANSFER_READY Then
                        If ThundernailDoc.OpenTwainSource(gdImaging, Me.m_ownerHandle, m_scanSourceName, 127, 21) Then
                            'a initialiser le scanner
                            Me.initScanner()
                            opst = 1
                        Else
                            opst = 0
                            'cancel d1 seule image
                        End If
                    End If

                    ' A document already started by SavePageDoc or an earlier batch is reused, so
                    ' pages from several calls end up in one PDF.
                    If m_imageIdDoc = 0 Then

                        opst = Me.StartScanDoc()
                    End If

                    If opst > 0 Then

                        'aa initialiser le scanner
                        My.MyApplication.ConfigureFeeder(gdImaging, True, 114, 2)
                        My.MyApplication.ConfigureFeeder(gdImaging, True, 730, 683)
                        ' The page loop runs only when the source is in the source-open state;
                        ' otherwise the result is 0.
                        If ThundernailDoc.GetTwainState(gdImaging, 447, 394) = TwainStatus.TWAIN_SOURCE_OPEN Then

                            Do
                                'libère la memeoire du viewer
                                If m_imageId > 0 Then
                                    ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 135, 7)

                                End If

                                ' Each pass acquires one page; 0 means nothing came back, and that
                                ' pass adds nothing to the PDF.
                                m_imageId = My.MyApplication.QueryTwainSource(gdImaging, ViewImage.GetControlHandle(Me, 824, 789), 299, 302)
                                If m_imageId <> 0 Then
                                    cptImages += 1
                                    ShowDoc(m_imageId)

                                    ' InvokeLateCall names the dlgm member to call ("Executing
                                    ' OCR", "Pdf Conversion Process", "END_DLG_PROGRESS_"), and
                                    ' pending events are processed so the progress display updates
                                    ' around the OCR call.
                                    ScanHelpers.InvokeLateCall(dlgm, Nothing, "Executing OCR", New Object() {}, Nothing, Nothing, Nothing, True, 526, 614)
                                    ScanHelpers.InvokeLateCall(dlgm, Nothing, "Pdf Conversion Process", New Object() {}, Nothing, Nothing, Nothing, True, 16, 120)
                                    ImagingHelper.ProcessPendingEvents(374, 365)
                                    ResourceAccessor.AddImageToPdfOcr(gdImaging, m_imageIdDoc, m_imageId, dictShortName, DictionaryPath, m_charWhiteList, 54, 29)

                                    ScanHelpers.InvokeLateCall(dlgm, Nothing, "END_DLG_PROGRESS_", New Object() {}, Nothing, Nothing, Nothing, True, 276, 380)

                                    ImagingHelper.ProcessPendingEvents(320, 347)

                                End If
                                'conditions d'arrêt de scan
                            Loop While CInt(ThundernailDoc.GetTwainState(gdImaging, 531, 550)) > 5 And opst > 0
                            ' The loop ends once the TWAIN state drops to 5 or below, meaning no
                            ' transfer is pending; opst is not changed inside the loop. The feeder
                            ' is then switched off, and a batch that produced no page becomes -2.
                            My.MyApplication.ConfigureFeeder(gdImaging, False, 122, 10)
                            My.MyApplication.ConfigureFeeder(gdImaging, False, 83, 34)

                            If cptImages = 0 Then
                                opst = -2
                            End If

                        Else
                            opst = 0
                        End If
                    End If

                Catch ex As Exception
                    Return -1
                End Try

                Return opst
            Else
                'wia source
                Try

                    ' The WIA branch opens by device id, starts the document if needed, then
                    ' switches the feeder on and reapplies the settings before the page loop.
                    If PdfDoc.OpenWiaSource(gdImaging, m_scanWiaSourceId, 87, 112) Then

                        'a initialiser le scanner
                        opst = 1
                        If m_imageIdDoc = 0 Then
                            opst = Me.StartScanDoc()
                        End If
                        ThundernailDoc.SetImagingIndicators(Me.gdImaging, False, 52, 32)
                        SetFeederMode(True)
                        'initialisation paramètre
                        Me.initScanner()
                        Dim isFirstIteration As Boolean = True
                        Me.m_dlgTitle = m_waitTitle
                        Me.m_dlgMessage = m_waitMessage

                        ' Each pass starts a new wait-dialog thread, acquires one page, and pumps
                        ' events until that dialog thread ends, as ScanPageDoc does for a single
                        ' page.
                        Do
                            m_waitThreadStart = New ThreadStart(AddressOf Me.ShowWaitDialog)
                            m_waitThread = New Thread(m_waitThreadStart)
                            DlgWait.ControlThread(m_waitThread, 706, 691)
                            If m_imageId > 0 Then
                                ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 967, 839)
                            End If
                            m_imageId = ImagingHelper.GetScannerInfo(gdImaging, 466, 427)
                            DlgWait.ControlThread(m_waitThread, 222, 172)
                            While My.MyApplication.IsThreadAlive(m_waitThread, 837, 770)
                                ImagingHelper.ProcessPendingEvents(878, 885)
                            End While

                            If m_imageId <> 0 Then
                                ShowDoc(m_imageId)

                                ScanHelpers.InvokeLateCall(dlgm, Nothing, "Executing OCR", New Object() {}, Nothing, Nothing, Nothing, True, 1015, 927)
                                Application.DoEvents()
                                gdImaging.PdfAddGdPictureImageToPdfOCR(Me.m_imageIdDoc, m_imageId, dictShortName, DictionaryPath, Me.m_charWhiteList)
                                ' Here dlgm is called late-bound directly, which needs Option
                                ' Strict Off, while the TWAIN branch goes through InvokeLateCall.
                                dlgm.END_DLG_PROGRESS_()
                                Application.DoEvents()

                                ' Each page is released as soon as it is in the PDF, so only one
                                ' page image is held at a time; its id is cleared so that the next
                                ' pass does not release it again.
                                gdImaging.ReleaseGdPictureImage(m_imageId)
                                m_imageId = 0

                            Else

                                ' An empty first pass means nothing was scanned, giving -2. On
                                ' later passes NoMorePages is the normal end of the batch and
                                ' keeps the success value; any other WIA error turns it into 0.
                                ' Example: three sheets in the feeder give three stored pages,
                                ' then a fourth pass with no image and NoMorePages, and the loop
                                ' exits because the last error is no longer OK.
                                If isFirstIteration = True Then
                                    opst = -2

                                Else

                                    If Not (gdImaging.WiaGetLastError = WiaStatus.NoMorePages) Then
                                        opst = 0
                                    End If


                                End If

                            End If
                            isFirstIteration = False
                        Loop While gdImaging.WiaGetLastError = WiaStatus.OK And opst > 0

                        If Not (IsNothing(m_waitThread)) Then
                            m_waitThread = Nothing
                            m_waitThreadStart = Nothing
                        End If
                        ' The feeder is switched off after the batch, which also re-applies the
                        ' stored paper format for the feeder-off setting.
                        SetFeederMode(False)


                    Else
                        opst = 0

                    End If
                Catch ex As Exception
                    opst = -1
                End Try

                Return opst
            End If
        End Function
        ''' <summary>
        ''' Prepares a caller-driven multi-page scan, to be followed by ScanMultiPagesDoc_ScanPage
        ''' and ScanMultiPagesDoc_End. Returns 1 on success, and 0 when the TWAIN or WIA source
        ''' cannot be opened or any exception occurs.
        ''' </summary>
        Public Function ScanMultiPagesDoc_Init(ByVal withADF As Boolean) As Integer
            Dim opst As Integer = 1 'reussite
            If m_ScanProtocol = 1 Then

                Try
                    ' Only the source-open state skips the reopen here; a TWAIN source that is
                    ' already ready to transfer is reopened and reconfigured, unlike in
                    ' ScanPageDoc and ScanMultiPagesDoc.
                    If ThundernailDoc.GetTwainState(gdImaging, 518, 563) <> TwainStatus.TWAIN_SOURCE_OPEN Then
                        If ThundernailDoc.OpenTwainSource(gdImaging, Me.m_ownerHandle, m_scanSourceName, 381, 279) Then
                            'a initialiser le scanner
                            Me.initScanner()
                            opst = 1
                        Else
                            opst = 0
                            'cancel d1 seule image
                        End If
                    End If

                    If opst = 1 Then


                        'aa initialiser le scanner
                        If withADF Then
                            My.MyApplication.ConfigureFeeder(gdImaging, True, 725, 677)
                            My.MyApplication.ConfigureFeeder(gdImaging, True, 963, 946)
                        Else
                            My.MyApplication.ConfigureFeeder(gdImaging, False, 631, 519)
                            My.MyApplication.ConfigureFeeder(gdImaging, False, 345, 296)
                        End If

                        ' Any page left from earlier is handed to ApplyImageOperation before the
                        ' first ScanMultiPagesDoc_ScanPage call overwrites m_imageId.
                        If m_imageId <> 0 Then
                            ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 618, 746)

                        End If
                    End If

                Catch ex As Exception
                    opst = 0
                End Try
            Else
                Try


                    If PdfDoc.OpenWiaSource(gdImaging, m_scanWiaSourceId, 949, 914) Then

                        If withADF Then
                            SetFeederMode(True)
                        Else
                            SetFeederMode(False)
                        End If

                        If m_imageId <> 0 Then
                            gdImaging.ReleaseGdPictureImage(m_imageId)
                        End If

                    Else
                        opst = 0
                    End If

                Catch ex As Exception
                    opst = 0
                End Try
            End If
            Return opst

        End Function
        ''' <summary>
        ''' Acquires one page for the caller-driven flow and returns it as TIFF bytes in bGdImage
        ''' instead of adding it to a PDF. bGdImage is Nothing when no page was obtained or an
        ''' exception occurred. blankPage is set only when a page was obtained, and the blank test
        ''' runs only when blankCoef is above 0. The return value tells the caller whether to
        ''' request another page.
        ''' </summary>
        Public Function ScanMultiPagesDoc_ScanPage(ByVal nbPagesScan As Integer, ByVal blankCoef As Single, ByRef blankPage As Boolean, ByRef bGdImage As Byte()) As Boolean
            'des variables
            Dim bytesLength As Integer
            Dim opst As Boolean = False
            bGdImage = Nothing
            If m_ScanProtocol = 1 Then
                Try

                    m_imageId = My.MyApplication.QueryTwainSource(gdImaging, m_ownerHandle, 331, 334)
                    If m_imageId <> 0 Then

                        PdfDoc.SaveImageAsBytes(gdImaging, m_imageId, bGdImage, bytesLength, DocumentFormat.DocumentFormatTIFF, TiffCompression.TiffCompressionAUTO, 792, 826)
                        If blankCoef > 0 AndAlso PdfDoc.IsPageBlank(gdImaging, m_imageId, blankCoef, 756, 764) Then
                            blankPage = True
                        Else
                            blankPage = False
                        End If
                        ' The page image is released as soon as its bytes and blank flag are
                        ' taken; m_imageId keeps the released id, so the test below can still see
                        ' that a page came back.
                        ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 86, 214)

                    End If

                    ' True only when the TWAIN state is still above 5, meaning a transfer is
                    ' pending, and this pass produced a page.
                    If CInt(ThundernailDoc.GetTwainState(gdImaging, 1014, 963)) > 5 And m_imageId > 0 Then

                        opst = True
                    End If

                Catch ex As Exception
                    bGdImage = Nothing
                End Try


            Else
                Try
                    m_imageId = ImagingHelper.GetScannerInfo(gdImaging, 315, 322)
                    ' On the first page only (nbPagesScan = 0), an empty result with
                    ' InvokeScannerCommand returning True is retried with the feeder off. The
                    ' feeder is switched back on afterwards, so later pages are unaffected.
                    If m_imageId = 0 And nbPagesScan = 0 And My.MyComputer.InvokeScannerCommand(gdImaging, 616, 594) Then
                        SetFeederMode(False)
                        m_imageId = ImagingHelper.GetScannerInfo(gdImaging, 708, 701)
                        SetFeederMode(True)
                    End If

                    If m_imageId <> 0 Then

                        PdfDoc.SaveImageAsBytes(gdImaging, m_imageId, bGdImage, bytesLength, DocumentFormat.DocumentFormatTIFF, TiffCompression.TiffCompressionAUTO, 202, 232)
                        If blankCoef > 0 AndAlso PdfDoc.IsPageBlank(gdImaging, m_imageId, blankCoef, 743, 751) Then
                            blankPage = True
                        Else
                            blankPage = False
                        End If
                        gdImaging.ReleaseGdPictureImage(m_imageId)

                    End If

                    ' Another WIA page is requested only while the feeder still reports paper and
                    ' this pass produced a page.
                    If gdImaging.WiaIsFeederLoaded And m_imageId > 0 Then

                        opst = True
                    End If

                Catch ex As Exception
                    bGdImage = Nothing
                End Try
            End If
            Return opst

        End Function
        ''' <summary>
        ''' Switches the feeder off for either protocol and returns 1, or 0 if that throws; any open
        ''' document is left untouched.
        ''' </summary>
        Public Function ScanMultiPagesDoc_End() As Integer
            Dim opst As Integer = 1 'reussite'
            If Me.m_ScanProtocol = 1 Then
                Try
                    My.MyApplication.ConfigureFeeder(gdImaging, False, 877, 797)
                    My.MyApplication.ConfigureFeeder(gdImaging, False, 445, 460)

                Catch ex As Exception
                    opst = 0

                End Try
            Else
                Try
                    SetFeederMode(False)
                Catch ex As Exception
                    opst = 0
                End Try
            End If
            Return opst

        End Function
        ''' <summary>
        ''' Turns the given bytes into an OCR PDF. They are loaded as an image, upscaled when below
        ''' 150 dpi, run through OCR in single-column mode with two passes, and saved with the PDF/A
        ''' flag into a fresh stream. That stream's bytes become both m_scanBytes and the return
        ''' value.
        ''' </summary>
        Public Function bPdfTobPdfOcr(ByVal bPdf As Byte(), ByVal dictShortName As String, ByVal DictionaryPath As String) As Byte()
            Dim ReaderTmp As BinaryReader
            Dim imId = PdfDoc.CreateImageFromBytes(gdImaging, bPdf, 224, 155)
            'test if resolution < 150 dpi
            Dim vdpi = PdfDoc.GetResolution(gdImaging, imId, 280, 367)
            ' Example: a 96 dpi image is scaled to 200% with high-quality bicubic interpolation
            ' and passed to AdjustTone, while a 150 dpi image is left as it is.
            If (vdpi < 150) Then
                ViewDoc.ScaleImage(gdImaging, imId, 200.0F, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic, 137, 187)
                ViewImage.AdjustTone(gdImaging, imId, 10, 848, 841)
            End If
            ' The OCR context and pass count are set on the imaging object before SaveOcrPdf,
            ' which performs the OCR with them.
            SetOcrContext(gdImaging, OCRContext.OCRContextSingleColumn, 380, 315)
            ImagingHelper.ReleaseImaging(gdImaging, 801, 887)
            DlgWait.RunImagingSetup(gdImaging, 218, 227)
            ImagingHelper.SetOcrPassCount(gdImaging, 2, 374, 377)
            m_pdfStream = New MemoryStream
            ' SaveOcrPdf ignores its two trailing key arguments; the five empty strings fill the
            ' title, author, subject, keywords and creator, and its String result is discarded.
            SaveOcrPdf(gdImaging, imId, m_pdfStream, dictShortName, DictionaryPath, m_charWhiteList, True, "", "", "", "", "", 888, 872)
            ImagingHelper.ReleaseImaging(gdImaging, 549, 626)
            ResourceAccessor.ApplyImageOperation(gdImaging, imId, 259, 387)
            'init Bytes
            ReDim m_scanBytes(CInt(PdfDoc.GetStreamLength(m_pdfStream, 221, 162) - 1))
            ReaderTmp = New BinaryReader(m_pdfStream)
            ReaderTmp.BaseStream.Position = 0
            m_scanBytes = ReaderTmp.ReadBytes(CInt(m_pdfStream.Length))
            ReaderTmp.Close()

            m_pdfStream.Close()
            m_pdfStream.Dispose()
            m_pdfStream = New MemoryStream
            Return m_scanBytes


        End Function
        ''' <summary>
        ''' Releases the open document if there is one, then closes the scanner side (TWAIN through
        ''' InvokeScannerCommand, WIA through ReleaseImaging) and replaces the PDF stream.
        ''' Exceptions are swallowed at each stage, so the result is 1 in every case. m_imageIdDoc
        ''' keeps its value, so ScanAlreadyStarted does not change.
        ''' </summary>
        Public Function EndScan() As Integer
            Dim m_res As Integer = 1 'reussite
            If m_imageIdDoc <> 0 Then
                Try
                    ResourceAccessor.ApplyImageOperation(gdImaging, m_imageIdDoc, 307, 434)

                Catch ex As Exception
                End Try
            End If
            Try
                If Me.m_ScanProtocol = 1 Then
                    My.MyComputer.InvokeScannerCommand(gdImaging, 518, 570)
                Else
                    ImagingHelper.ReleaseImaging(gdImaging, 81, 9)
                End If

                If Not (IsNullObject(m_pdfStream, 393, 422)) Then
                    m_pdfStream.Dispose()
                    m_pdfStream = New MemoryStream
                End If


            Catch ex As Exception

            End Try
            Return m_res
        End Function
        ''' <summary>
        ''' Ids of 0 or below are ignored. Otherwise the viewer switches to best fit, shows the
        ''' image, and processes pending events so it repaints inside long scan loops. Always
        ''' returns True.
        ''' </summary>
        Public Function ShowDoc(ByVal imageId As Integer) As Boolean
            If imageId <= 0 Then
                Return True
            Else
                DlgWait.SetZoomMode(gdViewer, ViewerZoomMode.ZoomModeBestFit, 459, 384)
                ImagingHelper.DisplayImage(gdViewer, imageId, 345, 361)
                Application.DoEvents()
                Return True

            End If
        End Function
        ''' <summary>
        ''' zoomIn and zoomOUT differ only in the key pair passed to NavigateViewer.
        ''' </summary>
        Public Sub zoomIn()
            My.MyComputer.NavigateViewer(gdViewer, 900, 1021)
        End Sub
        Public Sub zoomOUT()
            My.MyComputer.NavigateViewer(gdViewer, 439, 461)
        End Sub
        Public Sub zoom100p100()
            PdfDoc.SetViewerZoom(gdViewer, 1, 127, 60)
        End Sub
        Public Sub zoomBestFit()
            DlgWait.SetZoomMode(gdViewer, ViewerZoomMode.ZoomModeBestFit, 489, 418)
        End Sub
        ''' <summary>
        ''' Re-fits the viewer after the panel is resized. The zoom mode and factor are read before
        ''' ConfigureViewer and written back after it, so the user's zoom survives the resize; the
        ''' factor is restored only in custom mode, where it is not computed from the mode.
        ''' </summary>
        Public Sub setNewSize()

            Dim m_zoom As ViewerZoomMode = DlgWait.GetZoomMode(gdViewer, 70, 27)
            Dim m_currentZoom As Single = CSng(ImagingHelper.GetViewerZoom(gdViewer, 416, 427))
            ScanHelpers.ConfigureViewer(gdViewer, DlgWait.GetDimension(Me, 110, 93), DlgWait.GetDimension(Me, 721, 741))
            gdViewer.ZoomMode = m_zoom
            If m_zoom = ViewerZoomMode.ZoomModeCustom Then
                gdViewer.Zoom = m_currentZoom
            End If
        End Sub
        Public Sub rotate90()
            ViewImage.RotateViewer(gdViewer, RotateFlipType.Rotate90FlipNone, 563, 624)

        End Sub
        ''' <summary>
        ''' Passes the current page to ApplyImageOperation and then empties the viewer.
        ''' </summary>
        Public Sub resetShowDoc()
            If m_imageId <> 0 Then
                ResourceAccessor.ApplyImageOperation(gdImaging, m_imageId, 35, 163)
            End If
            gdViewer.Clear()
        End Sub
        ''' <summary>
        ''' Returns the source names for the current protocol, or Nothing rather than an empty array
        ''' when there are none. TWAIN names are fetched 1-based from GetTwainSourceName; WIA
        ''' entries use the same "name &gt; type" form as getListScanners.
        ''' </summary>
        Public Function getScanNames() As String()

            Dim m_count As Integer
            Dim names() As String
            If m_ScanProtocol = 1 Then
                m_count = My.MyApplication.QueryTwainSource(gdImaging, ViewImage.GetControlHandle(Me, 727, 762), 885, 881)
                If m_count > 0 Then
                    ReDim names(m_count - 1)
                    For m_pos As Integer = 0 To m_count - 1
                        names(m_pos) = ImagingHelper.GetTwainSourceName(gdImaging, ViewImage.GetControlHandle(Me, 463, 482), m_pos + 1, 720, 726)
                    Next
                    Return names

                Else
                    Return Nothing
                End If

            Else
                m_count = ImagingHelper.GetScannerInfo(gdImaging, 782, 884)


                If m_count > 0 Then
                    ReDim names(m_count - 1)
                    For m_pos As Integer = 0 To m_count - 1
                        ' WIA source calls are 1-based, as in getListScanners.
                        names(m_pos) = DlgWait.GetSourceName(gdImaging, m_pos + 1, 247, 228) & " > " & gdImaging.WiaGetSourceType(m_pos + 1).ToString
                    Next
                    Return names

                Else

                    Return Nothing

                End If


            End If
        End Function
        ''' <summary>
        ''' The stored name is cleared first, whatever follows. TWAIN acts only when the source is
        ''' in the source-open state; it runs a second InvokeScannerCommand only if the first
        ''' returns True, and returns that second result. WIA closes the source and always returns
        ''' True.
        ''' </summary>
        Public Function closeDefaultSourceName() As Boolean
            m_scanSourceName = ""
            If m_ScanProtocol = 1 Then
                If ThundernailDoc.GetTwainState(gdImaging, 230, 211) = TwainStatus.TWAIN_SOURCE_OPEN Then
                    If My.MyComputer.InvokeScannerCommand(gdImaging, 746, 727) Then
                        Return My.MyComputer.InvokeScannerCommand(gdImaging, 448, 508)
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                gdImaging.WiaCloseSource()
                Return True

            End If
        End Function
        ''' <summary>
        ''' No return type is declared, so the function returns an Object holding the Boolean open
        ''' result.
        ''' </summary>
        Public Function openDefaultSourceName()
            If m_ScanProtocol = 1 Then
                Return ThundernailDoc.OpenTwainSource(gdImaging, ViewImage.GetControlHandle(Me, 770, 815), m_scanSourceName, 944, 986)
            Else

                Return gdImaging.WiaOpenSource(m_scanWiaSourceId)
            End If
        End Function
        ''' <summary>
        ''' Both protocols return m_scanSourceName; for WIA this is the display name kept by
        ''' selectListScanners or initParam, not the id used to reopen the source.
        ''' </summary>
        Public Function getDefaultSourceName() As String
            If m_ScanProtocol = 1 Then
                Return m_scanSourceName
            Else
                Return m_scanSourceName
            End If

        End Function

#End Region

#Region "private methods"
        ''' <summary>
        ''' Replaces out-of-range settings with defaults before OpenScanner applies them. A
        ''' resolution outside 150 to 300 becomes 200, so 600 becomes 200 while 150 and 300 stay. A
        ''' colour outside 1 to 4 becomes 3. Any paper format other than the five known names,
        ''' including an empty string, becomes "A4".
        ''' </summary>
        Private Sub CheckScanParams()
            If (m_scanResolution < 150) Or (m_scanResolution > 300) Then
                m_scanResolution = 200
            End If

            If (m_scanColor < 1) Or (m_scanColor > 4) Then
                m_scanColor = 3
            End If


            If (My.MyComputer.CompareStrings(m_scanPaperFormat, "Letter", False, 744, 682) <> 0) And (My.MyComputer.CompareStrings(m_scanPaperFormat, "A4", False, 94, 28) <> 0) And (My.MyComputer.CompareStrings(m_scanPaperFormat, "A4landscape", False, 841, 779) <> 0) And (My.MyComputer.CompareStrings(m_scanPaperFormat, "Legal", False, 700, 766) <> 0) And (m_scanPaperFormat <> "Auto") Then
                m_scanPaperFormat = "A4"
            End If


        End Sub
#End Region
        ''' <summary>
        ''' Delegates to ScanHelpers.RenderPdfToBytes with the same arguments; the converted
        ''' document arrives through bPdfOut.
        ''' </summary>
        Public Function reducePdf(ByVal scaleFactor As Single, ByVal jpegQualColor As Integer, ByVal jpegQualGray As Integer, ByVal bPdfIn As Byte(), ByRef bPdfOut As Byte()) As Boolean
            Return ScanHelpers.RenderPdfToBytes(scaleFactor, jpegQualColor, jpegQualGray, bPdfIn, bPdfOut)

        End Function

#Region "helpers"
        ''' <summary>
        ''' Ignores both key arguments, as do most helpers below. ApplyColor, SetViewerOption,
        ''' GetPdfPageNumber, StartOrCancelWorker, SetProgressValue and GetAnnotationText instead
        ''' choose their action from key2 Xor key1.
        ''' </summary>
        Friend Shared Function IsNullObject(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return IsNothing(value)
        End Function

        ''' <summary>
        ''' key2 Xor key1 selects the property: 47 sets BackColor, 48 sets ForeColor, and any other
        ''' value does nothing. Example: key1 = 40 and key2 = 7 give 47, so BackColor changes.
        ''' </summary>
        Friend Shared Sub ApplyColor(ByVal target As Control, ByVal newColor As Color, ByVal key1 As Integer, ByVal key2 As Integer)
            Select Case key2 Xor key1
                Case 47
                    target.BackColor = newColor
                Case 48
                    target.ForeColor = newColor
            End Select
        End Sub

        ''' <summary>
        ''' Each XOR value from 93 to 105 sets one Boolean viewer option; a value outside that range
        ''' leaves the viewer unchanged.
        ''' </summary>
        Friend Shared Sub SetViewerOption(ByVal viewer As GdViewer, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            Select Case key2 Xor key1
                Case 93
                    viewer.DisplayQualityAuto = value
                Case 94
                    viewer.AnimateGIF = value
                Case 95
                    viewer.ContinuousViewMode = value
                Case 96
                    viewer.EnableMenu = value
                Case 97
                    viewer.EnableMouseWheel = value
                Case 98
                    viewer.ForceScrollBars = value
                Case 99
                    viewer.ForceTemporaryModeForImage = value
                Case 100
                    viewer.ForceTemporaryModeForPDF = value
                Case 101
                    viewer.IgnoreDocumentResolution = value
                Case 102
                    viewer.KeepDocumentPosition = value
                Case 103
                    viewer.LockViewer = value
                Case 104
                    viewer.ScrollBars = value
                Case 105
                    viewer.PrintSetShowPrintingProgress(value)
            End Select
        End Sub

        Friend Shared Sub SetLabelImage(ByVal target As Label, ByVal img As Image, ByVal key1 As Integer, ByVal key2 As Integer)
            target.Image = img
        End Sub

        Friend Shared Sub SetViewerCursor(ByVal viewer As GdViewer, ByVal newCursor As Cursor, ByVal key1 As Integer, ByVal key2 As Integer)
            viewer.Cursor = newCursor
        End Sub

        ''' <summary>
        ''' 91 returns the page count, 92 the page image count and 93 the current page; any other
        ''' XOR value returns 0, which cannot be told apart from a real zero.
        ''' </summary>
        Friend Shared Function GetPdfPageNumber(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Select Case key2 Xor key1
                Case 91
                    Return pdf.GetPageCount()
                Case 92
                    Return pdf.GetPageImageCount()
                Case 93
                    Return pdf.GetCurrentPage()
            End Select
            Return 0
        End Function

        Friend Shared Function SelectPdfPage(ByVal pdf As GdPicturePDF, ByVal page As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return pdf.SelectPage(page)
        End Function

        Friend Shared Sub SetPdfJpegQuality(ByVal pdf As GdPicturePDF, ByVal quality As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
            pdf.SetJpegQuality(quality)
        End Sub

        Friend Shared Function CreateImageFromBitmap(ByVal imaging As GdPictureImaging, ByVal bmp As Bitmap, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return imaging.CreateGdPictureImageFromBitmap(bmp)
        End Function

        ''' <summary>
        ''' Sets Position directly; on a MemoryStream, a position past the end is accepted, and the
        ''' next write extends the stream to it.
        ''' </summary>
        Friend Shared Sub SeekStream(ByVal target As Stream, ByVal position As Long, ByVal key1 As Integer, ByVal key2 As Integer)
            target.Position = position
        End Sub

        Friend Shared Function GetComboItems(ByVal combo As ComboBox, ByVal key1 As Integer, ByVal key2 As Integer) As ComboBox.ObjectCollection
            Return combo.Items
        End Function

        Friend Shared Function GetImageIntent(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As WiaImageIntent
            Return imaging.WiaGetImageIntent()
        End Function

        ''' <summary>
        ''' 94 starts the worker and 95 requests cancellation; any other XOR value does nothing.
        ''' </summary>
        Friend Shared Sub StartOrCancelWorker(ByVal worker As BackgroundWorker, ByVal key1 As Integer, ByVal key2 As Integer)
            Select Case key2 Xor key1
                Case 94
                    worker.RunWorkerAsync()
                Case 95
                    worker.CancelAsync()
            End Select
        End Sub

        ''' <summary>
        ''' Blocks the calling thread for the given milliseconds; on the UI thread, no messages are
        ''' processed meanwhile.
        ''' </summary>
        Friend Shared Sub Pause(ByVal milliseconds As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
            Thread.Sleep(milliseconds)
        End Sub

        Friend Shared Sub SetOcrContext(ByVal imaging As GdPictureImaging, ByVal context As OCRContext, ByVal key1 As Integer, ByVal key2 As Integer)
            imaging.OCRTesseractSetOCRContext(context)
        End Sub

        ''' <summary>
        ''' 9 to 12 set Maximum, Minimum, Value and Step in that order. Setting Value outside the
        ''' bar's Minimum to Maximum range makes ProgressBar throw ArgumentOutOfRangeException.
        ''' </summary>
        Friend Shared Sub SetProgressValue(ByVal bar As ProgressBar, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
            Select Case key2 Xor key1
                Case 9
                    bar.Maximum = value
                Case 10
                    bar.Minimum = value
                Case 11
                    bar.Value = value
                Case 12
                    bar.Step = value
            End Select
        End Sub

        Friend Shared Function SaveOcrPdf(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal target As Stream, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return imaging.SaveAsPDFOCR(imageId, target, dictionary, dictionaryPath, charWhiteList, pdfA, title, author, subject, keywords, creator)
        End Function

        ''' <summary>
        ''' Type.GetType returns Nothing when the name cannot be resolved, so callers must check the
        ''' result.
        ''' </summary>
        Friend Shared Function GetTypeByName(ByVal typeName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Type
            Return Type.GetType(typeName)
        End Function

        Friend Shared Function GetPointX(ByRef pt As Point, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return pt.X
        End Function

        Friend Shared Sub DrawImageRect(ByVal g As Graphics, ByVal img As Image, ByVal destRect As Rectangle, ByVal srcRect As Rectangle, ByVal unit As GraphicsUnit, ByVal key1 As Integer, ByVal key2 As Integer)
            g.DrawImage(img, destRect, srcRect, unit)
        End Sub

        Friend Shared Function GetAnnotation(ByVal viewer As GdViewer, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Annotation
            Return viewer.GetAnnotationFromIdx(index)
        End Function

        ''' <summary>
        ''' 61 gives the font name, 62 the text, and any other XOR value Nothing.
        ''' </summary>
        Friend Shared Function GetAnnotationText(ByVal annotation As AnnotationText, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Select Case key2 Xor key1
                Case 61
                    Return annotation.FontName
                Case 62
                    Return annotation.Text
            End Select
            Return Nothing
        End Function

        Friend Shared Function ConcatStrings(ByVal first As String, ByVal second As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return first + second
        End Function

        ''' <summary>
        ''' String.Chars throws IndexOutOfRangeException when index lies outside the string.
        ''' </summary>
        Friend Shared Function GetCharAt(ByVal text As String, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Char
            Return text.Chars(index)
        End Function
#End Region

    End Class
End Namespace
