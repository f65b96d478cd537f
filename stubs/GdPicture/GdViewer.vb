' Stand-in for the GdPicture imaging SDK: its document viewer. Not a renderer: a plain WinForms
' control that shows the current page as an image (PDF pages rendered by Debian's pdftoppm),
' keeps page, zoom and rotation state, regions and annotation objects, raises the events the
' code handles, and also works off-screen.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO

Public Class GdViewer
    Inherits UserControl

    Public Event PageChanged()
    Public Event PageDisplayed()
    Public Event AnnotationSelected(ByVal annotationIdx As Integer)

#Region "Settings that only configure the display"
    Public Property AnimateGIF As Boolean
    Public Property ContinuousViewMode As Boolean
    Public Property DisplayQuality As DisplayQuality
    Public Property DisplayQualityAuto As Boolean
    Public Property DocumentAlignment As ViewerDocumentAlignment
    Public Property DocumentPosition As ViewerDocumentPosition
    Public Property EnableMenu As Boolean
    Public Property EnableMouseWheel As Boolean
    Public Property EnableTextSelection As Boolean
    Public Property EnabledProgressBar As Boolean
    Public Property ForceScrollBars As Boolean
    Public Property ForceTemporaryModeForImage As Boolean
    Public Property ForceTemporaryModeForPDF As Boolean
    Public Property Gamma As Single
    Public Property IgnoreDocumentResolution As Boolean
    Public Property KeepDocumentPosition As Boolean
    Public Property LockViewer As Boolean
    Public Property MouseButtonForMouseMode As MouseButton
    Public Property MouseMode As ViewerMouseMode
    Public Property MouseWheelMode As ViewerMouseWheelMode
    Public Property OptimizeDrawingSpeed As Boolean
    Public Property PdfDisplayFormField As Boolean
    Public Property RectBorderColor As Color = Color.Black
    Public Property RectBorderSize As Integer = 1
    Public Property RectIsEditable As Boolean
    Public Property RegionsAreEditable As Boolean
    Public Property ScrollBars As Boolean
    Public Property ScrollLargeChange As Integer
    Public Property ScrollSmallChange As Integer
    Public Property SilentMode As Boolean
    Public Property ZoomCenterAtMousePosition As Boolean
    Public Property ZoomStep As Integer = 25
#End Region

#Region "State"
    ' Resolution at which PDF pages are rendered.
    Private Const PdfDpi As Single = 150
    ' Decoded or rendered pages kept at once; the current page and burned pages are always kept.
    Private Const CachedPages As Integer = 6
    ' Space between the border of a text annotation and its text, in inches.
    Private Const TextPadding As Single = 0.05F
    ' Opacity of highlighters and regions, so that the page shows through them.
    Private Const HighlightAlpha As Integer = 96

    Private Enum SourceKind
        None
        ImageBytes  ' image bytes: one page per frame
        ImageId     ' an ImageStore id, copied again by DisplayFromGdPictureImage and Redraw
        PdfBytes    ' PDF bytes
        PdfObject   ' a GdPicturePDF, read again by Redraw
    End Enum

    Private Enum DragKind
        None
        Pan
        Area
        MoveAnnotation
        SizeAnnotation
    End Enum

    ' A region drawn over one page, in document pixels.
    Private Class ViewerRegion
        Friend Name As String
        Friend Page As Integer
        Friend Bounds As RectangleF
        Friend FillColor As Color
        Friend BorderColor As Color
        Friend BorderWidth As Integer
    End Class

    Private _kind As SourceKind
    Private _image As Image
    Private _imageStream As MemoryStream
    Private _imageId As Integer
    Private _pdf As GdPicturePDF
    Private _pdfBytes As Byte()
    Private _pageCount As Integer
    Private _page As Integer
    Private ReadOnly _pages As New Dictionary(Of Integer, Bitmap)
    Private ReadOnly _burned As New HashSet(Of Integer)
    Private ReadOnly _words As New Dictionary(Of Integer, List(Of Poppler.PdfWord))
    Private ReadOnly _rotations As New Dictionary(Of Integer, Integer)

    Private _zoom As Double = 1
    Private _zoomMode As ViewerZoomMode = ViewerZoomMode.ZoomModeBestFit
    ' The current rectangle (mouse selection or last search hit), in document pixels.
    Private _rect As RectangleF
    Private ReadOnly _regions As New List(Of ViewerRegion)
    Private ReadOnly _annotations As New List(Of Annotation)
    Private _selected As Integer = -1

    ' The current page scaled to the zoom, when the zoom is below 1: drawn at each paint.
    Private _scaled As Bitmap
    Private _scaledFrom As Bitmap
    Private _scaledZoom As Double

    Private _drag As DragKind
    Private _dragFrom As Point
    Private _dragScroll As Point
    Private _dragDoc As PointF
    Private _dragBox As RectangleF

    Private _printName As String = ""
    Private _printProgress As Boolean = True

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        AutoScroll = True
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Unload()
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Document"
    Public Function DisplayFromByteArray(ByVal data As Byte()) As GdPictureStatus
        If data Is Nothing OrElse data.Length = 0 Then Return GdPictureStatus.InvalidParameter
        Dim count As Integer
        Try
            If data.Length > 4 AndAlso data(0) = AscW("%"c) AndAlso data(1) = AscW("P"c) AndAlso data(2) = AscW("D"c) AndAlso data(3) = AscW("F"c) Then
                ' The page count comes from a GdPicturePDF; pages are rendered from the bytes.
                Dim pdf As New GdPicturePDF
                If pdf.LoadFromStream(New MemoryStream(data)) <> GdPictureStatus.OK Then Return GdPictureStatus.GenericError
                count = pdf.GetPageCount()
                pdf.CloseDocument()
                Unload()
                _kind = SourceKind.PdfBytes
                _pdfBytes = data
            Else
                Dim stream As New MemoryStream(data)
                Dim img As Image = Image.FromStream(stream)
                Unload()
                _kind = SourceKind.ImageBytes
                _image = img
                _imageStream = stream
                count = FrameCount(img)
            End If
        Catch ex As Exception
            Return GdPictureStatus.GenericError
        End Try
        Open(count)
        Return GdPictureStatus.OK
    End Function
    Public Function DisplayFromFile(ByVal path As String) As GdPictureStatus
        If Not File.Exists(path) Then Return GdPictureStatus.InvalidParameter
        Return DisplayFromByteArray(File.ReadAllBytes(path))
    End Function
    Public Function DisplayFromGdPictureImage(ByVal imageId As Integer) As GdPictureStatus
        If ImageStore.Item(imageId) Is Nothing Then Return GdPictureStatus.InvalidParameter
        If _kind = SourceKind.ImageId AndAlso _imageId = imageId Then
            ' The same image again (after an edit): annotations and regions stay.
            ClearPages()
            ShowPage(1)
            Return GdPictureStatus.OK
        End If
        Unload()
        _kind = SourceKind.ImageId
        _imageId = imageId
        Open(1)
        Return GdPictureStatus.OK
    End Function
    Public Function DisplayFromGdPicturePDF(ByVal pdf As GdPicturePDF) As GdPictureStatus
        If pdf Is Nothing Then Return GdPictureStatus.InvalidParameter
        Dim bytes As Byte() = pdf.GetDocumentBytes()
        If bytes Is Nothing Then Return GdPictureStatus.GenericError
        Unload()
        _kind = SourceKind.PdfObject
        _pdf = pdf
        _pdfBytes = bytes
        Open(pdf.GetPageCount())
        Return GdPictureStatus.OK
    End Function
    Public Sub CloseDocument()
        Unload()
        UpdateCanvas()
    End Sub
    Public Sub Clear()
        CloseDocument()
    End Sub
    ''' <summary>Shows the document as it stands now: a GdPicturePDF is read again, an image id
    ''' is shown with its latest pixels.</summary>
    Public Sub Redraw()
        If _kind = SourceKind.PdfObject Then
            Dim page As Integer = _page
            Dim count As Integer = _pageCount
            RefreshPdf()
            If _page >= 1 Then _pdf.SelectPage(_page)
            If page <> _page OrElse count <> _pageCount Then
                RaiseEvent PageChanged()
                RaiseEvent PageDisplayed()
            End If
        ElseIf _kind = SourceKind.ImageId Then
            ClearPages()
        End If
        UpdateCanvas()
    End Sub
    Public ReadOnly Property PageCount As Integer
        Get
            Return _pageCount
        End Get
    End Property
    Public ReadOnly Property CurrentPage As Integer
        Get
            Return _page
        End Get
    End Property
    Public ReadOnly Property PageWidth As Integer
        Get
            Dim page As Bitmap = PageImage(_page)
            Return If(page Is Nothing, 0, page.Width)
        End Get
    End Property
    Public ReadOnly Property PageHeight As Integer
        Get
            Dim page As Bitmap = PageImage(_page)
            Return If(page Is Nothing, 0, page.Height)
        End Get
    End Property
    Public ReadOnly Property HorizontalResolution As Single
        Get
            Dim page As Bitmap = PageImage(_page)
            Return If(page Is Nothing, 0, page.HorizontalResolution)
        End Get
    End Property
    Public ReadOnly Property VerticalResolution As Single
        Get
            Dim page As Bitmap = PageImage(_page)
            Return If(page Is Nothing, 0, page.VerticalResolution)
        End Get
    End Property
    Public Sub DisplayPage(ByVal page As Integer)
        If page >= 1 AndAlso page <= _pageCount Then ShowPage(page)
    End Sub
    Public Sub DisplayFirstPage()
        DisplayPage(1)
    End Sub
    Public Sub DisplayPreviousPage()
        DisplayPage(_page - 1)
    End Sub
    Public Sub DisplayNextPage()
        DisplayPage(_page + 1)
    End Sub
    Public Sub DisplayLastPage()
        DisplayPage(_pageCount)
    End Sub
    ''' <summary>Turns the display of the current page only; the document is unchanged.</summary>
    Public Sub Rotate(ByVal rotation As RotateFlipType)
        If _page < 1 Then Return
        Dim angle As Integer = 0
        Select Case rotation
            Case RotateFlipType.Rotate90FlipNone
                angle = 90
            Case RotateFlipType.Rotate180FlipNone
                angle = 180
            Case RotateFlipType.Rotate270FlipNone
                angle = 270
        End Select
        _rotations(_page) = (DisplayRotation() + angle) Mod 360
        UpdateCanvas()
    End Sub
    Public Function GetPageThumbnailAsGdPictureImage(ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color) As Integer
        Return ImageStore.Add(GetPageThumbnailAsBitmap(width, height, page, backColor))
    End Function
    Public Function GetPageThumbnail(ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color) As Integer
        Return GetPageThumbnailAsGdPictureImage(width, height, page, backColor)
    End Function
    ''' <summary>A width x height image of the page, fitted with its aspect kept, on backColor.
    ''' Nothing when there is no such page.</summary>
    Public Function GetPageThumbnailAsBitmap(ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color) As Bitmap
        If width <= 0 OrElse height <= 0 Then Return Nothing
        ' A GdPicturePDF may have changed since it was shown (a page rotated before Redraw).
        If _kind = SourceKind.PdfObject Then RefreshPdf()
        Dim image As Bitmap = PageImage(page)
        If image Is Nothing Then Return Nothing
        Dim scale As Double = Math.Min(width / image.Width, height / image.Height)
        Dim w As Integer = Math.Max(1, CInt(image.Width * scale))
        Dim h As Integer = Math.Max(1, CInt(image.Height * scale))
        Dim thumb As New Bitmap(width, height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(thumb), scaled As Bitmap = ScaledCopy(image, w, h)
            g.Clear(backColor)
            g.DrawImageUnscaled(scaled, (width - w) \ 2, (height - h) \ 2)
        End Using
        Return thumb
    End Function
    Public Sub ReleaseGdPictureImage(ByVal imageId As Integer)
        ImageStore.Release(imageId)
    End Sub
    ''' <summary>Saves the image of the current page (with any burned annotations) as TIFF.</summary>
    Public Function SaveAsTIFF(ByVal stream As Stream, ByVal compression As TiffCompression) As GdPictureStatus
        Dim page As Bitmap = PageImage(_page)
        If page Is Nothing OrElse stream Is Nothing Then Return GdPictureStatus.InvalidParameter
        ' GdPictureImaging writes the TIFF with its resolution (libgdiplus writes none); a page
        ' that is not an image id goes through a temporary copy.
        Dim id As Integer = If(_kind = SourceKind.ImageId, _imageId, ImageStore.Add(CType(page.Clone(), Bitmap)))
        Try
            Using imaging As New GdPictureImaging()
                Return imaging.SaveAsStream(id, stream, DocumentFormat.DocumentFormatTIFF, 0)
            End Using
        Finally
            If id <> _imageId Then ImageStore.Release(id)
        End Try
    End Function
#End Region

#Region "Zoom and position"
    ''' <summary>Screen pixels per image pixel. In a fit mode it is the zoom that fits the page;
    ''' setting it switches to ZoomModeCustom.</summary>
    Public Property Zoom As Double
        Get
            Dim page As Bitmap = PageImage(_page)
            If page Is Nothing OrElse _zoomMode = ViewerZoomMode.ZoomModeCustom Then Return _zoom
            Dim w As Integer = page.Width
            Dim h As Integer = page.Height
            If DisplayRotation() Mod 180 <> 0 Then
                w = page.Height
                h = page.Width
            End If
            If _zoomMode = ViewerZoomMode.ZoomModeWidthViewer Then
                ' The vertical scroll bar takes its width when the page is taller than the control.
                Dim available As Integer = Me.Width
                If CDbl(h) * available / w > Me.Height Then available -= SystemInformation.VerticalScrollBarWidth
                Return Math.Max(available, 1) / w
            End If
            Return Math.Max(Math.Min(Me.Width / w, Me.Height / h), 0.0001)
        End Get
        Set(ByVal value As Double)
            If value <= 0 Then Return
            _zoom = value
            _zoomMode = ViewerZoomMode.ZoomModeCustom
            UpdateCanvas()
        End Set
    End Property
    Public Property ZoomMode As ViewerZoomMode
        Get
            Return _zoomMode
        End Get
        Set(ByVal value As ViewerZoomMode)
            _zoomMode = value
            UpdateCanvas()
        End Set
    End Property
    Public Sub ZoomIN()
        ZoomAroundCentre(Zoom * (1 + Math.Max(ZoomStep, 1) / 100.0))
    End Sub
    Public Sub ZoomOUT()
        ZoomAroundCentre(Zoom / (1 + Math.Max(ZoomStep, 1) / 100.0))
    End Sub
    Public Sub ResetDocumentPosition()
        AutoScrollPosition = Point.Empty
        Invalidate()
    End Sub
    ''' <summary>The part of the page that is on screen, in document pixels.</summary>
    Public Sub GetVisibleAreaOnDocument(ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        Dim area As RectangleF = VisibleArea()
        left = area.X
        top = area.Y
        width = area.Width
        height = area.Height
    End Sub
#End Region

#Region "Selection rectangle and regions"
    Public Function IsRect() As Boolean
        Return _rect.Width > 0 AndAlso _rect.Height > 0
    End Function
    ''' <summary>The current rectangle in image pixels.</summary>
    Public Sub GetRectValues(ByRef left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer)
        left = CInt(_rect.X)
        top = CInt(_rect.Y)
        width = CInt(_rect.Width)
        height = CInt(_rect.Height)
    End Sub
    ''' <summary>The current rectangle (selection or last search hit) in document pixels.</summary>
    Public Sub GetRectCoordinatesOnDocument(ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        left = _rect.X
        top = _rect.Y
        width = _rect.Width
        height = _rect.Height
    End Sub
    Public Sub ClearRect()
        _rect = RectangleF.Empty
        Invalidate()
    End Sub
    ''' <summary>Scrolls so that the current rectangle is in the middle of the control.</summary>
    Public Sub CenterOnRect()
        If IsRect() Then CenterOn(New PointF(_rect.X + _rect.Width / 2, _rect.Y + _rect.Height / 2))
    End Sub
    Public Function ARGB(ByVal alpha As Integer, ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
        Return Color.FromArgb(alpha, red, green, blue)
    End Function
    ''' <summary>Adds a region over the current page, in document pixels; returns its index.</summary>
    Public Function AddRegion(ByVal name As String, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As ForegroundMixMode, ByVal color As Color) As Integer
        Return AddRegionPixels(name, New RectangleF(left, top, width, height), color)
    End Function
    Public Function AddRegionInches(ByVal name As String, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal mode As ForegroundMixMode, ByVal color As Color) As Integer
        Dim rx As Single = HorizontalResolution
        Dim ry As Single = VerticalResolution
        Return AddRegionPixels(name, New RectangleF(left * rx, top * ry, width * rx, height * ry), color)
    End Function
    Public Sub SetRegionBorderWidth(ByVal regionIdx As Integer, ByVal width As Integer)
        If regionIdx < 0 OrElse regionIdx >= _regions.Count Then Return
        _regions(regionIdx).BorderWidth = width
        Invalidate()
    End Sub
    Public Sub SetRegionBorderColor(ByVal regionIdx As Integer, ByVal color As Color)
        If regionIdx < 0 OrElse regionIdx >= _regions.Count Then Return
        _regions(regionIdx).BorderColor = color
        Invalidate()
    End Sub
    Public Sub RemoveRegionByName(ByVal name As String)
        _regions.RemoveAll(Function(r) r.Name = name)
        Invalidate()
    End Sub
    Public Sub RemoveAllRegions()
        _regions.Clear()
        Invalidate()
    End Sub
#End Region

#Region "Text"
    ''' <summary>Finds the n-th occurrence (1-based) of the text on the current page and makes
    ''' its box the current rectangle.</summary>
    Public Function PdfSearchText(ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean) As Boolean
        Dim box As RectangleF
        If Not FindText(_page, text, occurrence, caseSensitive, box) Then Return False
        Dim rx As Single = HorizontalResolution / 72
        Dim ry As Single = VerticalResolution / 72
        _rect = New RectangleF(box.X * rx, box.Y * ry, box.Width * rx, box.Height * ry)
        Invalidate()
        Return True
    End Function
    ''' <summary>Finds the n-th occurrence (1-based) of the text on a page; its box in inches.</summary>
    Public Function PdfSearchText(ByVal page As Integer, ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single) As Boolean
        Dim box As RectangleF
        If Not FindText(page, text, occurrence, caseSensitive, box) Then Return False
        left = box.X / 72
        top = box.Y / 72
        width = box.Width / 72
        height = box.Height / 72
        Return True
    End Function
    ''' <summary>The words of a page whose middle lies in the area (inches), space-separated.</summary>
    Public Function PdfGetPageTextArea(ByVal page As Integer, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single) As String
        Dim area As New RectangleF(left * 72, top * 72, width * 72, height * 72)
        Dim inside As New List(Of String)
        For Each word As Poppler.PdfWord In PageWords(page)
            If area.Contains((word.Left + word.Right) / 2, (word.Top + word.Bottom) / 2) Then inside.Add(word.Text)
        Next
        Return String.Join(" ", inside)
    End Function
#End Region

#Region "Annotations"
    Public Function GetAnnotationCount() As Integer
        Return _annotations.Count
    End Function
    Public Function GetAnnotationFromIdx(ByVal annotationIdx As Integer) As Annotation
        If annotationIdx < 0 OrElse annotationIdx >= _annotations.Count Then Return Nothing
        Return _annotations(annotationIdx)
    End Function
    ''' <summary>The index of the selected annotation, or -1.</summary>
    Public Function GetSelectedAnnotation() As Integer
        Return _selected
    End Function
    Public Sub DeleteAnnotation(ByVal annotationIdx As Integer)
        If annotationIdx < 0 OrElse annotationIdx >= _annotations.Count Then Return
        _annotations.RemoveAt(annotationIdx)
        If _selected = annotationIdx Then
            _selected = -1
        ElseIf _selected > annotationIdx Then
            _selected -= 1
        End If
        Invalidate()
    End Sub
    ''' <summary>Adds a text annotation at the centre of the visible page, sized to its text,
    ''' and selects it. The rotation is not kept.</summary>
    Public Sub AddTextAnnotationInteractive(ByVal text As String, ByVal foreColor As Color, ByVal fontName As String, ByVal fontStyle As FontStyle, ByVal fontSize As Single, ByVal hasBorder As Boolean, ByVal strokeColor As Color, ByVal fillColor As Color, ByVal borderWidth As Single, ByVal rotation As Single)
        Dim annotation As New AnnotationText With {
            .Text = text, .ForeColor = foreColor, .FontName = fontName, .FontStyle = fontStyle, .FontSize = fontSize,
            .HasBorder = hasBorder, .Stroke = hasBorder, .StrokeColor = strokeColor, .FillColor = fillColor, .BorderWidth = borderWidth}
        ' The text measured in its font, in inches, a tenth wider so that it does not wrap when
        ' drawn at another scale, plus the padding on each side.
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp), font As New Font(fontName, fontSize, fontStyle, GraphicsUnit.Point)
            Dim size As SizeF = g.MeasureString(text, font)
            annotation.Width = size.Width * 1.1F / g.DpiX + 2 * TextPadding
            annotation.Height = size.Height / g.DpiY + 2 * TextPadding
        End Using
        AddAtCentre(annotation)
    End Sub
    ''' <summary>Adds a highlighter rectangle at the centre of the visible page and selects it.</summary>
    Public Sub AddRectangleAnnotationHighlighter(ByVal fillColor As Color)
        AddAtCentre(New AnnotationRectangleHighlighter With {.FillColor = fillColor, .Width = 2, .Height = 0.4F})
    End Sub
    ''' <summary>Turns the annotations with the page, clockwise. Call it once the page itself has
    ''' been turned and displayed.</summary>
    Public Sub RotateAnnotations(ByVal angle As Integer)
        If _page < 1 Then Return
        Dim w As Single = PageWidth / HorizontalResolution
        Dim h As Single = PageHeight / VerticalResolution
        angle = ((angle Mod 360) + 360) Mod 360
        For Each a As Annotation In _annotations
            Dim x As Single = a.Left
            Dim y As Single = a.Top
            Select Case angle
                Case 90
                    a.Left = w - y
                    a.Top = x
                Case 180
                    a.Left = w - x
                    a.Top = h - y
                Case 270
                    a.Left = y
                    a.Top = h - x
            End Select
            ' A highlighter turns with the page; a text box stays upright.
            If angle Mod 180 = 90 AndAlso TypeOf a Is AnnotationRectangleHighlighter Then
                Dim width As Single = a.Width
                a.Width = a.Height
                a.Height = width
            End If
        Next
        Invalidate()
    End Sub
    ''' <summary>Draws the annotations into the image of the current page (for an image id, into
    ''' that image) and removes them.</summary>
    Public Function BurnAnnotationsToPage(ByVal withoutSelection As Boolean) As GdPictureStatus
        Dim page As Bitmap = PageImage(_page)
        If page Is Nothing Then Return GdPictureStatus.GenericError
        If _annotations.Count = 0 Then Return GdPictureStatus.OK
        ' The page with its annotations is a new 32 bpp image: an indexed image cannot be drawn
        ' on, and libgdiplus spoils a 24 bpp image it draws on for a later in-place RotateFlip.
        Dim target As New Bitmap(page.Width, page.Height, PixelFormat.Format32bppArgb)
        target.SetResolution(page.HorizontalResolution, page.VerticalResolution)
        Using g As Graphics = Graphics.FromImage(target)
            g.DrawImage(page, 0, 0, page.Width, page.Height)
            For Each a As Annotation In _annotations
                DrawAnnotation(g, a, target.HorizontalResolution, target.VerticalResolution)
            Next
        End Using
        If _kind = SourceKind.ImageId Then
            ImageStore.Replace(_imageId, target)
            ClearPages()
        Else
            _pages(_page) = target
            page.Dispose()
        End If
        _burned.Add(_page)
        _annotations.Clear()
        _selected = -1
        Invalidate()
        Return GdPictureStatus.OK
    End Function
    ''' <summary>Writes the annotations as a plain XML document.</summary>
    Public Sub SaveAnnotationsToXMP(ByVal stream As Stream)
        Dim root As New XElement("Annotations")
        For Each a As Annotation In _annotations
            Dim item As New XElement("Annotation",
                New XAttribute("Type", CInt(a.GetAnnotationType())),
                New XAttribute("Left", a.Left), New XAttribute("Top", a.Top),
                New XAttribute("Width", a.Width), New XAttribute("Height", a.Height))
            If TypeOf a Is AnnotationText Then
                Dim t As AnnotationText = DirectCast(a, AnnotationText)
                item.Add(New XAttribute("Text", If(t.Text, "")), New XAttribute("FontName", If(t.FontName, "")),
                    New XAttribute("FontSize", t.FontSize), New XAttribute("FontStyle", CInt(t.FontStyle)),
                    New XAttribute("ForeColor", t.ForeColor.ToArgb()), New XAttribute("FillColor", t.FillColor.ToArgb()),
                    New XAttribute("StrokeColor", t.StrokeColor.ToArgb()), New XAttribute("HasBorder", t.HasBorder),
                    New XAttribute("Stroke", t.Stroke), New XAttribute("BorderWidth", t.BorderWidth))
            Else
                item.Add(New XAttribute("FillColor", DirectCast(a, AnnotationRectangleHighlighter).FillColor.ToArgb()))
            End If
            root.Add(item)
        Next
        root.Save(stream)
    End Sub
    ''' <summary>Replaces the annotations with those written by SaveAnnotationsToXMP.</summary>
    Public Sub LoadAnnotationsFromXMP(ByVal stream As Stream)
        _annotations.Clear()
        _selected = -1
        For Each item As XElement In XElement.Load(stream).Elements("Annotation")
            Dim a As Annotation
            If CInt(item.Attribute("Type")) = Annotation.GdPictureAnnotationType.AnnotationTypeText Then
                a = New AnnotationText With {
                    .Text = CStr(item.Attribute("Text")), .FontName = CStr(item.Attribute("FontName")),
                    .FontSize = CSng(item.Attribute("FontSize")), .FontStyle = CType(CInt(item.Attribute("FontStyle")), FontStyle),
                    .ForeColor = Color.FromArgb(CInt(item.Attribute("ForeColor"))), .FillColor = Color.FromArgb(CInt(item.Attribute("FillColor"))),
                    .StrokeColor = Color.FromArgb(CInt(item.Attribute("StrokeColor"))), .HasBorder = CBool(item.Attribute("HasBorder")),
                    .Stroke = CBool(item.Attribute("Stroke")), .BorderWidth = CSng(item.Attribute("BorderWidth"))}
            Else
                a = New AnnotationRectangleHighlighter With {.FillColor = Color.FromArgb(CInt(item.Attribute("FillColor")))}
            End If
            a.Left = CSng(item.Attribute("Left"))
            a.Top = CSng(item.Attribute("Top"))
            a.Width = CSng(item.Attribute("Width"))
            a.Height = CSng(item.Attribute("Height"))
            _annotations.Add(a)
        Next
        Invalidate()
    End Sub
#End Region

#Region "Printing"
    ''' <summary>Prints every page on the default printer.</summary>
    Public Sub Print()
        PrintPages(1, _pageCount, New PrinterSettings())
    End Sub
    ''' <summary>Shows a print dialog and prints on OK; True when printed.</summary>
    Public Function PrintDialog(ByVal owner As IWin32Window) As Boolean
        If _pageCount = 0 Then Return False
        Using dialog As New System.Windows.Forms.PrintDialog()
            dialog.AllowSomePages = True
            dialog.PrinterSettings.MinimumPage = 1
            dialog.PrinterSettings.MaximumPage = _pageCount
            dialog.PrinterSettings.FromPage = 1
            dialog.PrinterSettings.ToPage = _pageCount
            If dialog.ShowDialog(owner) <> DialogResult.OK Then Return False
            Dim settings As PrinterSettings = dialog.PrinterSettings
            If settings.PrintRange = PrintRange.SomePages Then
                PrintPages(settings.FromPage, settings.ToPage, settings)
            Else
                PrintPages(1, _pageCount, settings)
            End If
        End Using
        Return True
    End Function
    Public Sub PrintSetDocumentName(ByVal name As String)
        _printName = name
    End Sub
    Public Sub PrintSetShowPrintingProgress(ByVal value As Boolean)
        _printProgress = value
    End Sub
#End Region

#Region "Painting and mouse"
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim page As Bitmap = PageImage(_page)
        If page Is Nothing Then Return
        Dim g As Graphics = e.Graphics
        Dim z As Single = CSng(Zoom)
        g.PixelOffsetMode = PixelOffsetMode.Half
        g.Transform = DocumentToScreen(page)
        If z < 1 Then
            ' Reduced once per page and zoom, then drawn about one to one.
            If _scaled Is Nothing OrElse _scaledFrom IsNot page OrElse _scaledZoom <> z Then
                If _scaled IsNot Nothing Then _scaled.Dispose()
                _scaled = ScaledCopy(page, Math.Max(1, CInt(page.Width * z)), Math.Max(1, CInt(page.Height * z)))
                _scaledFrom = page
                _scaledZoom = z
            End If
            g.InterpolationMode = InterpolationMode.Bilinear
            g.DrawImage(_scaled, New RectangleF(0, 0, page.Width, page.Height))
        Else
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(page, 0, 0, page.Width, page.Height)
        End If
        g.PixelOffsetMode = PixelOffsetMode.Default
        ' Regions: a see-through fill, and a border whose width is in screen pixels.
        For Each r As ViewerRegion In _regions
            If r.Page <> _page Then Continue For
            Using fill As New SolidBrush(Color.FromArgb(Math.Min(CInt(r.FillColor.A), HighlightAlpha), r.FillColor))
                g.FillRectangle(fill, r.Bounds)
            End Using
            If r.BorderWidth > 0 Then
                Using pen As New Pen(r.BorderColor, r.BorderWidth / z)
                    g.DrawRectangle(pen, r.Bounds.X, r.Bounds.Y, r.Bounds.Width, r.Bounds.Height)
                End Using
            End If
        Next
        For Each a As Annotation In _annotations
            DrawAnnotation(g, a, page.HorizontalResolution, page.VerticalResolution)
        Next
        ' The selected annotation: a dashed frame and the sizing handle at its bottom right.
        If _selected >= 0 Then
            Dim box As RectangleF = AnnotationBox(_annotations(_selected))
            Using pen As New Pen(Color.Blue, 1 / z)
                pen.DashStyle = DashStyle.Dash
                g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height)
            End Using
            g.FillRectangle(Brushes.Blue, box.Right - 4 / z, box.Bottom - 4 / z, 8 / z, 8 / z)
        End If
        If IsRect() Then
            Using pen As New Pen(RectBorderColor, Math.Max(RectBorderSize, 1) / z)
                g.DrawRectangle(pen, _rect.X, _rect.Y, _rect.Width, _rect.Height)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        UpdateCanvas()
    End Sub

    ''' <summary>A left click selects the annotation under the mouse (dragging moves it, or
    ''' sizes it from its handle) or, off any annotation, clears the selection and then pans or
    ''' draws the selection rectangle, after MouseMode.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim page As Bitmap = PageImage(_page)
        If e.Button <> MouseButtons.Left OrElse page Is Nothing Then Return
        Focus()
        _dragFrom = e.Location
        _dragScroll = New Point(-AutoScrollPosition.X, -AutoScrollPosition.Y)
        _dragDoc = ToDocument(page, e.Location)
        Dim hit As Integer = -1
        For i As Integer = _annotations.Count - 1 To 0 Step -1
            If AnnotationBox(_annotations(i)).Contains(_dragDoc) Then
                hit = i
                Exit For
            End If
        Next
        If hit >= 0 Then
            _selected = hit
            _dragBox = AnnotationBox(_annotations(hit))
            Dim handle As Single = 8 / CSng(Zoom)
            _drag = If(_dragDoc.X > _dragBox.Right - handle AndAlso _dragDoc.Y > _dragBox.Bottom - handle, DragKind.SizeAnnotation, DragKind.MoveAnnotation)
            RaiseEvent AnnotationSelected(hit)
        Else
            If _selected >= 0 Then
                _selected = -1
                RaiseEvent AnnotationSelected(-1)
            End If
            If MouseMode = ViewerMouseMode.MouseModeAreaSelection Then
                _drag = DragKind.Area
                _rect = RectangleF.Empty
            Else
                _drag = DragKind.Pan
            End If
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim page As Bitmap = PageImage(_page)
        If _drag = DragKind.None OrElse page Is Nothing Then Return
        Dim doc As PointF = ToDocument(page, e.Location)
        Select Case _drag
            Case DragKind.Pan
                AutoScrollPosition = New Point(_dragScroll.X - (e.X - _dragFrom.X), _dragScroll.Y - (e.Y - _dragFrom.Y))
            Case DragKind.Area
                Dim x As Single = Math.Max(0, Math.Min(page.Width, doc.X))
                Dim y As Single = Math.Max(0, Math.Min(page.Height, doc.Y))
                _rect = RectangleF.FromLTRB(Math.Min(x, _dragDoc.X), Math.Min(y, _dragDoc.Y), Math.Max(x, _dragDoc.X), Math.Max(y, _dragDoc.Y))
            Case DragKind.MoveAnnotation
                SetAnnotationBox(_annotations(_selected), New RectangleF(_dragBox.X + doc.X - _dragDoc.X, _dragBox.Y + doc.Y - _dragDoc.Y, _dragBox.Width, _dragBox.Height))
            Case DragKind.SizeAnnotation
                SetAnnotationBox(_annotations(_selected), New RectangleF(_dragBox.X, _dragBox.Y, Math.Max(4, _dragBox.Width + doc.X - _dragDoc.X), Math.Max(4, _dragBox.Height + doc.Y - _dragDoc.Y)))
        End Select
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        _drag = DragKind.None
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        If MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeZoom AndAlso _pageCount > 0 Then
            If e.Delta > 0 Then ZoomIN() Else ZoomOUT()
        Else
            MyBase.OnMouseWheel(e)
        End If
    End Sub
#End Region

#Region "Private helpers"
    ' Frees the document and everything tied to it.
    Private Sub Unload()
        ClearPages()
        If _image IsNot Nothing Then _image.Dispose()
        If _imageStream IsNot Nothing Then _imageStream.Dispose()
        _image = Nothing
        _imageStream = Nothing
        _kind = SourceKind.None
        _imageId = 0
        _pdf = Nothing
        _pdfBytes = Nothing
        _pageCount = 0
        _page = 0
        _rotations.Clear()
        _regions.Clear()
        _annotations.Clear()
        _selected = -1
        _rect = RectangleF.Empty
        _drag = DragKind.None
    End Sub

    Private Sub ClearPages()
        For Each page As Bitmap In _pages.Values
            page.Dispose()
        Next
        _pages.Clear()
        If _scaled IsNot Nothing Then _scaled.Dispose()
        _scaled = Nothing
        _scaledFrom = Nothing
        _burned.Clear()
        _words.Clear()
    End Sub

    ' Shows page 1 of a document just loaded.
    Private Sub Open(ByVal count As Integer)
        _pageCount = count
        If count > 0 Then ShowPage(1) Else UpdateCanvas()
    End Sub

    Private Sub ShowPage(ByVal page As Integer)
        _page = page
        _rect = RectangleF.Empty
        If _kind = SourceKind.PdfObject Then _pdf.SelectPage(page)
        If Not KeepDocumentPosition Then AutoScrollPosition = Point.Empty
        UpdateCanvas()
        RaiseEvent PageChanged()
        RaiseEvent PageDisplayed()
    End Sub

    ' Reads a GdPicturePDF shown live again, when its document has changed.
    Private Sub RefreshPdf()
        Dim bytes As Byte() = _pdf.GetDocumentBytes()
        If bytes Is Nothing OrElse bytes Is _pdfBytes OrElse (_pdfBytes IsNot Nothing AndAlso bytes.SequenceEqual(_pdfBytes)) Then Return
        ClearPages()
        _pdfBytes = bytes
        _pageCount = _pdf.GetPageCount()
        _page = Math.Min(Math.Max(_page, 1), _pageCount)
    End Sub

    Private Shared Function FrameCount(ByVal img As Image) As Integer
        If Not img.FrameDimensionsList.Contains(FrameDimension.Page.Guid) Then Return 1
        Return Math.Max(img.GetFrameCount(FrameDimension.Page), 1)
    End Function

    ''' <summary>The image of a page (1-based), decoded or rendered on first use, or Nothing.</summary>
    Private Function PageImage(ByVal page As Integer) As Bitmap
        If page < 1 OrElse page > _pageCount Then Return Nothing
        Dim image As Bitmap = Nothing
        If _pages.TryGetValue(page, image) Then Return image
        If _kind = SourceKind.ImageId Then
            ' A copy, taken again by DisplayFromGdPictureImage and Redraw: once libgdiplus has
            ' drawn a 24 bpp bitmap, an in-place RotateFlip of it crashes.
            Dim source As Bitmap = ImageStore.Item(_imageId)
            If source IsNot Nothing Then image = CType(source.Clone(), Bitmap)
        ElseIf _kind = SourceKind.ImageBytes Then
            If FrameCount(_image) > 1 Then _image.SelectActiveFrame(FrameDimension.Page, page - 1)
            image = New Bitmap(_image)
            ' An image that names no resolution (some JPEGs) is taken as 96 dpi.
            If _image.HorizontalResolution > 0 AndAlso _image.VerticalResolution > 0 Then
                image.SetResolution(_image.HorizontalResolution, _image.VerticalResolution)
            Else
                image.SetResolution(96, 96)
            End If
        Else
            image = Poppler.RenderPage(_pdfBytes, page, PdfDpi)
        End If
        If image Is Nothing Then Return Nothing
        For Each old As Integer In _pages.Keys.Where(Function(p) p <> _page AndAlso Not _burned.Contains(p)).ToList()
            If _pages.Count < CachedPages Then Exit For
            _pages(old).Dispose()
            _pages.Remove(old)
        Next
        _pages(page) = image
        Return image
    End Function

    ''' <summary>A copy of an image at another size. A large reduction starts by halving with a
    ''' plain filter: libgdiplus's high-quality filters are slow on a whole scanned page.</summary>
    Private Shared Function ScaledCopy(ByVal source As Bitmap, ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim current As Bitmap = source
        While current.Width >= 4 * width AndAlso current.Height >= 4 * height
            Dim half As New Bitmap(current.Width \ 2, current.Height \ 2, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(half)
                g.InterpolationMode = InterpolationMode.Bilinear
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(current, 0, 0, half.Width, half.Height)
            End Using
            If current IsNot source Then current.Dispose()
            current = half
        End While
        Dim result As New Bitmap(width, height, PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(result)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = PixelOffsetMode.Half
            g.DrawImage(current, 0, 0, width, height)
        End Using
        If current IsNot source Then current.Dispose()
        Return result
    End Function

    Private Function DisplayRotation() As Integer
        Dim angle As Integer = 0
        _rotations.TryGetValue(_page, angle)
        Return angle
    End Function

    ' The page as shown: zoomed and turned, in screen pixels.
    Private Function CanvasSize(ByVal page As Bitmap) As Size
        Dim z As Double = Zoom
        Dim w As Integer = CInt(Math.Floor(page.Width * z))
        Dim h As Integer = CInt(Math.Floor(page.Height * z))
        Return If(DisplayRotation() Mod 180 = 0, New Size(w, h), New Size(h, w))
    End Function

    ' Maps document pixels of the current page to client pixels: zoom, display rotation,
    ' centring in the control and scroll position.
    Private Function DocumentToScreen(ByVal page As Bitmap) As Matrix
        Dim z As Single = CSng(Zoom)
        Dim canvas As Size = CanvasSize(page)
        Dim ox As Single = Math.Max(0, (ClientSize.Width - canvas.Width) \ 2) + AutoScrollPosition.X
        Dim oy As Single = Math.Max(0, (ClientSize.Height - canvas.Height) \ 2) + AutoScrollPosition.Y
        Dim sw As Single = page.Width * z
        Dim sh As Single = page.Height * z
        Select Case DisplayRotation()
            Case 90
                Return New Matrix(0, z, -z, 0, ox + sh, oy)
            Case 180
                Return New Matrix(-z, 0, 0, -z, ox + sw, oy + sh)
            Case 270
                Return New Matrix(0, -z, z, 0, ox, oy + sw)
            Case Else
                Return New Matrix(z, 0, 0, z, ox, oy)
        End Select
    End Function

    Private Function ToDocument(ByVal page As Bitmap, ByVal screen As Point) As PointF
        Using m As Matrix = DocumentToScreen(page)
            m.Invert()
            Dim points() As PointF = {screen}
            m.TransformPoints(points)
            Return points(0)
        End Using
    End Function

    Private Sub UpdateCanvas()
        Dim page As Bitmap = PageImage(_page)
        AutoScrollMinSize = If(page Is Nothing, Size.Empty, CanvasSize(page))
        Invalidate()
    End Sub

    Private Function VisibleArea() As RectangleF
        Dim page As Bitmap = PageImage(_page)
        If page Is Nothing Then Return RectangleF.Empty
        Dim corners() As PointF = {New PointF(0, 0), New PointF(ClientSize.Width, 0), New PointF(0, ClientSize.Height), New PointF(ClientSize.Width, ClientSize.Height)}
        Using m As Matrix = DocumentToScreen(page)
            m.Invert()
            m.TransformPoints(corners)
        End Using
        Dim area As RectangleF = RectangleF.FromLTRB(corners.Min(Function(p) p.X), corners.Min(Function(p) p.Y), corners.Max(Function(p) p.X), corners.Max(Function(p) p.Y))
        area.Intersect(New RectangleF(0, 0, page.Width, page.Height))
        Return area
    End Function

    ' Scrolls so that a document point comes to the middle of the control.
    Private Sub CenterOn(ByVal point As PointF)
        Dim page As Bitmap = PageImage(_page)
        If page Is Nothing Then Return
        Dim points() As PointF = {point}
        Using m As Matrix = DocumentToScreen(page)
            m.TransformPoints(points)
        End Using
        AutoScrollPosition = New Point(CInt(-AutoScrollPosition.X + points(0).X - ClientSize.Width / 2), CInt(-AutoScrollPosition.Y + points(0).Y - ClientSize.Height / 2))
        Invalidate()
    End Sub

    Private Sub ZoomAroundCentre(ByVal zoom As Double)
        Dim area As RectangleF = VisibleArea()
        Me.Zoom = zoom
        If Not area.IsEmpty Then CenterOn(New PointF(area.X + area.Width / 2, area.Y + area.Height / 2))
    End Sub

    Private Function AddRegionPixels(ByVal name As String, ByVal bounds As RectangleF, ByVal color As Color) As Integer
        _regions.Add(New ViewerRegion With {.Name = name, .Page = _page, .Bounds = bounds, .FillColor = color, .BorderColor = color})
        Invalidate()
        Return _regions.Count - 1
    End Function

    ' The words of a PDF page, read once per page.
    Private Function PageWords(ByVal page As Integer) As List(Of Poppler.PdfWord)
        If _pdfBytes Is Nothing OrElse page < 1 OrElse page > _pageCount Then Return New List(Of Poppler.PdfWord)
        Dim words As List(Of Poppler.PdfWord) = Nothing
        If Not _words.TryGetValue(page, words) Then
            words = If(Poppler.PageWords(_pdfBytes, page), New List(Of Poppler.PdfWord))
            _words(page) = words
        End If
        Return words
    End Function

    ''' <summary>Finds the n-th occurrence (1-based) of a text on a page, in the page's words
    ''' joined by single spaces; its box in points. A match may start or end inside a word: each
    ''' word's box is shared evenly between its characters.</summary>
    Private Function FindText(ByVal page As Integer, ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean, ByRef box As RectangleF) As Boolean
        If text Is Nothing OrElse occurrence < 1 Then Return False
        Dim needle As String = String.Join(" ", text.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries))
        If needle.Length = 0 Then Return False
        Dim words As List(Of Poppler.PdfWord) = PageWords(page)
        Dim line As New Text.StringBuilder
        Dim starts As New List(Of Integer)
        For Each word As Poppler.PdfWord In words
            If line.Length > 0 Then line.Append(" "c)
            starts.Add(line.Length)
            line.Append(word.Text)
        Next
        Dim haystack As String = line.ToString()
        Dim comparison As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim found As Integer = -needle.Length
        For n As Integer = 1 To occurrence
            found = haystack.IndexOf(needle, found + needle.Length, comparison)
            If found < 0 Then Return False
        Next
        box = RectangleF.Empty
        For i As Integer = 0 To words.Count - 1
            Dim first As Integer = Math.Max(found, starts(i)) - starts(i)
            Dim last As Integer = Math.Min(found + needle.Length, starts(i) + words(i).Text.Length) - starts(i)
            If last <= first Then Continue For
            Dim w As Poppler.PdfWord = words(i)
            Dim charWidth As Single = (w.Right - w.Left) / w.Text.Length
            Dim part As RectangleF = RectangleF.FromLTRB(w.Left + first * charWidth, w.Top, w.Left + last * charWidth, w.Bottom)
            box = If(box.IsEmpty, part, RectangleF.Union(box, part))
        Next
        Return True
    End Function

    ' The box of an annotation on the current page, in document pixels (Left/Top are its centre).
    Private Function AnnotationBox(ByVal a As Annotation) As RectangleF
        Dim rx As Single = HorizontalResolution
        Dim ry As Single = VerticalResolution
        Return New RectangleF((a.Left - a.Width / 2) * rx, (a.Top - a.Height / 2) * ry, a.Width * rx, a.Height * ry)
    End Function

    Private Sub SetAnnotationBox(ByVal a As Annotation, ByVal box As RectangleF)
        Dim rx As Single = HorizontalResolution
        Dim ry As Single = VerticalResolution
        a.Width = box.Width / rx
        a.Height = box.Height / ry
        a.Left = (box.X + box.Width / 2) / rx
        a.Top = (box.Y + box.Height / 2) / ry
    End Sub

    ' Places a new annotation at the centre of the visible part of the page and selects it.
    Private Sub AddAtCentre(ByVal a As Annotation)
        Dim area As RectangleF = VisibleArea()
        If area.IsEmpty Then area = New RectangleF(0, 0, PageWidth, PageHeight)
        Dim rx As Single = If(HorizontalResolution > 0, HorizontalResolution, 96)
        Dim ry As Single = If(VerticalResolution > 0, VerticalResolution, 96)
        a.Left = (area.X + area.Width / 2) / rx
        a.Top = (area.Y + area.Height / 2) / ry
        _annotations.Add(a)
        _selected = _annotations.Count - 1
        Invalidate()
    End Sub

    ''' <summary>Draws an annotation in the pixels of a page of the given resolution (fonts in
    ''' points, border width in inches).</summary>
    Private Shared Sub DrawAnnotation(ByVal g As Graphics, ByVal a As Annotation, ByVal resX As Single, ByVal resY As Single)
        Dim box As New RectangleF((a.Left - a.Width / 2) * resX, (a.Top - a.Height / 2) * resY, a.Width * resX, a.Height * resY)
        If TypeOf a Is AnnotationRectangleHighlighter Then
            Using fill As New SolidBrush(Color.FromArgb(HighlightAlpha, DirectCast(a, AnnotationRectangleHighlighter).FillColor))
                g.FillRectangle(fill, box)
            End Using
            Return
        End If
        Dim t As AnnotationText = DirectCast(a, AnnotationText)
        Using fill As New SolidBrush(t.FillColor)
            g.FillRectangle(fill, box)
        End Using
        If t.HasBorder Then
            Using pen As New Pen(t.StrokeColor, Math.Max(1, t.BorderWidth * resX))
                g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height)
            End Using
        End If
        Dim inner As RectangleF = RectangleF.Inflate(box, -TextPadding * resX, -TextPadding * resY)
        Using font As New Font(t.FontName, Math.Max(t.FontSize, 1) * resY / 72, t.FontStyle, GraphicsUnit.Pixel), fore As New SolidBrush(t.ForeColor)
            g.DrawString(t.Text, font, fore, inner)
        End Using
    End Sub

    ' Prints pages first to last, each fitted in the margins (never enlarged past its own
    ' size); the annotations go on the current page.
    Private Sub PrintPages(ByVal first As Integer, ByVal last As Integer, ByVal settings As PrinterSettings)
        If _pageCount = 0 Then Return
        first = Math.Max(first, 1)
        last = Math.Min(last, _pageCount)
        Dim page As Integer = first
        Using document As New PrintDocument()
            document.DocumentName = _printName
            document.PrinterSettings = settings
            document.PrintController = If(_printProgress, New PrintControllerWithStatusDialog(New StandardPrintController()), CType(New StandardPrintController(), PrintController))
            AddHandler document.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    Dim image As Bitmap = PageImage(page)
                    If image IsNot Nothing Then
                        ' Page units are hundredths of an inch.
                        Dim w As Single = image.Width / image.HorizontalResolution * 100
                        Dim h As Single = image.Height / image.VerticalResolution * 100
                        Dim scale As Single = Math.Min(1, Math.Min(e.MarginBounds.Width / w, e.MarginBounds.Height / h))
                        e.Graphics.TranslateTransform(e.MarginBounds.X, e.MarginBounds.Y)
                        e.Graphics.ScaleTransform(w * scale / image.Width, h * scale / image.Height)
                        e.Graphics.DrawImage(image, 0, 0, image.Width, image.Height)
                        If page = _page Then
                            For Each a As Annotation In _annotations
                                DrawAnnotation(e.Graphics, a, image.HorizontalResolution, image.VerticalResolution)
                            Next
                        End If
                    End If
                    page += 1
                    e.HasMorePages = page <= last
                End Sub
            document.Print()
        End Using
    End Sub
#End Region

End Class
