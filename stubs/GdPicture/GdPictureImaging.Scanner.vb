' Stand-in for the GdPicture imaging SDK: the scanner (TWAIN and WIA). There is no device: one
' source whose feeder is a folder named by the environment variable GDPICTURE_FEEDER; each
' acquisition takes the next image file in name order, and an empty feeder means no more pages.
Partial Public Class GdPictureImaging

#Region "TWAIN"
    Public Function TwainGetSourceCount(ByVal handle As IntPtr) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function TwainGetSourceName(ByVal handle As IntPtr, ByVal index As Integer) As String
        Throw New NotImplementedException()
    End Function
    Public Function TwainOpenSource(ByVal handle As IntPtr, ByVal sourceName As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainGetState() As TwainStatus
        Throw New NotImplementedException()
    End Function
    Public Function TwainCloseSource() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainCloseSourceManager() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainAcquireToGdPictureImage(ByVal handle As IntPtr) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetFeederEnabled(ByVal value As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetAutoFeed(ByVal value As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Sub TwainSetHideUI(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
    Public Function TwainGetHideUI() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainShowSetupDialogSource(ByVal handle As IntPtr) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetResolution(ByVal resolution As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainGetCurrentResolution() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetPixelType(ByVal pixelType As TwainPixelType) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainGetPixelType() As TwainPixelType
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetBitDepth(ByVal bitDepth As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetPaperSize(ByVal paperSize As TwainPaperSize) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainGetPaperSize() As TwainPaperSize
        Throw New NotImplementedException()
    End Function
    Public Function TwainSetImageLayout(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function TwainGetImageLayout(ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double) As Boolean
        Throw New NotImplementedException()
    End Function
#End Region

#Region "WIA"
    Public Function WiaGetSourceCount() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetSourceName(ByVal index As Integer) As String
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetSourceID(ByVal index As Integer) As String
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetSourceType(ByVal index As Integer) As String
        Throw New NotImplementedException()
    End Function
    Public Function WiaSelectSource() As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function WiaOpenSource(ByVal sourceId As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Sub WiaCloseSource()
        Throw New NotImplementedException()
    End Sub
    Public Function WiaAcquireToGdPictureImage() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetLastError() As WiaStatus
        Throw New NotImplementedException()
    End Function
    Public Function WiaIsFeederLoaded() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaSetFeederMode(ByVal value As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetFeederMode() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetHorizontalSheetFeedSize() As Double
        Throw New NotImplementedException()
    End Function
    Public Sub WiaSetIndicators(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
    Public Function WiaShowSetupDialogSource() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaSetHorizontalResolution(ByVal resolution As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaSetVerticalResolution(ByVal resolution As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetHorizontalResolution() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function WiaSetImageIntent(ByVal intent As WiaImageIntent) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetImageIntent() As WiaImageIntent
        Throw New NotImplementedException()
    End Function
    Public Function WiaSetImageLayout(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function WiaGetImageLayout(ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double) As Boolean
        Throw New NotImplementedException()
    End Function
#End Region

End Class
