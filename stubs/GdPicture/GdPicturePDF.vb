' Stand-in for the GdPicture imaging SDK: PDF documents, handed on to PDFsharp; page text from
' Debian's pdftotext and page images from pdftoppm and pdfimages (poppler-utils).
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Advanced
Imports PdfSharp.Pdf.Content
Imports PdfSharp.Pdf.Content.Objects
Imports PdfSharp.Pdf.IO

Public Class GdPicturePDF

    ' PDFsharp saves a document only once. The open document is kept together with the bytes it
    ' was loaded from or last saved to; a change clears the bytes, and the next save opens the
    ' saved bytes again to go on with.
    Private _doc As PdfDocument
    Private _bytes As Byte()
    Private _password As String
    ' An encrypted document that PDFsharp would not open without its password, kept for SetPassword.
    Private _locked As Byte()
    Private _page As Integer
    Private _jpegQuality As Integer = 75
    Private _colorCompression As PdfCompression = PdfCompression.PdfCompressionJPEG
    Private _bitonalCompression As PdfCompression
    Private _compress As Boolean = True

    ''' <summary>An image XObject drawn on the current page: its resource name, the image and
    ''' the matrix (a b c d e f) mapping the unit square onto the page.</summary>
    Private Class PlacedImage
        Friend Name As String
        Friend Image As PdfDictionary
        Friend Matrix As Double()
    End Class

#Region "Document"

    Public Function NewPDF() As GdPictureStatus
        CloseDocument()
        _doc = New PdfDocument()
        Return GdPictureStatus.OK
    End Function

    Public Function LoadFromStream(ByVal stream As Stream) As GdPictureStatus
        If stream Is Nothing Then Return GdPictureStatus.InvalidParameter
        Dim data As New MemoryStream()
        stream.Position = 0
        stream.CopyTo(data)
        Return Load(data.ToArray())
    End Function

    ''' <summary>The file is read into memory, so it is never locked: openReadOnly changes nothing.</summary>
    Public Function LoadFromFile(ByVal path As String, ByVal openReadOnly As Boolean) As GdPictureStatus
        If Not File.Exists(path) Then Return GdPictureStatus.InvalidParameter
        Return Load(File.ReadAllBytes(path))
    End Function

    Public Function SaveToStream(ByVal stream As Stream, Optional ByVal packDocument As Boolean = False) As GdPictureStatus
        If _doc Is Nothing OrElse stream Is Nothing Then Return GdPictureStatus.GenericError
        Try
            ' Packing saves again with the strongest compression.
            If packDocument Then _bytes = Nothing
            Dim data As Byte() = Snapshot(packDocument)
            stream.Write(data, 0, data.Length)
            Return GdPictureStatus.OK
        Catch ex As Exception
            Return GdPictureStatus.GenericError
        End Try
    End Function

    Public Function CloseDocument() As GdPictureStatus
        If _doc IsNot Nothing Then _doc.Dispose()
        _doc = Nothing
        _bytes = Nothing
        _locked = Nothing
        _password = Nothing
        _page = 0
        Return GdPictureStatus.OK
    End Function

    ''' <summary>Opens a document that waits for its password; True when the password opens it
    ''' (or when the open document needs none).</summary>
    Public Function SetPassword(ByVal password As String) As Boolean
        If _locked Is Nothing Then Return _doc IsNot Nothing
        Dim doc As PdfDocument = OpenDocument(_locked, If(password, ""), PdfDocumentOpenMode.Modify)
        If doc Is Nothing Then Return False
        _doc = doc
        _password = password
        _bytes = _locked
        _locked = Nothing
        _page = If(_doc.PageCount > 0, 1, 0)
        Return True
    End Function

    Public Function IsEncrypted() As Boolean
        Return _locked IsNot Nothing OrElse (_doc IsNot Nothing AndAlso _doc.SecuritySettings.IsEncrypted)
    End Function

    ''' <summary>True when the document's XMP metadata claims PDF/A conformance (pdfaid:part).</summary>
    Public Function IsPDFA() As Boolean
        If _doc Is Nothing Then Return False
        Dim metadata As PdfDictionary = _doc.Internals.Catalog.Elements.GetDictionary("/Metadata")
        If metadata Is Nothing OrElse metadata.Stream Is Nothing Then Return False
        Return Regex.IsMatch(Encoding.UTF8.GetString(metadata.Stream.UnfilteredValue), "pdfaid:part\s*(=|>)")
    End Function

    ''' <summary>The document as it stands now, saved as PDF bytes (for the viewer); Nothing
    ''' when no document is open.</summary>
    Friend Function GetDocumentBytes() As Byte()
        If _doc Is Nothing Then Return Nothing
        Try
            Return Snapshot()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub EnableCompression(ByVal value As Boolean)
        _compress = value
        _bytes = Nothing
    End Sub

    Private Function Load(ByVal data As Byte()) As GdPictureStatus
        CloseDocument()
        Dim doc As PdfDocument
        Try
            doc = OpenDocument(data, Nothing, PdfDocumentOpenMode.Modify)
        Catch ex As Exception
            Return GdPictureStatus.GenericError
        End Try
        If doc Is Nothing Then
            ' Encrypted: it waits for SetPassword, and meanwhile is read-only if it opens without one.
            _locked = data
            doc = OpenDocument(data, Nothing, PdfDocumentOpenMode.ReadOnly)
        End If
        If doc IsNot Nothing Then
            _doc = doc
            _bytes = data
            _page = If(_doc.PageCount > 0, 1, 0)
        End If
        Return GdPictureStatus.OK
    End Function

    ''' <summary>Opens PDF bytes; Nothing when the document needs a password it was not given.</summary>
    Private Shared Function OpenDocument(ByVal data As Byte(), ByVal password As String, ByVal mode As PdfDocumentOpenMode) As PdfDocument
        Return PdfReader.Open(New MemoryStream(data), password, mode, Sub(args) args.Abort = True, Nothing)
    End Function

    ''' <summary>The document's bytes, saved now if it changed since it was loaded or saved.</summary>
    Private Function Snapshot(Optional ByVal pack As Boolean = False) As Byte()
        If _bytes Is Nothing Then
            _doc.Options.NoCompression = Not _compress
            _doc.Options.CompressContentStreams = _compress
            If pack Then _doc.Options.FlateEncodeMode = PdfFlateEncodeMode.BestCompression
            If _compress OrElse pack Then
                ' Streams stored without a filter are deflated (but the XMP metadata, which PDF/A
                ' wants readable). PDFsharp itself leaves out the objects no longer used.
                For Each item As PdfObject In _doc.Internals.GetAllObjects()
                    Dim dict As PdfDictionary = TryCast(item, PdfDictionary)
                    If dict IsNot Nothing AndAlso dict.Stream IsNot Nothing AndAlso dict.Elements.GetName("/Type") <> "/Metadata" Then
                        dict.Stream.Zip()
                    End If
                Next
            End If
            ' PDFsharp writes XMP metadata of its own on every save and would leave the old stream
            ' behind, unused.
            Dim metadata As PdfDictionary = _doc.Internals.Catalog.Elements.GetDictionary("/Metadata")
            If metadata IsNot Nothing Then
                _doc.Internals.Catalog.Elements.Remove("/Metadata")
                If metadata.IsIndirect Then _doc.Internals.RemoveObject(metadata)
            End If
            Dim data As New MemoryStream()
            _doc.Save(data, False)
            _bytes = data.ToArray()
            _doc = OpenDocument(_bytes, _password, PdfDocumentOpenMode.Modify)
        End If
        Return _bytes
    End Function

#End Region

#Region "Pages"

    Public Function GetPageCount() As Integer
        If _doc Is Nothing Then Return 0
        Return _doc.PageCount
    End Function

    ''' <summary>Selects a page (1-based); True on success.</summary>
    Public Function SelectPage(ByVal page As Integer) As Boolean
        If page < 1 OrElse page > GetPageCount() Then Return False
        _page = page
        Return True
    End Function

    Public Function GetCurrentPage() As Integer
        Return _page
    End Function

    ''' <summary>Height of the current page in points (its media box, unrotated).</summary>
    Public Function GetPageHeight() As Single
        Dim page As PdfPage = CurrentPage()
        If page Is Nothing Then Return 0
        Return CSng(page.MediaBox.Height)
    End Function

    Public Function GetPageText() As String
        If CurrentPage() Is Nothing Then Return ""
        Return Poppler.PageText(Snapshot(), _page)
    End Function

    Public Function PageHasText() As Boolean
        Return GetPageText().Trim().Length > 0
    End Function

    ''' <summary>Turns the current page clockwise by a multiple of 90 degrees (its /Rotate entry).</summary>
    Public Function RotatePage(ByVal angle As Integer) As GdPictureStatus
        Dim page As PdfPage = CurrentPage()
        If page Is Nothing OrElse angle Mod 90 <> 0 Then Return GdPictureStatus.InvalidParameter
        page.Rotate = ((page.Rotate + angle) Mod 360 + 360) Mod 360
        _bytes = Nothing
        Return GdPictureStatus.OK
    End Function

    Public Function DeletePage(ByVal page As Integer) As GdPictureStatus
        If page < 1 OrElse page > GetPageCount() Then Return GdPictureStatus.InvalidParameter
        _doc.Pages.RemoveAt(page - 1)
        _page = Math.Min(_page, _doc.PageCount)
        _bytes = Nothing
        Return GdPictureStatus.OK
    End Function

    ''' <summary>Appends a copy of page (1-based) of source and selects it.</summary>
    Public Function ClonePage(ByVal source As GdPicturePDF, ByVal page As Integer) As GdPictureStatus
        If _doc Is Nothing OrElse source Is Nothing OrElse page < 1 OrElse page > source.GetPageCount() Then Return GdPictureStatus.InvalidParameter
        AppendPages(source, page, page)
        _page = _doc.PageCount
        Return GdPictureStatus.OK
    End Function

    ''' <summary>A new document holding every page of the documents, in order.</summary>
    Public Function MergeDocuments(ByVal documents As GdPicturePDF()) As GdPicturePDF
        Dim merged As New GdPicturePDF()
        merged.NewPDF()
        For Each document As GdPicturePDF In documents
            If document IsNot Nothing AndAlso document.GetPageCount() > 0 Then merged.AppendPages(document, 1, document.GetPageCount())
        Next
        merged._page = If(merged._doc.PageCount > 0, 1, 0)
        Return merged
    End Function

    ''' <summary>The current page rendered by pdftoppm, as a new image id (0 on failure).</summary>
    Public Function RenderPageToGdPictureImage(ByVal dpi As Single, ByVal renderFormFields As Boolean) As Integer
        If CurrentPage() Is Nothing Then Return 0
        Return ImageStore.Add(Poppler.RenderPage(Snapshot(), _page, dpi))
    End Function

    Private Function CurrentPage() As PdfPage
        If _page < 1 OrElse _page > GetPageCount() Then Return Nothing
        Return _doc.Pages(_page - 1)
    End Function

    ''' <summary>Copies pages first..last (1-based) of source to the end of this document.</summary>
    Private Sub AppendPages(ByVal source As GdPicturePDF, ByVal first As Integer, ByVal last As Integer)
        ' PDFsharp imports pages only from a document opened for import: the source as it stands now.
        Using imported As PdfDocument = OpenDocument(source.Snapshot(), source._password, PdfDocumentOpenMode.Import)
            For i As Integer = first To last
                _doc.AddPage(imported.Pages(i - 1))
            Next
        End Using
        _bytes = Nothing
    End Sub

#End Region

#Region "Images"

    Public Function GetPageImageCount() As Integer
        Return PageImages().Count
    End Function

    ''' <summary>Resource name of an image drawn on the current page (0-based, in drawing order).</summary>
    Public Function GetPageImageResName(ByVal imageIndex As Integer) As String
        Dim images As List(Of PlacedImage) = PageImages()
        If imageIndex < 0 OrElse imageIndex >= images.Count Then Return ""
        Return images(imageIndex).Name.TrimStart("/"c)
    End Function

    ''' <summary>Corners of an image (0-based) in points from the top left of the page: (x1, y1)
    ''' top left, (x2, y2) top right, (x3, y3) bottom left.</summary>
    Public Function GetPageImageCoordinates(ByVal imageIndex As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef x3 As Single, ByRef y3 As Single) As GdPictureStatus
        Dim images As List(Of PlacedImage) = PageImages()
        If imageIndex < 0 OrElse imageIndex >= images.Count Then Return GdPictureStatus.InvalidParameter
        Dim m As Double() = images(imageIndex).Matrix
        Dim box As PdfRectangle = CurrentPage().MediaBox
        ' The image fills the unit square: (0, 1) is its top left, (1, 1) its top right and
        ' (0, 0) its bottom left.
        x1 = CSng(m(2) + m(4) - box.X1)
        y1 = CSng(box.Y2 - (m(3) + m(5)))
        x2 = CSng(m(0) + m(2) + m(4) - box.X1)
        y2 = CSng(box.Y2 - (m(1) + m(3) + m(5)))
        x3 = CSng(m(4) - box.X1)
        y3 = CSng(box.Y2 - m(5))
        Return GdPictureStatus.OK
    End Function

    ''' <summary>An image of the current page (1-based), decoded by pdfimages, as a new image id
    ''' carrying its effective resolution (pixels over its size on the page); 0 on failure.</summary>
    Public Function ExtractPageImage(ByVal imageIndex As Integer) As Integer
        If CurrentPage() Is Nothing Then Return 0
        ' Saved first: the object numbers are then those of the bytes handed to pdfimages.
        Dim data As Byte() = Snapshot()
        Dim images As List(Of PlacedImage) = PageImages()
        If imageIndex < 1 OrElse imageIndex > images.Count Then Return 0
        Dim placed As PlacedImage = images(imageIndex - 1)
        Dim bmp As Bitmap = Poppler.PageImage(data, _page, PdfInternals.GetObjectNumber(placed.Image))
        If bmp Is Nothing Then Return 0
        Dim m As Double() = placed.Matrix
        Dim inchesWide As Double = Math.Sqrt(m(0) * m(0) + m(1) * m(1)) / 72
        Dim inchesHigh As Double = Math.Sqrt(m(2) * m(2) + m(3) * m(3)) / 72
        If inchesWide > 0 AndAlso inchesHigh > 0 Then bmp.SetResolution(CSng(bmp.Width / inchesWide), CSng(bmp.Height / inchesHigh))
        Return ImageStore.Add(bmp)
    End Function

    ''' <summary>Removes an image from the current page: its drawing operators and its resource.</summary>
    Public Function DeleteImage(ByVal imageName As String) As GdPictureStatus
        Dim page As PdfPage = CurrentPage()
        Dim key As String = "/" & imageName.TrimStart("/"c)
        If page Is Nothing OrElse Not HasXObject(page, key) Then Return GdPictureStatus.InvalidParameter
        Dim content As CSequence = ContentReader.ReadContent(page)
        For i As Integer = content.Count - 1 To 0 Step -1
            Dim op As COperator = TryCast(content(i), COperator)
            If op IsNot Nothing AndAlso op.OpCode.Name = "Do" AndAlso DirectCast(op.Operands(0), CName).Name = key Then content.RemoveAt(i)
        Next
        page.Contents.ReplaceContent(content)
        page.Resources.Elements.GetDictionary("/XObject").Elements.Remove(key)
        _bytes = Nothing
        Return GdPictureStatus.OK
    End Function

    ''' <summary>Adds an image of ImageStore as an image resource of the current page and returns
    ''' its name. With drawImage, a new page sized to the image (at its resolution) is added,
    ''' selected and shows it. imageMask (stencil masks) is not supported: callers pass False.</summary>
    Public Function AddImageFromGdPictureImage(ByVal imageId As Integer, ByVal imageMask As Boolean, ByVal drawImage As Boolean) As String
        Dim bmp As Bitmap = ImageStore.Item(imageId)
        If bmp Is Nothing OrElse _doc Is Nothing Then Return ""
        Dim width As Double = bmp.Width * 72.0 / bmp.HorizontalResolution
        Dim height As Double = bmp.Height * 72.0 / bmp.VerticalResolution
        Dim page As PdfPage
        If drawImage Then
            page = _doc.AddPage()
            page.MediaBox = New PdfRectangle(New XRect(0, 0, width, height))
            _page = _doc.PageCount
        Else
            page = CurrentPage()
            If page Is Nothing Then Return ""
        End If
        ' PDFsharp has no JBIG2 encoder: bitonal images asked for JBIG2 get CCITT G4, also lossless.
        _doc.Options.EnableCcittCompressionForBilevelImages = (_bitonalCompression = PdfCompression.PdfCompressionJBIG2)
        Dim image As New PdfImage(_doc, Encode(bmp))
        _doc.Internals.AddObject(image)
        Dim name As String = page.Resources.AddImage(image)
        If drawImage Then AppendContent(page, Placement(name, 0, 0, width, height))
        _bytes = Nothing
        Return name.TrimStart("/"c)
    End Function

    ''' <summary>Wraps what the current page draws so far in q ... Q, so that what is drawn next
    ''' starts from the page's initial graphics state.</summary>
    Public Function SaveGraphicsState() As GdPictureStatus
        Dim page As PdfPage = CurrentPage()
        If page Is Nothing Then Return GdPictureStatus.InvalidParameter
        page.Contents.PrependContent().CreateStream(Encoding.ASCII.GetBytes("q" & vbLf))
        AppendContent(page, "Q")
        _bytes = Nothing
        Return GdPictureStatus.OK
    End Function

    ''' <summary>Draws an image resource of the current page at x, y (bottom left corner, in
    ''' points from the bottom left of the page), width x height points.</summary>
    Public Function DrawImage(ByVal imageName As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single) As GdPictureStatus
        Dim page As PdfPage = CurrentPage()
        Dim key As String = "/" & imageName.TrimStart("/"c)
        If page Is Nothing OrElse Not HasXObject(page, key) Then Return GdPictureStatus.InvalidParameter
        Dim box As PdfRectangle = page.MediaBox
        AppendContent(page, Placement(key, box.X1 + x, box.Y1 + y, width, height))
        _bytes = Nothing
        Return GdPictureStatus.OK
    End Function

    ''' <summary>JPEG quality (1-100) of the colour and gray images added afterwards.</summary>
    Public Sub SetJpegQuality(ByVal quality As Integer)
        _jpegQuality = quality
    End Sub

    Public Sub SetCompressionForBitonalImage(ByVal compression As PdfCompression)
        _bitonalCompression = compression
    End Sub

    ''' <summary>JPEG stores colour and gray images added afterwards as JPEG; any other value
    ''' stores them losslessly.</summary>
    Public Sub SetCompressionForColorImage(ByVal compression As PdfCompression)
        _colorCompression = compression
    End Sub

    ''' <summary>The image XObjects the current page's content draws, in drawing order.</summary>
    Private Function PageImages() As List(Of PlacedImage)
        Dim images As New List(Of PlacedImage)
        Dim page As PdfPage = CurrentPage()
        If page Is Nothing Then Return images
        Dim xobjects As PdfDictionary = page.Resources.Elements.GetDictionary("/XObject")
        If xobjects Is Nothing Then Return images
        Dim ctm As Double() = {1, 0, 0, 1, 0, 0}
        Dim saved As New Stack(Of Double())
        For Each item As CObject In ContentReader.ReadContent(page)
            Dim op As COperator = TryCast(item, COperator)
            If op Is Nothing Then Continue For
            Select Case op.OpCode.Name
                Case "q"
                    saved.Push(ctm)
                Case "Q"
                    If saved.Count > 0 Then ctm = saved.Pop()
                Case "cm"
                    Dim m As Double() = op.Operands.Select(Function(o) If(TypeOf o Is CInteger, DirectCast(o, CInteger).Value, DirectCast(o, CReal).Value)).ToArray()
                    ctm = {m(0) * ctm(0) + m(1) * ctm(2), m(0) * ctm(1) + m(1) * ctm(3),
                           m(2) * ctm(0) + m(3) * ctm(2), m(2) * ctm(1) + m(3) * ctm(3),
                           m(4) * ctm(0) + m(5) * ctm(2) + ctm(4), m(4) * ctm(1) + m(5) * ctm(3) + ctm(5)}
                Case "Do"
                    Dim name As String = DirectCast(op.Operands(0), CName).Name
                    Dim xobject As PdfDictionary = xobjects.Elements.GetDictionary(name)
                    If xobject IsNot Nothing AndAlso xobject.Elements.GetName("/Subtype") = "/Image" Then
                        images.Add(New PlacedImage With {.Name = name, .Image = xobject, .Matrix = ctm})
                    End If
            End Select
        Next
        Return images
    End Function

    Private Shared Function HasXObject(ByVal page As PdfPage, ByVal key As String) As Boolean
        Dim xobjects As PdfDictionary = page.Resources.Elements.GetDictionary("/XObject")
        Return xobjects IsNot Nothing AndAlso xobjects.Elements.ContainsKey(key)
    End Function

    ''' <summary>The operators drawing an image resource into a rectangle, in points.</summary>
    Private Shared Function Placement(ByVal name As String, ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double) As String
        Return String.Format(CultureInfo.InvariantCulture, "q {0:0.####} 0 0 {1:0.####} {2:0.####} {3:0.####} cm {4} Do Q", width, height, x, y, name)
    End Function

    Private Shared Sub AppendContent(ByVal page As PdfPage, ByVal operators As String)
        page.Contents.AppendContent().CreateStream(Encoding.ASCII.GetBytes(operators & vbLf))
    End Sub

    ''' <summary>The image as PDFsharp should store it: bitonal images losslessly (as BMP, the
    ''' only way in that PDFsharp can fax-encode), others as JPEG at the set quality when colour
    ''' compression is JPEG, else losslessly (as PNG).</summary>
    Private Function Encode(ByVal bmp As Bitmap) As XImage
        Dim data As New MemoryStream()
        If bmp.PixelFormat = PixelFormat.Format1bppIndexed Then
            bmp.Save(data, ImageFormat.Bmp)
        ElseIf _colorCompression <> PdfCompression.PdfCompressionJPEG Then
            bmp.Save(data, ImageFormat.Png)
        Else
            Dim jpeg As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Dim parameters As New EncoderParameters(1)
            parameters.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(_jpegQuality))
            bmp.Save(data, jpeg, parameters)
        End If
        data.Position = 0
        Return XImage.FromStream(data)
    End Function

#End Region

End Class
