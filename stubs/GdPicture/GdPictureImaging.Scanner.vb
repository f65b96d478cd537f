' Stand-in for the GdPicture imaging SDK: the scanner (TWAIN and WIA). There is no device: one
' source whose feeder is a folder named by the environment variable GDPICTURE_FEEDER; each
' acquisition takes the next image file in name order, and an empty feeder means no more pages.
Imports System.IO

Partial Public Class GdPictureImaging

#Region "Device"
    ' The single source, as both protocols list it. Its WIA id uses the Windows imaging device class.
    Private Const DeviceName As String = "Feeder folder"
    Private Const WiaSourceId As String = "{6BDD1FC6-810F-11D0-BEC7-08002BE2092F}\0000"
    Private Const WiaSourceType As String = "Scanner"
    Private Const FeederVariable As String = "GDPICTURE_FEEDER"
    Private Const OutputTray As String = "scanned"
    Private Const FeederWidth As Double = 8.5
    Private Shared ReadOnly PageExtensions As String() = {".tif", ".tiff", ".png", ".jpg", ".jpeg", ".bmp"}

    ' TWAIN session state (1 pre-session, 2 manager loaded, 3 manager open, 4 source open,
    ' 6 transfer ready) and the source settings, kept per object.
    Private _twainState As Integer = 1
    Private _twainResolution As Integer = 200
    Private _twainPixelType As TwainPixelType = TwainPixelType.TWPT_RGB
    Private _twainBitDepth As Integer = 24
    Private _twainPaperSize As TwainPaperSize = TwainPaperSize.A4
    Private _twainLayout As Double() = {0, 0, 8.27, 11.69}
    Private _twainHideUI As Boolean
    Private _twainFeederEnabled As Boolean
    Private _twainAutoFeed As Boolean

    Private _wiaOpen As Boolean
    Private _wiaLastError As WiaStatus = WiaStatus.OK
    Private _wiaFeederMode As Boolean
    Private _wiaIndicators As Boolean = True
    Private _wiaHorizontalResolution As Integer = 200
    Private _wiaVerticalResolution As Integer = 200
    Private _wiaIntent As WiaImageIntent = WiaImageIntent.ColorIntent
    Private _wiaLayout As Double() = {0, 0, 8.27, 11.69}

    ''' <summary>The pages waiting in the feeder folder in name order; none when it is unset or missing.</summary>
    Private Shared Function FeederPages() As String()
        Dim folder As String = Environment.GetEnvironmentVariable(FeederVariable)
        If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return New String() {}
        Return Directory.GetFiles(folder).Where(Function(f) PageExtensions.Contains(Path.GetExtension(f).ToLowerInvariant())) _
            .OrderBy(Function(f) Path.GetFileName(f), StringComparer.OrdinalIgnoreCase).ToArray()
    End Function

    ''' <summary>
    ''' Takes the next page out of the feeder into the output tray and delivers it as the source
    ''' is set: bitonal (1 bpp), gray (8-bit) or as is, at the set resolution. 0 when the feeder
    ''' is empty.
    ''' </summary>
    Private Function AcquireFromFeeder(ByVal bitonal As Boolean, ByVal gray As Boolean, ByVal xDpi As Integer, ByVal yDpi As Integer) As Integer
        Dim pages As String() = FeederPages()
        If pages.Length = 0 Then Return 0
        Dim tray As String = Path.Combine(Path.GetDirectoryName(pages(0)), OutputTray)
        Dim target As String = Path.Combine(tray, Path.GetFileName(pages(0)))
        Directory.CreateDirectory(tray)
        If File.Exists(target) Then File.Delete(target)
        File.Move(pages(0), target)

        Dim imageId As Integer = CreateGdPictureImageFromFile(target)
        If imageId = 0 Then Return 0
        If bitonal Then
            ConvertTo1Bpp(imageId)
        ElseIf gray Then
            ConvertToGrayScale(imageId)
        End If
        SetHorizontalResolution(imageId, xDpi)
        SetVerticalResolution(imageId, yDpi)
        Return imageId
    End Function

    ''' <summary>Names, ids and types are 1-based; any other index gives an empty string.</summary>
    Private Shared Function SourceValue(ByVal index As Integer, ByVal value As String) As String
        If index = 1 Then Return value
        Return String.Empty
    End Function
#End Region

#Region "TWAIN"
    Public Function TwainGetSourceCount(ByVal handle As IntPtr) As Integer
        ' Listing the sources opens the source manager.
        _twainState = Math.Max(_twainState, 3)
        Return 1
    End Function
    Public Function TwainGetSourceName(ByVal handle As IntPtr, ByVal index As Integer) As String
        Return SourceValue(index, DeviceName)
    End Function
    Public Function TwainOpenSource(ByVal handle As IntPtr, ByVal sourceName As String) As Boolean
        ' As in TWAIN, an empty name opens the default source, here the only one.
        If Not (String.IsNullOrEmpty(sourceName) OrElse sourceName = DeviceName) Then Return False
        _twainState = Math.Max(_twainState, 4)
        Return True
    End Function
    Public Function TwainGetState() As TwainStatus
        Return CType(_twainState, TwainStatus)
    End Function
    Public Function TwainCloseSource() As Boolean
        If _twainState < 4 Then Return False
        _twainState = 3
        Return True
    End Function
    Public Function TwainCloseSourceManager() As Boolean
        If _twainState < 3 Then Return False
        _twainState = 2
        Return True
    End Function
    Public Function TwainAcquireToGdPictureImage(ByVal handle As IntPtr) As Integer
        If _twainState < 4 Then Return 0
        Try
            Return AcquireFromFeeder(_twainPixelType = TwainPixelType.TWPT_BW, _twainPixelType = TwainPixelType.TWPT_GRAY, _twainResolution, _twainResolution)
        Finally
            ' More transfers are pending only while the enabled feeder still holds pages.
            _twainState = If(_twainFeederEnabled AndAlso FeederPages().Length > 0, 6, 4)
        End Try
    End Function
    Public Function TwainSetFeederEnabled(ByVal value As Boolean) As Boolean
        _twainFeederEnabled = value
        Return True
    End Function
    Public Function TwainSetAutoFeed(ByVal value As Boolean) As Boolean
        _twainAutoFeed = value
        Return True
    End Function
    Public Sub TwainSetHideUI(ByVal value As Boolean)
        _twainHideUI = value
    End Sub
    Public Function TwainGetHideUI() As Boolean
        Return _twainHideUI
    End Function
    Public Function TwainShowSetupDialogSource(ByVal handle As IntPtr) As Boolean
        ' There is no device user interface: the single source is opened and kept as set.
        Return TwainOpenSource(handle, DeviceName)
    End Function
    Public Function TwainSetResolution(ByVal resolution As Integer) As Boolean
        If resolution <= 0 Then Return False
        _twainResolution = resolution
        Return True
    End Function
    Public Function TwainGetCurrentResolution() As Integer
        Return _twainResolution
    End Function
    Public Function TwainSetPixelType(ByVal pixelType As TwainPixelType) As Boolean
        _twainPixelType = pixelType
        Return True
    End Function
    Public Function TwainGetPixelType() As TwainPixelType
        Return _twainPixelType
    End Function
    Public Function TwainSetBitDepth(ByVal bitDepth As Integer) As Boolean
        _twainBitDepth = bitDepth
        Return True
    End Function
    Public Function TwainSetPaperSize(ByVal paperSize As TwainPaperSize) As Boolean
        If Not [Enum].IsDefined(GetType(TwainPaperSize), paperSize) Then Return False
        _twainPaperSize = paperSize
        Return True
    End Function
    Public Function TwainGetPaperSize() As TwainPaperSize
        Return _twainPaperSize
    End Function
    Public Function TwainSetImageLayout(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) As Boolean
        _twainLayout = New Double() {left, top, right, bottom}
        Return True
    End Function
    Public Function TwainGetImageLayout(ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double) As Boolean
        left = _twainLayout(0) : top = _twainLayout(1) : right = _twainLayout(2) : bottom = _twainLayout(3)
        Return True
    End Function
#End Region

#Region "WIA"
    Public Function WiaGetSourceCount() As Integer
        Return 1
    End Function
    Public Function WiaGetSourceName(ByVal index As Integer) As String
        Return SourceValue(index, DeviceName)
    End Function
    Public Function WiaGetSourceID(ByVal index As Integer) As String
        Return SourceValue(index, WiaSourceId)
    End Function
    Public Function WiaGetSourceType(ByVal index As Integer) As String
        Return SourceValue(index, WiaSourceType)
    End Function
    Public Function WiaSelectSource() As GdPictureStatus
        ' There is no selection dialog: the single source is selected.
        Return If(WiaOpenSource(WiaSourceId), GdPictureStatus.OK, GdPictureStatus.GenericError)
    End Function
    Public Function WiaOpenSource(ByVal sourceId As String) As Boolean
        If sourceId <> WiaSourceId Then Return False
        _wiaOpen = True
        Return True
    End Function
    Public Sub WiaCloseSource()
        _wiaOpen = False
    End Sub
    Public Function WiaAcquireToGdPictureImage() As Integer
        ' A closed source delivers nothing, like an empty feeder.
        Dim imageId As Integer = 0
        If _wiaOpen Then
            imageId = AcquireFromFeeder(_wiaIntent = WiaImageIntent.TextIntent, _wiaIntent = WiaImageIntent.GrayscaleIntent, _wiaHorizontalResolution, _wiaVerticalResolution)
        End If
        _wiaLastError = If(imageId <> 0, WiaStatus.OK, WiaStatus.NoMorePages)
        Return imageId
    End Function
    Public Function WiaGetLastError() As WiaStatus
        Return _wiaLastError
    End Function
    Public Function WiaIsFeederLoaded() As Boolean
        Return FeederPages().Length > 0
    End Function
    Public Function WiaSetFeederMode(ByVal value As Boolean) As Boolean
        _wiaFeederMode = value
        Return True
    End Function
    Public Function WiaGetFeederMode() As Boolean
        Return _wiaFeederMode
    End Function
    Public Function WiaGetHorizontalSheetFeedSize() As Double
        Return FeederWidth
    End Function
    Public Sub WiaSetIndicators(ByVal value As Boolean)
        _wiaIndicators = value
    End Sub
    Public Function WiaShowSetupDialogSource() As Boolean
        ' There is no device user interface: the single source is opened and kept as set.
        Return WiaOpenSource(WiaSourceId)
    End Function
    Public Function WiaSetHorizontalResolution(ByVal resolution As Integer) As Boolean
        If resolution <= 0 Then Return False
        _wiaHorizontalResolution = resolution
        Return True
    End Function
    Public Function WiaSetVerticalResolution(ByVal resolution As Integer) As Boolean
        If resolution <= 0 Then Return False
        _wiaVerticalResolution = resolution
        Return True
    End Function
    Public Function WiaGetHorizontalResolution() As Integer
        Return _wiaHorizontalResolution
    End Function
    Public Function WiaSetImageIntent(ByVal intent As WiaImageIntent) As Boolean
        _wiaIntent = intent
        Return True
    End Function
    Public Function WiaGetImageIntent() As WiaImageIntent
        Return _wiaIntent
    End Function
    Public Function WiaSetImageLayout(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) As Boolean
        _wiaLayout = New Double() {left, top, right, bottom}
        Return True
    End Function
    Public Function WiaGetImageLayout(ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double) As Boolean
        left = _wiaLayout(0) : top = _wiaLayout(1) : right = _wiaLayout(2) : bottom = _wiaLayout(3)
        Return True
    End Function
#End Region

End Class
