' Stand-in for the GdPicture imaging SDK: image creation, editing and saving on the shared image
' table (System.Drawing), and OCR into PDF handed on to Debian's tesseract.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Partial Public Class GdPictureImaging
    Implements IDisposable

    ' One lock for every bitmap this class reads or edits, so that two threads never work on one
    ' GDI+ bitmap at once, nor on one that is being replaced or released.
    Private Shared ReadOnly _gate As New Object
    Private Shared _lastOcrDocumentId As Integer

    ' The region of interest; Rectangle.Empty means the whole image.
    Private _roi As Rectangle = Rectangle.Empty
    ' SingleColumn maps to tesseract's --psm 4; 0 leaves tesseract's automatic page segmentation.
    Private _ocrContext As OCRContext = 0
    Private ReadOnly _ocrDocuments As New Dictionary(Of Integer, OcrDocument)

    ' A multi-page OCR PDF being built: one tesseract PDF per page, merged by PdfOCRStop.
    Private Class OcrDocument
        Public Target As Stream
        Public PdfA As Boolean
        Public Title, Author, Subject, Keywords, Creator As String
        Public ReadOnly Pages As New List(Of Byte())
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Images belong to the process-wide table and outlive this object; unfinished OCR
        ' documents are dropped.
        SyncLock _ocrDocuments
            _ocrDocuments.Clear()
        End SyncLock
    End Sub

#Region "Images"
    Public Function CreateGdPictureImageFromBitmap(ByVal bitmap As Bitmap) As Integer
        If bitmap Is Nothing Then Return 0
        Try
            Return Register(bitmap.Clone(New Rectangle(0, 0, bitmap.Width, bitmap.Height), bitmap.PixelFormat))
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function CreateGdPictureImageFromByteArray(ByVal data As Byte()) As Integer
        If data Is Nothing OrElse data.Length = 0 Then Return 0
        Try
            ' The clone holds the decoded first page, free of the stream.
            Using ms As New MemoryStream(data), decoded As New Bitmap(ms)
                Return Register(decoded.Clone(New Rectangle(0, 0, decoded.Width, decoded.Height), decoded.PixelFormat))
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function CreateGdPictureImageFromClipboard() As Integer
        Try
            If Not Clipboard.ContainsImage() Then Return 0
            Using image = Clipboard.GetImage()
                Return Register(New Bitmap(image))
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function CreateGdPictureImageFromFile(ByVal path As String) As Integer
        Try
            Return CreateGdPictureImageFromByteArray(File.ReadAllBytes(path))
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function CopyGdPictureImage(ByVal imageId As Integer) As Integer
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing Then Return 0
            Return ImageStore.Add(image.Clone(New Rectangle(0, 0, image.Width, image.Height), image.PixelFormat))
        End SyncLock
    End Function
    Public Function CreateClonedGdPictureImage(ByVal imageId As Integer) As Integer
        Return CopyGdPictureImage(imageId)
    End Function
    Public Function ReleaseGdPictureImage(ByVal imageId As Integer) As GdPictureStatus
        SyncLock _gate
            Return If(ImageStore.Release(imageId), GdPictureStatus.OK, GdPictureStatus.InvalidParameter)
        End SyncLock
    End Function
    Public Function GetBitmapFromGdPictureImage(ByVal imageId As Integer) As Bitmap
        ' The table's own bitmap: callers copy it before they release the id.
        Return ImageStore.Item(imageId)
    End Function
    Public Function GetWidth(ByVal imageId As Integer) As Integer
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            Return If(image Is Nothing, 0, image.Width)
        End SyncLock
    End Function
    Public Function GetHeight(ByVal imageId As Integer) As Integer
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            Return If(image Is Nothing, 0, image.Height)
        End SyncLock
    End Function
    Public Function GetBitDepth(ByVal imageId As Integer) As Integer
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            Return If(image Is Nothing, 0, System.Drawing.Image.GetPixelFormatSize(image.PixelFormat))
        End SyncLock
    End Function
    Public Function GetHorizontalResolution(ByVal imageId As Integer) As Single
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            Return If(image Is Nothing, 0, image.HorizontalResolution)
        End SyncLock
    End Function
    Public Function GetVerticalResolution(ByVal imageId As Integer) As Single
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            Return If(image Is Nothing, 0, image.VerticalResolution)
        End SyncLock
    End Function
    Public Function SetHorizontalResolution(ByVal imageId As Integer, ByVal dpi As Single) As GdPictureStatus
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing OrElse dpi <= 0 Then Return GdPictureStatus.InvalidParameter
            image.SetResolution(dpi, image.VerticalResolution)
            Return GdPictureStatus.OK
        End SyncLock
    End Function
    Public Function SetVerticalResolution(ByVal imageId As Integer, ByVal dpi As Single) As GdPictureStatus
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing OrElse dpi <= 0 Then Return GdPictureStatus.InvalidParameter
            image.SetResolution(image.HorizontalResolution, dpi)
            Return GdPictureStatus.OK
        End SyncLock
    End Function
    ''' <summary>
    ''' Blank when at most (100 - confidence) % of the pixels stand out from the page's dominant
    ''' tone by more than a quarter of the gray scale; 99.9 allows one pixel in a thousand.
    ''' </summary>
    Public Function IsBlank(ByVal imageId As Integer, ByVal confidence As Single) As Boolean
        Dim px As Integer()
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing Then Return False
            px = Pixels(image)
        End SyncLock
        Dim histogram(255) As Integer
        For Each p In px
            histogram(Luma(p)) += 1
        Next
        Dim background = Array.IndexOf(histogram, histogram.Max())
        Dim marked = 0
        For level = 0 To 255
            If Math.Abs(level - background) > 64 Then marked += histogram(level)
        Next
        Return marked * 100.0 / px.Length <= 100.0 - confidence
    End Function
    Public Function IsGrayscale(ByVal imageId As Integer) As Boolean
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing Then Return False
            Return Classify(Pixels(image)) <= 8
        End SyncLock
    End Function
    ''' <summary>Clockwise, like RotateFlip. Other than right angles, the canvas grows to hold the turned image and the corners are white.</summary>
    Public Function RotateAngle(ByVal imageId As Integer, ByVal angle As Single) As GdPictureStatus
        Dim turn = ((angle Mod 360) + 360) Mod 360
        Select Case turn
            Case 0 : Return If(ImageStore.Item(imageId) Is Nothing, GdPictureStatus.InvalidParameter, GdPictureStatus.OK)
            Case 90 : Return RotateFlip(imageId, RotateFlipType.Rotate90FlipNone)
            Case 180 : Return RotateFlip(imageId, RotateFlipType.Rotate180FlipNone)
            Case 270 : Return RotateFlip(imageId, RotateFlipType.Rotate270FlipNone)
        End Select
        Return Edit(imageId, Function(b) Rotated(b, turn, False))
    End Function
    Public Function RotateFlip(ByVal imageId As Integer, ByVal rotation As RotateFlipType) As GdPictureStatus
        ' The turn is made on a copy: libgdiplus crashes turning in place a bitmap it has drawn.
        Return Edit(imageId, Function(b)
                                 Dim turned = CType(b.Clone(), Bitmap)
                                 turned.RotateFlip(rotation)
                                 Return turned
                             End Function)
    End Function
    Public Function Resize(ByVal imageId As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As InterpolationMode) As GdPictureStatus
        If width <= 0 OrElse height <= 0 Then Return GdPictureStatus.InvalidParameter
        Return Edit(imageId, Function(b) Resized(b, width, height, mode), False)
    End Function
    Public Function ResizeImage(ByVal imageId As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As InterpolationMode) As GdPictureStatus
        Return Resize(imageId, width, height, mode)
    End Function
    Public Function Scale(ByVal imageId As Integer, ByVal percent As Single, ByVal mode As InterpolationMode) As GdPictureStatus
        If percent <= 0 Then Return GdPictureStatus.InvalidParameter
        Return Edit(imageId, Function(b) Resized(b, Math.Max(1, CInt(b.Width * percent / 100)), Math.Max(1, CInt(b.Height * percent / 100)), mode), False)
    End Function
    Public Function Crop(ByVal imageId As Integer, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As GdPictureStatus
        Return Edit(imageId, Function(b)
                                 Dim area = Rectangle.Intersect(New Rectangle(left, top, width, height), New Rectangle(0, 0, b.Width, b.Height))
                                 If area.IsEmpty Then Throw New ArgumentException("The crop rectangle lies outside the image.")
                                 Return Part(b, area)
                             End Function, False)
    End Function
    ''' <summary>
    ''' A copy of an area of an image, made from its pixels: libgdiplus clones a 1 bpp area wrongly when its
    ''' left edge is not on a byte.
    ''' </summary>
    Private Shared Function Part(ByVal image As Bitmap, ByVal area As Rectangle) As Bitmap
        Dim px = Pixels(image), pp(area.Width * area.Height - 1) As Integer
        For y = 0 To area.Height - 1
            Array.Copy(px, (area.Y + y) * image.Width + area.X, pp, y * area.Width, area.Width)
        Next
        Return FromPixels(pp, area.Width, area.Height, image, If(image.PixelFormat = PixelFormat.Format1bppIndexed, 1, Classify(pp)))
    End Function
    ''' <summary>
    ''' Finds the skew of the text lines (projection profile of the dark pixels, within 10 degrees either way) and
    ''' turns the image back by it, keeping its size.
    ''' </summary>
    Public Function Deskew(ByVal imageId As Integer) As GdPictureStatus
        Return Edit(imageId, Function(b)
                                 Dim angle = SkewAngle(b)
                                 If Math.Abs(angle) < 0.05 Then Return b
                                 Return Rotated(b, -angle, True)
                             End Function)
    End Function
    Public Function AutoDeskew(ByVal imageId As Integer) As GdPictureStatus
        Return Deskew(imageId)
    End Function
    ''' <summary>Black where the luminance is under half, white elsewhere.</summary>
    Public Function ConvertTo1Bpp(ByVal imageId As Integer) As GdPictureStatus
        Return Edit(imageId, Function(b) FromPixels(Pixels(b), b.Width, b.Height, b, 1))
    End Function
    Public Function ConvertToGrayScale(ByVal imageId As Integer) As GdPictureStatus
        Return Edit(imageId, Function(b) FromPixels(Pixels(b), b.Width, b.Height, b, 8))
    End Function
    Public Function ConvertTo8BppGrayScaleAdv(ByVal imageId As Integer) As GdPictureStatus
        Return ConvertToGrayScale(imageId)
    End Function
    Public Function FxGrayscale(ByVal imageId As Integer) As GdPictureStatus
        Return ConvertToGrayScale(imageId)
    End Function
    ''' <summary>Adds percent of the full scale to each channel.</summary>
    Public Function SetBrightness(ByVal imageId As Integer, ByVal percent As Integer) As GdPictureStatus
        Dim shift = percent * 255 / 100
        Return Edit(imageId, Function(b) MapChannels(b, Function(v) v + shift))
    End Function
    ''' <summary>Stretches (or, below 0, flattens) each channel around mid-gray by percent.</summary>
    Public Function SetContrast(ByVal imageId As Integer, ByVal percent As Integer) As GdPictureStatus
        Dim factor = (100 + percent) / 100
        Return Edit(imageId, Function(b) MapChannels(b, Function(v) (v - 128) * factor + 128))
    End Function
    ''' <summary>Later rotations, deskew, 1 bpp, gray, brightness and contrast change only this rectangle.</summary>
    Public Sub SetROI(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
        _roi = If(width > 0 AndAlso height > 0, New Rectangle(left, top, width, height), Rectangle.Empty)
    End Sub
    Public Sub ResetROI()
        _roi = Rectangle.Empty
    End Sub
    Public Sub ResetImagingStatus(ByVal value As Boolean)
        ' Status bookkeeping of the SDK: every member here returns its own status, nothing to set.
    End Sub
    Public Sub SetLastImagingStatus(ByVal value As Boolean)
        ' Status bookkeeping of the SDK: every member here returns its own status, nothing to set.
    End Sub
    Public Function SaveAsByteArray(ByVal imageId As Integer, ByRef data As Byte(), ByRef length As Integer, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As GdPictureStatus
        Dim bytes = Encode(imageId, format, encoderParameter)
        length = If(bytes Is Nothing, 0, bytes.Length)
        If bytes Is Nothing Then Return GdPictureStatus.GenericError
        data = bytes
        Return GdPictureStatus.OK
    End Function
    Public Function SaveAsStream(ByVal imageId As Integer, ByVal stream As Stream, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As GdPictureStatus
        If stream Is Nothing Then Return GdPictureStatus.InvalidParameter
        Dim bytes = Encode(imageId, format, encoderParameter)
        If bytes Is Nothing Then Return GdPictureStatus.GenericError
        stream.Write(bytes, 0, bytes.Length)
        Return GdPictureStatus.OK
    End Function
    Public Function SaveToStream(ByVal imageId As Integer, ByVal stream As Stream, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As GdPictureStatus
        Return SaveAsStream(imageId, stream, format, encoderParameter)
    End Function
    Public Sub TiffOpenMultiPageForWrite(ByVal value As Boolean)
        ' Saves here always write one page; no caller writes multi-page TIFF.
    End Sub
    Public Sub GifOpenMultiFrameForWrite(ByVal value As Boolean)
        ' No GIF is written here; no caller writes multi-frame GIF.
    End Sub
#End Region

#Region "OCR"
    Public Sub OCRTesseractSetOCRContext(ByVal context As OCRContext)
        _ocrContext = context
    End Sub
    Public Sub OCRTesseractSetPassCount(ByVal count As Integer)
        ' tesseract's command line has no pass count: each page is recognised in one run.
    End Sub
    Public Function OCRTesseractApplyDefaults() As GdPictureStatus
        ' Each page is a fresh tesseract run with its default settings, so there is nothing to reset.
        Return GdPictureStatus.OK
    End Function
    Public Sub OCRTesseractReinit()
        ' Each page is a fresh tesseract run: no engine is kept between pages.
    End Sub
    Public Sub OCRTesseractClear()
        ' The end of an OCR session: later runs go back to automatic page segmentation.
        _ocrContext = 0
    End Sub
    ''' <summary>
    ''' Writes a one-page PDF (the image with tesseract's invisible text) to the stream and
    ''' returns the text. When the OCR fails, the page is written without text.
    ''' </summary>
    Public Function SaveAsPDFOCR(ByVal imageId As Integer, ByVal stream As Stream, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String) As String
        If stream Is Nothing OrElse ImageStore.Item(imageId) Is Nothing Then Return ""
        Dim text As String = ""
        Dim page = OcrPage(imageId, dictionary, dictionaryPath, charWhiteList, 0, text)
        If page Is Nothing Then page = ImagePage(imageId)
        If page Is Nothing Then Return ""
        Dim document As New OcrDocument With {.Target = stream, .PdfA = pdfA, .Title = title, .Author = author, .Subject = subject, .Keywords = keywords, .Creator = creator}
        document.Pages.Add(page)
        Return If(WritePdf(document), text, "")
    End Function
    Public Function PdfOCRStart(ByVal stream As Stream, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String) As Integer
        If stream Is Nothing Then Return 0
        Dim id = System.Threading.Interlocked.Increment(_lastOcrDocumentId)
        SyncLock _ocrDocuments
            _ocrDocuments(id) = New OcrDocument With {.Target = stream, .PdfA = pdfA, .Title = title, .Author = author, .Subject = subject, .Keywords = keywords, .Creator = creator}
        End SyncLock
        Return id
    End Function
    ''' <summary>
    ''' Adds the image as a page with its recognised text and returns the text. A page whose OCR
    ''' fails or passes the timeout (ms, 0 = none) is added without text, so the document keeps it.
    ''' </summary>
    Public Function PdfAddGdPictureImageToPdfOCR(ByVal pdfId As Integer, ByVal imageId As Integer, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, Optional ByVal timeout As Integer = 0) As String
        Dim document As OcrDocument = Nothing
        SyncLock _ocrDocuments
            If Not _ocrDocuments.TryGetValue(pdfId, document) Then Return ""
        End SyncLock
        If ImageStore.Item(imageId) Is Nothing Then Return ""
        Dim text As String = ""
        Dim page = OcrPage(imageId, dictionary, dictionaryPath, charWhiteList, timeout, text)
        If page Is Nothing Then page = ImagePage(imageId)
        If page Is Nothing Then Return ""
        SyncLock _ocrDocuments
            document.Pages.Add(page)
        End SyncLock
        Return text
    End Function
    Public Function PdfOCRStop(ByVal pdfId As Integer) As GdPictureStatus
        Dim document As OcrDocument = Nothing
        SyncLock _ocrDocuments
            If Not _ocrDocuments.TryGetValue(pdfId, document) Then Return GdPictureStatus.InvalidParameter
            _ocrDocuments.Remove(pdfId)
        End SyncLock
        Return If(WritePdf(document), GdPictureStatus.OK, GdPictureStatus.GenericError)
    End Function
#End Region

#Region "Helpers"
    ' GDI+ on Windows reports 96 dpi for an image that carries none; libgdiplus reports 0.
    Private Shared Function Register(ByVal image As Bitmap) As Integer
        If image.HorizontalResolution <= 0 OrElse image.VerticalResolution <= 0 Then image.SetResolution(96, 96)
        Return ImageStore.Add(image)
    End Function

    ' Runs an edit under the lock and puts its result under the same id. With a ROI (and roi
    ' True), only the ROI is edited and pasted back; a result of another size (a quarter turn) is
    ' centred on the ROI, which is first cleared to white.
    Private Function Edit(ByVal imageId As Integer, ByVal operation As Func(Of Bitmap, Bitmap), Optional ByVal roi As Boolean = True) As GdPictureStatus
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing Then Return GdPictureStatus.InvalidParameter
            Try
                Dim result As Bitmap
                If roi AndAlso Not _roi.IsEmpty Then
                    Dim area = Rectangle.Intersect(_roi, New Rectangle(0, 0, image.Width, image.Height))
                    If area.IsEmpty Then Return GdPictureStatus.OK
                    Dim px = Pixels(image)
                    Using piece = Part(image, area), done = operation(piece)
                        If done.Size <> area.Size Then
                            For y = area.Top To area.Bottom - 1
                                For x = area.Left To area.Right - 1
                                    px(y * image.Width + x) = -1
                                Next
                            Next
                        End If
                        Dim pp = Pixels(done)
                        Dim left = area.X + (area.Width - done.Width) \ 2, top = area.Y + (area.Height - done.Height) \ 2
                        For y = Math.Max(0, -top) To Math.Min(done.Height, image.Height - top) - 1
                            For x = Math.Max(0, -left) To Math.Min(done.Width, image.Width - left) - 1
                                px((top + y) * image.Width + left + x) = pp(y * done.Width + x)
                            Next
                        Next
                    End Using
                    result = FromPixels(px, image.Width, image.Height, image, Classify(px))
                Else
                    result = operation(image)
                End If
                ImageStore.Replace(imageId, result)
                Return GdPictureStatus.OK
            Catch ex As Exception
                Return GdPictureStatus.GenericError
            End Try
        End SyncLock
    End Function

    ' The pixels as 32 bpp ARGB values, row after row.
    Private Shared Function Pixels(ByVal image As Bitmap) As Integer()
        Dim w = image.Width, h = image.Height
        Dim px(w * h - 1) As Integer
        Dim bits = image.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Try
            For y = 0 To h - 1
                Marshal.Copy(bits.Scan0 + y * bits.Stride, px, y * w, w)
            Next
        Finally
            image.UnlockBits(bits)
        End Try
        Return px
    End Function

    ' A new image of depth 1 (black under half luminance), 8 (gray) or 24 (RGB) from pixels,
    ' with the resolution of model.
    Private Shared Function FromPixels(ByVal px As Integer(), ByVal w As Integer, ByVal h As Integer, ByVal model As Bitmap, ByVal depth As Integer) As Bitmap
        Dim format = If(depth = 1, PixelFormat.Format1bppIndexed, If(depth = 8, PixelFormat.Format8bppIndexed, PixelFormat.Format24bppRgb))
        Dim image As New Bitmap(w, h, format)
        image.SetResolution(model.HorizontalResolution, model.VerticalResolution)
        If depth <> 24 Then
            Dim palette = image.Palette
            For i = 0 To palette.Entries.Length - 1
                Dim level = If(depth = 1, i * 255, i)
                palette.Entries(i) = Color.FromArgb(level, level, level)
            Next
            image.Palette = palette
        End If
        Dim bits = image.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, format)
        Try
            Dim row(bits.Stride - 1) As Byte
            For y = 0 To h - 1
                Array.Clear(row, 0, row.Length)
                For x = 0 To w - 1
                    Dim p = px(y * w + x)
                    Select Case depth
                        Case 1
                            If Luma(p) >= 128 Then row(x >> 3) = row(x >> 3) Or CByte(&H80 >> (x And 7))
                        Case 8
                            row(x) = CByte(Luma(p))
                        Case Else
                            row(3 * x) = CByte(p And &HFF)
                            row(3 * x + 1) = CByte((p >> 8) And &HFF)
                            row(3 * x + 2) = CByte((p >> 16) And &HFF)
                    End Select
                Next
                Marshal.Copy(row, 0, bits.Scan0 + y * bits.Stride, row.Length)
            Next
        Finally
            image.UnlockBits(bits)
        End Try
        Return image
    End Function

    Private Shared Function Luma(ByVal p As Integer) As Integer
        Return (((p >> 16) And &HFF) * 299 + ((p >> 8) And &HFF) * 587 + (p And &HFF) * 114) \ 1000
    End Function

    ' The smallest depth that holds the pixels: 1 (only black and white), 8 (gray) or 24.
    Private Shared Function Classify(ByVal px As Integer()) As Integer
        Dim depth = 1
        For Each p In px
            Dim r = (p >> 16) And &HFF
            If r <> ((p >> 8) And &HFF) OrElse r <> (p And &HFF) Then Return 24
            If r <> 0 AndAlso r <> 255 Then depth = 8
        Next
        Return depth
    End Function

    ' A bitonal or gray source stays bitonal or gray after drawing (which gives 24 bpp).
    Private Shared Function SameKind(ByVal result As Bitmap, ByVal source As Bitmap) As Bitmap
        If source.PixelFormat <> PixelFormat.Format1bppIndexed AndAlso source.PixelFormat <> PixelFormat.Format8bppIndexed Then Return result
        Dim px = Pixels(result)
        Dim depth = If(source.PixelFormat = PixelFormat.Format1bppIndexed, 1, Classify(px))
        Dim image = FromPixels(px, result.Width, result.Height, result, depth)
        result.Dispose()
        Return image
    End Function

    Private Shared Function MapChannels(ByVal image As Bitmap, ByVal map As Func(Of Double, Double)) As Bitmap
        Dim lookup(255) As Integer
        For v = 0 To 255
            lookup(v) = CInt(Math.Max(0, Math.Min(255, map(v))))
        Next
        Dim px = Pixels(image)
        For i = 0 To px.Length - 1
            Dim p = px(i)
            px(i) = (p And &HFF000000) Or (lookup((p >> 16) And &HFF) << 16) Or (lookup((p >> 8) And &HFF) << 8) Or lookup(p And &HFF)
        Next
        Return FromPixels(px, image.Width, image.Height, image, Classify(px))
    End Function

    ' Resampled to w x h; the resolution follows, so the page keeps its physical size.
    Private Shared Function Resized(ByVal image As Bitmap, ByVal w As Integer, ByVal h As Integer, ByVal mode As InterpolationMode) As Bitmap
        Dim result As New Bitmap(w, h, PixelFormat.Format24bppRgb)
        result.SetResolution(image.HorizontalResolution * w / image.Width, image.VerticalResolution * h / image.Height)
        Using g = Graphics.FromImage(result), wrap As New ImageAttributes
            g.Clear(Color.White)
            g.InterpolationMode = If(mode = InterpolationMode.Invalid, InterpolationMode.Default, mode)
            g.PixelOffsetMode = PixelOffsetMode.Half
            wrap.SetWrapMode(WrapMode.TileFlipXY)
            g.DrawImage(image, New Rectangle(0, 0, w, h), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrap)
        End Using
        Return SameKind(result, image)
    End Function

    ' Turned clockwise by angle degrees on white, in the same size or in a canvas holding it all.
    Private Shared Function Rotated(ByVal image As Bitmap, ByVal angle As Double, ByVal keepSize As Boolean) As Bitmap
        Dim radians = angle * Math.PI / 180
        Dim w = image.Width, h = image.Height
        If Not keepSize Then
            w = CInt(Math.Ceiling(image.Width * Math.Abs(Math.Cos(radians)) + image.Height * Math.Abs(Math.Sin(radians))))
            h = CInt(Math.Ceiling(image.Width * Math.Abs(Math.Sin(radians)) + image.Height * Math.Abs(Math.Cos(radians))))
        End If
        Dim result As New Bitmap(w, h, PixelFormat.Format24bppRgb)
        result.SetResolution(image.HorizontalResolution, image.VerticalResolution)
        Using g = Graphics.FromImage(result)
            g.Clear(Color.White)
            g.InterpolationMode = InterpolationMode.HighQualityBilinear
            g.TranslateTransform(w / 2.0F, h / 2.0F)
            g.RotateTransform(CSng(angle))
            g.TranslateTransform(-image.Width / 2.0F, -image.Height / 2.0F)
            g.DrawImage(image, New Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel)
        End Using
        Return SameKind(result, image)
    End Function

    ' The angle (degrees, clockwise) of the text lines: the one, within 10 degrees either way by steps of 0.1,
    ' whose rows of dark pixels are the most contrasted (largest sum of squared row counts).
    Private Shared Function SkewAngle(ByVal image As Bitmap) As Double
        Dim w = image.Width, h = image.Height
        Dim px = Pixels(image)
        Dim xs As New List(Of Integer), ys As New List(Of Integer)
        Dim stepSize = Math.Max(1, CInt(Math.Sqrt(w * h / 1000000.0)))
        For y = 0 To h - 1 Step stepSize
            For x = 0 To w - 1 Step stepSize
                If Luma(px(y * w + x)) < 128 Then xs.Add(x) : ys.Add(y)
            Next
        Next
        If xs.Count < 50 Then Return 0
        Dim score = Function(degrees As Double) As Double
                        Dim slope = Math.Tan(degrees * Math.PI / 180)
                        Dim margin = CInt(Math.Ceiling(Math.Abs(slope) * w)) + 1
                        Dim rows(h + 2 * margin) As Integer
                        For i = 0 To xs.Count - 1
                            rows(CInt(ys(i) - xs(i) * slope) + margin) += 1
                        Next
                        Dim total As Double = 0
                        For Each r In rows
                            total += CDbl(r) * r
                        Next
                        Return total
                    End Function
        Dim best As Double = 0, bestScore = score(0)
        For tenths = -100 To 100
            Dim s = score(tenths / 10.0)
            If s > bestScore Then best = tenths / 10.0 : bestScore = s
        Next
        Return best
    End Function

    ' The image in a file format. TIFF is written here, not by libgdiplus, whose TIFF encoder
    ' ignores the compression, writes no resolution and cannot write 1 or 8 bpp.
    Private Shared Function Encode(ByVal imageId As Integer, ByVal format As DocumentFormat, ByVal encoderParameter As Integer) As Byte()
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing Then Return Nothing
            Try
                Select Case format
                    Case DocumentFormat.DocumentFormatTIFF
                        ' CCITT group 3/4 (2, 3, 4) asks for bitonal output.
                        Return EncodeTiff(image, encoderParameter >= 2 AndAlso encoderParameter <= 4)
                    Case DocumentFormat.DocumentFormatJPEG
                        Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                        Using parameters As New EncoderParameters(1), ms As New MemoryStream
                            ' Quality 1-100; 0 (or out of range) takes the usual default, 75.
                            parameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(If(encoderParameter >= 1 AndAlso encoderParameter <= 100, encoderParameter, 75)))
                            image.Save(ms, codec, parameters)
                            Dim bytes = ms.ToArray()
                            ' libgdiplus leaves the JFIF density at 1:1 without unit; put the dpi in.
                            If bytes.Length > 18 AndAlso bytes(3) = &HE0 AndAlso bytes(6) = AscW("J"c) Then
                                bytes(13) = 1
                                Dim dx = CInt(Math.Min(65535, Math.Round(image.HorizontalResolution))), dy = CInt(Math.Min(65535, Math.Round(image.VerticalResolution)))
                                bytes(14) = CByte(dx >> 8) : bytes(15) = CByte(dx And &HFF)
                                bytes(16) = CByte(dy >> 8) : bytes(17) = CByte(dy And &HFF)
                            End If
                            Return bytes
                        End Using
                    Case DocumentFormat.DocumentFormatPNG
                        ' libgdiplus writes no pHYs chunk: a PNG carries no resolution.
                        Using ms As New MemoryStream
                            image.Save(ms, ImageFormat.Png)
                            Return ms.ToArray()
                        End Using
                End Select
            Catch ex As Exception
            End Try
            Return Nothing
        End SyncLock
    End Function

    ' A one-page baseline TIFF, LZW-compressed, with its resolution. The depth is the smallest
    ' that holds the pixels (1, 8 or 24 bpp), or 1 when bitonal is asked for. libgdiplus has no
    ' CCITT encoder: bitonal pages are 1 bpp LZW instead of CCITT group 4.
    Private Shared Function EncodeTiff(ByVal image As Bitmap, ByVal bitonal As Boolean) As Byte()
        Dim w = image.Width, h = image.Height
        Dim px = Pixels(image)
        Dim depth = If(bitonal, 1, Classify(px))
        Dim rowBytes = If(depth = 1, (w + 7) \ 8, w * depth \ 8)
        Dim raw(rowBytes * h - 1) As Byte
        For y = 0 To h - 1
            For x = 0 To w - 1
                Dim p = px(y * w + x), o = y * rowBytes
                Select Case depth
                    Case 1 ' WhiteIsZero: a set bit is black
                        If Luma(p) < 128 Then raw(o + (x >> 3)) = raw(o + (x >> 3)) Or CByte(&H80 >> (x And 7))
                    Case 8
                        raw(o + x) = CByte(Luma(p))
                    Case Else
                        raw(o + 3 * x) = CByte((p >> 16) And &HFF)
                        raw(o + 3 * x + 1) = CByte((p >> 8) And &HFF)
                        raw(o + 3 * x + 2) = CByte(p And &HFF)
                End Select
            Next
        Next
        Dim strip = Lzw(raw)
        Dim extra = 8 + strip.Length + (strip.Length And 1)  ' where the out-of-entry values go
        Dim ifd = extra + 16 + If(depth = 24, 6, 0)
        Using ms As New MemoryStream, bw As New BinaryWriter(ms)
            bw.Write(New Byte() {&H49, &H49, 42, 0})
            bw.Write(CUInt(ifd))
            bw.Write(strip)
            If (strip.Length And 1) = 1 Then bw.Write(CByte(0))
            bw.Write(CUInt(Math.Round(image.HorizontalResolution * 100))) : bw.Write(100UI)
            bw.Write(CUInt(Math.Round(image.VerticalResolution * 100))) : bw.Write(100UI)
            If depth = 24 Then bw.Write(8US) : bw.Write(8US) : bw.Write(8US)
            Dim entries = New Integer()() {
                New Integer() {256, 4, 1, w},
                New Integer() {257, 4, 1, h},
                New Integer() {258, 3, If(depth = 24, 3, 1), If(depth = 24, extra + 16, depth)},
                New Integer() {259, 3, 1, 5},
                New Integer() {262, 3, 1, If(depth = 1, 0, If(depth = 8, 1, 2))},
                New Integer() {273, 4, 1, 8},
                New Integer() {277, 3, 1, If(depth = 24, 3, 1)},
                New Integer() {278, 4, 1, h},
                New Integer() {279, 4, 1, strip.Length},
                New Integer() {282, 5, 1, extra},
                New Integer() {283, 5, 1, extra + 8},
                New Integer() {296, 3, 1, 2}}
            bw.Write(CUShort(entries.Length))
            For Each e In entries
                bw.Write(CUShort(e(0))) : bw.Write(CUShort(e(1))) : bw.Write(CUInt(e(2)))
                If e(1) = 3 AndAlso e(2) = 1 Then
                    bw.Write(CUShort(e(3))) : bw.Write(CUShort(0))
                Else
                    bw.Write(CUInt(e(3)))
                End If
            Next
            bw.Write(0UI)
            bw.Flush()
            Return ms.ToArray()
        End Using
    End Function

    ' TIFF LZW: codes of 9 to 12 bits, most significant bit first, Clear 256, EndOfInformation 257.
    ' The width grows as the reader's table does (one entry behind the writer's: "early change").
    Private Shared Function Lzw(ByVal data As Byte()) As Byte()
        Dim output As New MemoryStream
        Dim table As New Dictionary(Of Integer, Integer)
        Dim width = 9, nextCode = 258, buffer = 0, bitCount = 0
        Dim put = Sub(code As Integer)
                      buffer = (buffer << width) Or code
                      bitCount += width
                      While bitCount >= 8
                          bitCount -= 8
                          output.WriteByte(CByte((buffer >> bitCount) And &HFF))
                      End While
                      buffer = buffer And ((1 << bitCount) - 1)
                  End Sub
        put(256)
        If data.Length > 0 Then
            Dim prefix As Integer = data(0)
            For i = 1 To data.Length - 1
                Dim key = (prefix << 8) Or data(i), code As Integer
                If table.TryGetValue(key, code) Then
                    prefix = code
                    Continue For
                End If
                put(prefix)
                table(key) = nextCode
                nextCode += 1
                If nextCode = 4094 Then
                    put(256)
                    table.Clear()
                    nextCode = 258
                    width = 9
                ElseIf nextCode > (1 << width) - 1 Then
                    width += 1
                End If
                prefix = data(i)
            Next
            put(prefix)
            ' The reader adds one more entry on reading the last code, before EndOfInformation.
            If nextCode + 1 > (1 << width) - 1 AndAlso width < 12 Then width += 1
        End If
        put(257)
        If bitCount > 0 Then output.WriteByte(CByte((buffer << (8 - bitCount)) And &HFF))
        Return output.ToArray()
    End Function

    ' One page from `tesseract IMAGE OUTBASE [options] pdf txt`: the PDF bytes, and the text in
    ' text; Nothing when tesseract fails or passes the timeout (ms, 0 = none) and is killed.
    Private Function OcrPage(ByVal imageId As Integer, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, ByVal timeout As Integer, ByRef text As String) As Byte()
        Dim outBase = Path.Combine(Path.GetTempPath(), "gdpicture-ocr-" & Guid.NewGuid().ToString("N"))
        Dim input = outBase & ".png"
        Dim dpi As Single
        SyncLock _gate
            Dim image = ImageStore.Item(imageId)
            If image Is Nothing Then Return Nothing
            dpi = image.HorizontalResolution
            image.Save(input, ImageFormat.Png)
        End SyncLock
        Try
            Dim args As New System.Text.StringBuilder(Quote(input) & " " & Quote(outBase))
            If dpi > 0 Then args.Append(" --dpi " & CInt(dpi))
            If Not String.IsNullOrEmpty(dictionaryPath) AndAlso Directory.Exists(dictionaryPath) Then args.Append(" --tessdata-dir " & Quote(dictionaryPath))
            If Not String.IsNullOrEmpty(dictionary) Then args.Append(" -l " & Quote(dictionary))
            If _ocrContext = OCRContext.OCRContextSingleColumn Then args.Append(" --psm 4")
            If Not String.IsNullOrEmpty(charWhiteList) Then args.Append(" -c " & Quote("tessedit_char_whitelist=" & charWhiteList))
            args.Append(" pdf txt")
            Dim info As New ProcessStartInfo("tesseract", args.ToString()) With {
                .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using p = Process.Start(info)
                p.BeginOutputReadLine()
                p.BeginErrorReadLine()
                If Not p.WaitForExit(If(timeout > 0, timeout, -1)) Then
                    p.Kill()
                    p.WaitForExit()
                    Return Nothing
                End If
                p.WaitForExit()
                If p.ExitCode <> 0 OrElse Not File.Exists(outBase & ".pdf") Then Return Nothing
            End Using
            If File.Exists(outBase & ".txt") Then text = File.ReadAllText(outBase & ".txt")
            Return File.ReadAllBytes(outBase & ".pdf")
        Catch ex As Exception
            Return Nothing
        Finally
            For Each f In {input, outBase & ".pdf", outBase & ".txt"}
                Try
                    File.Delete(f)
                Catch ex As Exception
                End Try
            Next
        End Try
    End Function

    Private Shared Function Quote(ByVal value As String) As String
        Return """" & value.Replace("""", "\""") & """"
    End Function

    ' A one-page PDF holding only the image, at its resolution: a page whose OCR did not finish.
    Private Shared Function ImagePage(ByVal imageId As Integer) As Byte()
        Try
            Dim png As Byte(), w, h As Double
            SyncLock _gate
                Dim image = ImageStore.Item(imageId)
                If image Is Nothing Then Return Nothing
                w = image.Width * 72.0 / image.HorizontalResolution
                h = image.Height * 72.0 / image.VerticalResolution
                Using ms As New MemoryStream
                    image.Save(ms, ImageFormat.Png)
                    png = ms.ToArray()
                End Using
            End SyncLock
            Using document As New PdfDocument, ms As New MemoryStream(png), picture = XImage.FromStream(ms), output As New MemoryStream
                Dim page = document.AddPage()
                page.Width = XUnit.FromPoint(w)
                page.Height = XUnit.FromPoint(h)
                Using g = XGraphics.FromPdfPage(page)
                    g.DrawImage(picture, 0, 0, w, h)
                End Using
                document.Save(output, False)
                Return output.ToArray()
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Merges the pages into one PDF written to the document's stream, which stays open.
    Private Shared Function WritePdf(ByVal document As OcrDocument) As Boolean
        Try
            Using merged As New PdfDocument
                For Each bytes In document.Pages
                    Using source = PdfReader.Open(New MemoryStream(bytes), PdfDocumentOpenMode.Import)
                        For Each page As PdfPage In source.Pages
                            merged.AddPage(page)
                        Next
                    End Using
                Next
                If Not String.IsNullOrEmpty(document.Title) Then merged.Info.Title = document.Title
                If Not String.IsNullOrEmpty(document.Author) Then merged.Info.Author = document.Author
                If Not String.IsNullOrEmpty(document.Subject) Then merged.Info.Subject = document.Subject
                If Not String.IsNullOrEmpty(document.Keywords) Then merged.Info.Keywords = document.Keywords
                If Not String.IsNullOrEmpty(document.Creator) Then merged.Info.Creator = document.Creator
                If document.PdfA Then merged.SetPdfA()
                merged.Save(document.Target, False)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

End Class
