' Stand-in for the GdPicture imaging SDK: image creation, editing and saving on the shared image
' table (System.Drawing), and OCR into PDF handed on to Debian's tesseract.
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class GdPictureImaging
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Throw New NotImplementedException()
    End Sub

#Region "Images"
    Public Function CreateGdPictureImageFromBitmap(ByVal bitmap As Bitmap) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function CreateGdPictureImageFromByteArray(ByVal data As Byte()) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function CreateGdPictureImageFromClipboard() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function CreateGdPictureImageFromFile(ByVal path As String) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function CopyGdPictureImage(ByVal imageId As Integer) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function CreateClonedGdPictureImage(ByVal imageId As Integer) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function ReleaseGdPictureImage(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function GetBitmapFromGdPictureImage(ByVal imageId As Integer) As Bitmap
        Throw New NotImplementedException()
    End Function
    Public Function GetWidth(ByVal imageId As Integer) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetHeight(ByVal imageId As Integer) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetBitDepth(ByVal imageId As Integer) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetHorizontalResolution(ByVal imageId As Integer) As Single
        Throw New NotImplementedException()
    End Function
    Public Function GetVerticalResolution(ByVal imageId As Integer) As Single
        Throw New NotImplementedException()
    End Function
    Public Function SetHorizontalResolution(ByVal imageId As Integer, ByVal dpi As Single) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SetVerticalResolution(ByVal imageId As Integer, ByVal dpi As Single) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function IsBlank(ByVal imageId As Integer, ByVal confidence As Single) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function IsGrayscale(ByVal imageId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function RotateAngle(ByVal imageId As Integer, ByVal angle As Single) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function RotateFlip(ByVal imageId As Integer, ByVal rotation As RotateFlipType) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function Resize(ByVal imageId As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As InterpolationMode) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function ResizeImage(ByVal imageId As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As InterpolationMode) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function Scale(ByVal imageId As Integer, ByVal percent As Single, ByVal mode As InterpolationMode) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function Crop(ByVal imageId As Integer, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function Deskew(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function AutoDeskew(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function ConvertTo1Bpp(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function ConvertToGrayScale(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function ConvertTo8BppGrayScaleAdv(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function FxGrayscale(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SetBrightness(ByVal imageId As Integer, ByVal percent As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SetContrast(ByVal imageId As Integer, ByVal percent As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Sub SetROI(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub ResetROI()
        Throw New NotImplementedException()
    End Sub
    Public Sub ResetImagingStatus(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
    Public Sub SetLastImagingStatus(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
    Public Function SaveAsByteArray(ByVal imageId As Integer, ByRef data As Byte(), ByRef length As Integer, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SaveAsStream(ByVal imageId As Integer, ByVal stream As Stream, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SaveToStream(ByVal imageId As Integer, ByVal stream As Stream, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Sub TiffOpenMultiPageForWrite(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
    Public Sub GifOpenMultiFrameForWrite(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
#End Region

#Region "OCR"
    Public Sub OCRTesseractSetOCRContext(ByVal context As OCRContext)
        Throw New NotImplementedException()
    End Sub
    Public Sub OCRTesseractSetPassCount(ByVal count As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Function OCRTesseractApplyDefaults() As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Sub OCRTesseractReinit()
        Throw New NotImplementedException()
    End Sub
    Public Sub OCRTesseractClear()
        Throw New NotImplementedException()
    End Sub
    Public Function SaveAsPDFOCR(ByVal imageId As Integer, ByVal stream As Stream, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String) As String
        Throw New NotImplementedException()
    End Function
    Public Function PdfOCRStart(ByVal stream As Stream, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function PdfAddGdPictureImageToPdfOCR(ByVal pdfId As Integer, ByVal imageId As Integer, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, Optional ByVal timeout As Integer = 0) As String
        Throw New NotImplementedException()
    End Function
    Public Function PdfOCRStop(ByVal pdfId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
#End Region

End Class
