Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports App.Views
Imports Projet2LibScan
Imports Projet3
Imports Xunit

''' <summary>
''' The page image editor: DlgImage opened on a page image as frmPageView.OpenImageView
''' opens it, its tools, and its annotation and highlight windows.
''' </summary>
Public Class ImageEditorTests
    Inherits OnProgramDatabase

    ''' <summary>
    ''' Rows for the page are inserted under this page id; DataScanPageImg reads the image back
    ''' under the same id, so the two must agree.
    ''' </summary>
    Private Const PageId As Integer = 7
    Private ReadOnly opened As New List(Of Form)

    ''' <summary>
    ''' The dialogs are shown without a modal loop, so nothing closes them when a test ends; they
    ''' are closed here before the base class does its own disposal.
    ''' </summary>
    Public Overrides Sub Dispose()
        ' The editor's windows, and any annotation or highlight window it left open.
        For Each f As Form In opened.Concat(Application.OpenForms.Cast(Of Form)()).ToList()
            f.Dispose()
        Next
        MyBase.Dispose()
    End Sub

#Region "Helpers"
    ''' <summary>A 400x300 page at 100 dpi: white, a black block at the top left, a dark gray
    ''' block (60) and a light gray block (200).</summary>
    Private Shared Function MakePage() As Bitmap
        ' The blocks cover x 20–79, y 20–59 (black), x 150–199, y 150–199 (gray 60) and x 250–299,
        ' y 150–199 (gray 200). The probes at (30,30), (170,170) and (270,170) fall inside them,
        ' and (5,5) falls on white paper.
        Dim page As New Bitmap(400, 300, PixelFormat.Format24bppRgb)
        page.SetResolution(100, 100)
        Using g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Black, 20, 20, 60, 40)
            Using dark As New SolidBrush(Color.FromArgb(60, 60, 60)), light As New SolidBrush(Color.FromArgb(200, 200, 200))
                g.FillRectangle(dark, 150, 150, 50, 50)
                g.FillRectangle(light, 250, 150, 50, 50)
            End Using
        End Using
        Return page
    End Function

    Private Shared Function PngBytes(ByVal page As Bitmap) As Byte()
        Using ms As New MemoryStream()
            ' PNG is lossless, so a pixel read back from an unedited page keeps its exact value,
            ' for example 60 or 200.
            page.Save(ms, ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function Decode(ByVal bytes As Byte()) As Bitmap
        Assert.NotNull(bytes)
        ' The stream is not disposed, because a GDI+ Bitmap built from a stream needs that stream
        ' open for as long as the bitmap lives.
        Return New Bitmap(New MemoryStream(bytes))
    End Function

    ''' <summary>Stores the page as the page's image, as the program's table holds it.</summary>
    Private Sub StorePage(ByVal page As Bitmap)
        Dim data As New DataGen(db.ConnectionString)
        ' The page goes in as the @FileContent parameter. A result of -1 fails the test before the
        ' editor is opened on a missing row.
        Assert.NotEqual(-1, data.insertWithFile("insert into T_SCANPAGEIMG (ID_T_SCANPAGE, SCANIMG) values (" & PageId & ", @FileContent)", PngBytes(page)))
        data.dispose()
    End Sub

    ''' <summary>The page read back with DataScanPageImg and opened in DlgImage, as OpenImageView
    ''' does (shown here without a modal loop).</summary>
    Private Function OpenEditor(ByVal page As Bitmap) As DlgImage
        StorePage(page)
        Dim bImage As Byte() = Nothing
        Dim dataImg As New DataScanPageImg(db.ConnectionString)
        ' The bytes come back through the out parameter. Decoding them is left to DlgImage, as it
        ' is in the program.
        dataImg.getScanPageImg(PageId, bImage)
        dataImg.dispose()
        Dim dlg As New DlgImage(bImage)
        opened.Add(dlg)
        ' Show rather than ShowDialog returns at once and keeps the window usable after OK, so one
        ' test can click OK more than once and read each result.
        dlg.Show()
        Return dlg
    End Function

    Private Shared Function View(ByVal dlg As DlgImage) As ViewImage
        ' Single fails if the dialog holds no ViewImage or more than one, so a layout change shows
        ' up here first.
        Return dlg.Controls.OfType(Of ViewImage)().Single()
    End Function

    Private Shared Function Viewer(ByVal dlg As DlgImage) As GdPicture.GdViewer
        Return View(dlg).Controls.OfType(Of GdPicture.GdViewer)().Single()
    End Function

    ''' <summary>Clicks OK and decodes the edited page it gives back.</summary>
    Private Shared Function Returned(ByVal dlg As DlgImage) As Bitmap
        ' The dialog stays open after the click, and later edits build on the current state. One
        ' brightness-more click followed by two brightness-less clicks gives a net -10.
        dlg.OkButton.PerformClick()
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        Return Decode(dlg.bPageImg)
    End Function

    Private Shared Sub MouseAt(ByVal target As Control, ByVal name As String, ByVal at As Point)
        ' Raise is given the name of the protected handler to run, with a single left-button click
        ' at the point and a wheel delta of 0.
        Raise(target, name, New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0))
    End Sub

    ''' <summary>A left-button drag over the viewer, as the mouse makes it.</summary>
    Private Shared Sub Drag(ByVal target As Control, ByVal fromPoint As Point, ByVal toPoint As Point)
        ' Down, one move and up are raised in that order, so a tool that tracks a drag between
        ' down and up sees a start point and an end point.
        MouseAt(target, "OnMouseDown", fromPoint)
        MouseAt(target, "OnMouseMove", toPoint)
        MouseAt(target, "OnMouseUp", toPoint)
    End Sub

    ''' <summary>Answers the next modal colour or font dialog: setup changes it, then OK.</summary>
    Private Shared Sub AnswerDialog(ByVal setup As Action(Of CommonDialog))
        ' A Windows Forms timer fires from the message loop, and ShowDialog keeps that loop
        ' running. Its ticks therefore reach the colour or font dialog while the button click that
        ' opened it is still blocked. It must be started before that click.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The common dialog's window is recognised by its non-public "owner" field holding
                ' the CommonDialog. The last such open form is taken.
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) TypeOf f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(f) Is CommonDialog)
                ' Until the modal dialog is up, each tick returns and the timer polls again 100 ms
                ' later.
                If shown Is Nothing Then Return
                ' The timer is disposed before answering, so it handles exactly one dialog.
                timer.Dispose()
                setup(CType(shown.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(shown), CommonDialog))
                ' The OK button is found by its caption "OK", so this relies on the dialog's
                ' English text.
                shown.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        timer.Start()
    End Sub

    ''' <summary>The bits per pixel a TIFF names (tag 258 times tag 277).</summary>
    Private Shared Function BitsPerPixel(ByVal tiff As Byte()) As Integer
        ' The four bytes at offset 4 give the offset of the first IFD. BitConverter reads them in
        ' the machine's byte order, which matches a little-endian TIFF.
        Dim ifd As Integer = CInt(BitConverter.ToUInt32(tiff, 4))
        Dim bits As Integer = 0, samples As Integer = 1
        ' The first two bytes of the IFD give the entry count. Each 12-byte entry then holds the
        ' tag, the type, the value count and the value or its offset.
        For i As Integer = 0 To BitConverter.ToUInt16(tiff, ifd) - 1
            Dim entry As Integer = ifd + 2 + 12 * i
            Select Case BitConverter.ToUInt16(tiff, entry)
                Case 258
                    ' With one value, the bits sit inline at entry+8. With more, entry+8 points to
                    ' the array and the first value is read. For an RGB page, 8 bits with 3
                    ' samples gives 24.
                    bits = BitConverter.ToUInt16(tiff, If(BitConverter.ToUInt32(tiff, entry + 4) = 1, entry + 8, CInt(BitConverter.ToUInt32(tiff, entry + 8))))
                Case 277
                    samples = BitConverter.ToUInt16(tiff, entry + 8)
            End Select
        Next
        ' If tag 277 is absent, samples keeps 1, so a bilevel page gives 1 × 1 = 1.
        Return bits * samples
    End Function

    Private Shared Function Gray(ByVal image As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        ' Only the red channel is read, which stands for the gray level when R, G and B are equal,
        ' as on these pages.
        Return image.GetPixel(x, y).R
    End Function

    ''' <summary>How many pixels of the image are close to the colour.</summary>
    Private Shared Function Count(ByVal image As Bitmap, ByVal test As Func(Of Color, Boolean)) As Integer
        Dim n As Integer = 0
        For y As Integer = 0 To image.Height - 1
            For x As Integer = 0 To image.Width - 1
                If test(image.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function
#End Region

    <Fact>
    Public Sub ZoomButtonsZoomTheViewAndTheWindowSizesIt()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        ' The best-fit text depends on the viewer's size, so it is captured here and compared
        ' after the other zooms rather than written as a constant.
        Dim fit As String = dlg.lbZoom.Text
        dlg.btnZoom100.PerformClick()
        Assert.Equal("100 %", dlg.lbZoom.Text)
        dlg.btnZoomPlus.PerformClick()
        Assert.Equal("120 %", dlg.lbZoom.Text)
        dlg.btnZoomMoins.PerformClick()
        Assert.Equal("100 %", dlg.lbZoom.Text)
        dlg.btnZoomBestFit.PerformClick()
        Assert.Equal(fit, dlg.lbZoom.Text)

        ' The image fills the window right of the tools, and follows it when it is resized.
        Dim editorView As ViewImage = View(dlg)
        Assert.True(editorView.Left > dlg.GroupBox1.Right)
        Assert.True(editorView.Right <= dlg.ClientSize.Width AndAlso editorView.Bottom <= dlg.ClientSize.Height)
        Dim before As Size = editorView.Size
        dlg.Size = dlg.Size + New Size(200, 100)
        ' Setting Size does not raise ResizeEnd, which comes only after a user's move or resize.
        ' The protected handler is therefore invoked directly, so the editor lays out its view
        ' again.
        GetType(Form).GetMethod("OnResizeEnd", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dlg, New Object() {EventArgs.Empty})
        Assert.Equal(before + New Size(200, 100), editorView.Size)
        Assert.Equal(editorView.Size, Viewer(dlg).Size)

        ' Zooming changes the view, not the page.
        Dim result As Bitmap = Returned(dlg)
        Assert.Equal(New Size(400, 300), result.Size)
        ' (30,30) is inside the black block, which shows the pixels were returned unchanged.
        Assert.Equal(0, Gray(result, 30, 30))
    End Sub

    <Fact>
    Public Sub BlackAndWhiteGivesOneBitPerPixel()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.BlackWhiteButton.PerformClick()
        Dim result As Bitmap = Returned(dlg)
        ' The OK bytes are parsed as a TIFF header here, so the result must come back in that
        ' format for this check to hold.
        Assert.Equal(1, BitsPerPixel(dlg.bPageImg))
        Assert.Equal(New Size(400, 300), result.Size)
        Assert.Equal(0, Gray(result, 30, 30))
        ' The gray-60 block turns black and the gray-200 block turns white, so the threshold lies
        ' between the two.
        Assert.Equal(0, Gray(result, 170, 170))
        Assert.Equal(255, Gray(result, 270, 170))
        Assert.Equal(255, Gray(result, 5, 5))
    End Sub

    <Fact>
    Public Sub BrightnessButtonsChangePixelValues()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.BrightMoreButton.PerformClick()
        Assert.EndsWith("+10", dlg.lbLum.Text)
        Dim brighter As Bitmap = Returned(dlg)
        ' The ranges fit a shift of about 25 levels: 60 + 25 ≈ 85 and 200 + 25 ≈ 225.
        Assert.InRange(Gray(brighter, 170, 170), 84, 87)
        Assert.InRange(Gray(brighter, 270, 170), 224, 227)
        dlg.BrightLessButton.PerformClick()
        dlg.BrightLessButton.PerformClick()
        Assert.EndsWith("-10", dlg.lbLum.Text)
        Dim darker As Bitmap = Returned(dlg)
        ' One more and two less leave -10, about 60 - 25 ≈ 35 and 200 - 25 ≈ 175.
        Assert.InRange(Gray(darker, 170, 170), 33, 36)
        Assert.InRange(Gray(darker, 270, 170), 173, 176)
    End Sub

    <Fact>
    Public Sub ContrastButtonsSpreadOrFlattenPixelValues()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.ContrastMoreButton.PerformClick()
        Assert.EndsWith("+10", dlg.ContrastLabel.Text)
        Dim more As Bitmap = Returned(dlg)
        ' +10 contrast pushes both grays away from the middle: 60 drops to about 53 and 200 rises
        ' to about 207.
        Assert.InRange(Gray(more, 170, 170), 52, 54)
        Assert.InRange(Gray(more, 270, 170), 206, 208)
        dlg.ContrastLessButton.PerformClick()
        dlg.ContrastLessButton.PerformClick()
        Assert.EndsWith("-10", dlg.ContrastLabel.Text)
        Dim less As Bitmap = Returned(dlg)
        ' At -10 both grays move toward the middle, so only loose ranges are asserted.
        Assert.InRange(Gray(less, 170, 170), 60, 70)
        Assert.InRange(Gray(less, 270, 170), 190, 200)
    End Sub

    <Fact>
    Public Sub CropKeepsTheSelectedArea()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        Dim area As GdPicture.GdViewer = Viewer(dlg)
        ' Without a selection there is nothing to crop.
        dlg.CropButton.PerformClick()
        ' With no selection, Crop leaves the page at its full 400x300.
        Assert.Equal(New Size(400, 300), Returned(dlg).Size)

        dlg.SelectButton.PerformClick()
        Assert.Equal(dlg.lbSelect.Text, dlg.MouseLabel.Text)
        ' From the middle of the page to past its top left corner: its top left quarter.
        Dim middle As New Point(area.Width \ 2, area.Height \ 2)
        ' Dragging from the view's centre to its corner gives the page's top-left quarter only if
        ' the page fills the view symmetrically at this zoom.
        Drag(area, middle, New Point(0, 0))
        Dim left, top, width, height As Integer
        area.GetRectValues(left, top, width, height)
        ' GetRectValues reports the selection in page pixels, not screen pixels, so half of
        ' 400x300 is 200x150.
        Assert.Equal(New Rectangle(0, 0, 200, 150), New Rectangle(left, top, width, height))
        dlg.CropButton.PerformClick()
        Dim cropped As Bitmap = Returned(dlg)
        Assert.Equal(New Size(200, 150), cropped.Size)
        Assert.Equal(0, Gray(cropped, 30, 30))
        ' (190,140) lies inside the quarter but outside the black block (x 20–79, y 20–59), so it
        ' is white.
        Assert.Equal(255, Gray(cropped, 190, 140))

        ' Back to moving the page: a drag selects nothing.
        dlg.UnselectButton.PerformClick()
        Assert.Equal(dlg.lbUnselect.Text, dlg.MouseLabel.Text)
        Drag(area, New Point(10, 10), middle)
        ' Once unselected, a drag moves the page and leaves no selection rectangle.
        Assert.False(area.IsRect())
    End Sub

    <Fact>
    Public Sub RotationSwapsWidthAndHeight()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.Rotate90Button.PerformClick()
        Dim turned As Bitmap = Returned(dlg)
        Assert.Equal(New Size(300, 400), turned.Size)
        ' Clockwise: the black block of the top left is now at the top right.
        Assert.Equal(0, Gray(turned, 300 - 1 - 30, 30))
        Assert.Equal(255, Gray(turned, 30, 30))
    End Sub

    <Fact>
    Public Sub AlignStraightensASkewedPage()
        Dim page As New Bitmap(400, 300, PixelFormat.Format24bppRgb)
        page.SetResolution(100, 100)
        Using g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            g.TranslateTransform(200, 150)
            g.RotateTransform(4)
            ' Five 8-pixel bars at y -90, -45, 0, 45 and 90 are drawn around the centre and then
            ' tilted by 4 degrees.
            For y As Integer = -90 To 90 Step 45
                g.FillRectangle(Brushes.Black, -150, y, 300, 8)
            Next
        End Using
        Dim inkRows As Func(Of Bitmap, Integer) =
            Function(image) Enumerable.Range(0, image.Height).Count(Function(y) Enumerable.Range(100, 200).Any(Function(x) image.GetPixel(x, y).R < 128))
        Dim dlg As DlgImage = OpenEditor(page)
        dlg.AlignButton.PerformClick()
        Dim straight As Bitmap = Returned(dlg)
        Assert.Equal(New Size(400, 300), straight.Size)
        ' The message prints both counts, so a failing run shows how far the straightening got.
        Assert.True(inkRows(straight) < inkRows(page) * 0.7, inkRows(straight) & " rows against " & inkRows(page))
    End Sub

    <Fact>
    Public Sub ResetGivesTheOriginalBack()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.BrightMoreButton.PerformClick()
        dlg.ContrastLessButton.PerformClick()
        dlg.Rotate90Button.PerformClick()
        dlg.BlackWhiteButton.PerformClick()
        dlg.ResetButton.PerformClick()
        Assert.EndsWith(" 0", dlg.lbLum.Text)
        Assert.EndsWith(" 0", dlg.ContrastLabel.Text)
        Dim result As Bitmap = Returned(dlg)
        Assert.Equal(New Size(400, 300), result.Size)
        Assert.Equal(0, Gray(result, 30, 30))
        ' After Reset the exact original grays return, and the size is back to 400x300 despite the
        ' rotation.
        Assert.Equal(60, Gray(result, 170, 170))
        Assert.Equal(200, Gray(result, 270, 170))
    End Sub

    <Fact>
    Public Sub AnnotationStyledInItsWindowIsInTheImage()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.AnnotButton.PerformClick()
        Dim param As DlgAnnotationParam = Application.OpenForms.OfType(Of DlgAnnotationParam)().Single()
        ' The window opens on the new annotation's text and style.
        Assert.Equal(dlg.AnnotButton.Text, param.tbAnnot.Text)
        Assert.Equal(Color.Black, param.last_ForeColor)
        Assert.Equal(255, param.hsAnnotOpac.Value)

        param.tbAnnot.Text = "PAID"
        ' The answer has to be queued before the click, because the click blocks until the font
        ' dialog closes.
        AnswerDialog(Sub(d) CType(d, FontDialog).Font = New Font("DejaVu Sans", 36, FontStyle.Bold))
        param.AnnotFontButton.PerformClick()
        AnswerDialog(Sub(d) CType(d, ColorDialog).Color = Color.Red)
        param.AnnotForeColorButton.PerformClick()
        AnswerDialog(Sub(d) CType(d, ColorDialog).Color = Color.Yellow)
        param.btnAnnotBackColor.PerformClick()
        param.hsAnnotEpais.Value = 5
        ' The colour button shows the chosen fore colour as its background.
        Assert.Equal(Color.Red, param.AnnotForeColorButton.BackColor)

        Dim editorView As ViewImage = View(dlg)
        Dim text As String = Nothing, fontName As String = Nothing, fontSize As Single, style As FontStyle, epais As Integer
        editorView.getAnnotationText(text)
        editorView.getAnnotationFont(fontName, fontSize, style)
        editorView.getAnnotationBordEpais(epais)
        Assert.Equal("PAID", text)
        Assert.Equal("DejaVu Sans", fontName)
        Assert.Equal(36.0F, fontSize)
        Assert.Equal(FontStyle.Bold, style)
        Assert.Equal(5, epais)

        ' OK: the page as edited, and apart from it the page with the annotation drawn in.
        Dim plain As Bitmap = Returned(dlg)
        Dim annotated As Bitmap = Decode(dlg.bAnnotImg)
        Dim red As Func(Of Color, Boolean) = Function(c) c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60
        Dim yellow As Func(Of Color, Boolean) = Function(c) c.R > 200 AndAlso c.G > 200 AndAlso c.B < 60
        ' The page returned by OK carries no red, so the annotation is kept only in bAnnotImg.
        Assert.Equal(0, Count(plain, red))
        Assert.Equal(New Size(400, 300), annotated.Size)
        Assert.True(Count(annotated, red) > 50)
        ' The yellow background fills far more pixels than the red letters, hence the larger
        ' bound.
        Assert.True(Count(annotated, yellow) > 500)
        ' After OK the view holds no annotation.
        Assert.Equal(0, editorView.getAnnotationCount())
    End Sub

    <Fact>
    Public Sub AnnotationWindowClosesWithTheAnnotationAndThePageGrowsToHoldIt()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        Dim area As GdPicture.GdViewer = Viewer(dlg)
        Dim editorView As ViewImage = View(dlg)
        Dim middle As New Point(area.Width \ 2, area.Height \ 2)

        ' A click off the annotation leaves it: its window closes.
        dlg.AnnotButton.PerformClick()
        Dim param As DlgAnnotationParam = Application.OpenForms.OfType(Of DlgAnnotationParam)().Single()
        MouseAt(area, "OnMouseDown", New Point(2, 2))
        MouseAt(area, "OnMouseUp", New Point(2, 2))
        ' A click at (2,2) misses the annotation placed in the middle, and its window closes. The
        ' annotation itself stays, so the count is 1.
        Assert.True(param.IsDisposed)
        Assert.Equal(1, editorView.getAnnotationCount())

        ' Moved half off the right edge, the annotation widens the annotated page to hold it.
        Drag(area, middle, New Point(middle.X + area.Width \ 2, middle.Y))
        Dim note As GdPicture.Annotation = area.GetAnnotationFromIdx(0)
        ' Left plus half of Width, in inches, times the resolution gives a pixel column. At 100
        ' dpi, 4.5 inches gives 450, and anything past 420 is well beyond the 400-pixel page.
        Dim right As Integer = CInt((note.Left + note.Width / 2) * area.HorizontalResolution)
        Assert.True(right > 420)
        Dim plain As Bitmap = Returned(dlg)
        Assert.Equal(New Size(400, 300), plain.Size)
        Dim annotated As Bitmap = Decode(dlg.bAnnotImg)
        ' The annotated page's width follows that column within one pixel, while the plain page
        ' keeps 400.
        Assert.InRange(annotated.Width, right - 1, right + 1)
        Assert.Equal(300, annotated.Height)
        ' The page keeps its pixels; the new part is white but for the annotation.
        Assert.Equal(0, Gray(annotated, 30, 30))
        Assert.Equal(255, Gray(annotated, annotated.Width - 1, 2))

        ' Remove deletes the selected annotation, then reloads the last style from settings read
        ' under hidden names: no font comes back, and the window's closing stops in FormClosing
        ' (as the program's window loop reports it).
        dlg.AnnotButton.PerformClick()
        param = Application.OpenForms.OfType(Of DlgAnnotationParam)().Single()
        Dim failure As Exception = Nothing
        Dim report As Threading.ThreadExceptionEventHandler = Sub(sender, e) failure = e.Exception
        ' The exception comes through Application.ThreadException, and the handler keeps it for
        ' the assertion. Removing the handler in Finally stops it catching errors from later
        ' tests.
        AddHandler Application.ThreadException, report
        Try
            param.AnnotRemoveButton.PerformClick()
        Finally
            RemoveHandler Application.ThreadException, report
        End Try
        Assert.IsType(Of NullReferenceException)(failure)
        Assert.Equal(0, editorView.getAnnotationCount())
        Assert.Null(param.last_font)
        Assert.False(param.IsDisposed)
        ' Remove left last_font as Nothing. A font is put back here before the window is disposed
        ' at the end of the test.
        param.last_font = dlg.Font
    End Sub

    <Fact>
    Public Sub PlacedAnnotationChosenAgainOpensItsWindowOneAtATime()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        Dim area As GdPicture.GdViewer = Viewer(dlg)
        Dim middle As New Point(area.Width \ 2, area.Height \ 2)
        Dim annotationWindows As Func(Of List(Of DlgAnnotationParam)) = Function() Application.OpenForms.OfType(Of DlgAnnotationParam)().ToList()
        dlg.AnnotButton.PerformClick()
        annotationWindows().Single().tbAnnot.Text = "PAID"

        ' Left, then chosen again: its window opens on it.
        MouseAt(area, "OnMouseDown", New Point(2, 2))
        MouseAt(area, "OnMouseUp", New Point(2, 2))
        ' Clicking off the annotation closes its window. Clicking on it again in the middle
        ' reopens a window showing its text.
        Assert.Empty(annotationWindows())
        MouseAt(area, "OnMouseDown", middle)
        MouseAt(area, "OnMouseUp", middle)
        Assert.Equal("PAID", annotationWindows().Single().tbAnnot.Text)

        ' A second annotation, then a highlight: each closes the window open before.
        dlg.AnnotButton.PerformClick()
        ' The new annotation's window replaces the first one, so exactly one stays open and it
        ' shows the default text.
        Assert.Equal(dlg.AnnotButton.Text, annotationWindows().Single().tbAnnot.Text)
        dlg.HighlightButton.PerformClick()
        Assert.Empty(annotationWindows())
        Assert.Single(Application.OpenForms.OfType(Of DlgHighlightParam)())
    End Sub

    <Fact>
    Public Sub HighlightWithItsColourIsInTheImage()
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.HighlightButton.PerformClick()
        Dim param As DlgHighlightParam = Application.OpenForms.OfType(Of DlgHighlightParam)().Single()
        ' ToArgb compares only the colour values. Color equality also compares names, so
        ' Color.Yellow would not equal FromArgb(255, 255, 0).
        Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb(), param.last_BackColor.ToArgb())
        AnswerDialog(Sub(d) CType(d, ColorDialog).Color = Color.Blue)
        param.btnAnnotBackColor.PerformClick()
        Assert.Equal(Color.Blue.ToArgb(), param.last_BackColor.ToArgb())

        Dim plain As Bitmap = Returned(dlg)
        Dim annotated As Bitmap = Decode(dlg.bAnnotImg)
        ' Blue seen through over white paper.
        Dim blueish As Func(Of Color, Boolean) = Function(c) c.B > 240 AndAlso c.R < 200 AndAlso c.R > 100 AndAlso Math.Abs(CInt(c.R) - c.G) < 5
        Assert.Equal(0, Count(plain, blueish))
        Assert.True(Count(annotated, blueish) > 1000)

        ' Quit closes the window; Remove deletes the highlight and closes its window.
        param.btnQuit.PerformClick()
        ' Quit disposes the window but keeps the highlight, so reopening it still counts 1.
        Assert.True(param.IsDisposed)
        dlg.HighlightButton.PerformClick()
        param = Application.OpenForms.OfType(Of DlgHighlightParam)().Single()
        Assert.Equal(1, View(dlg).getAnnotationCount())
        param.btnAnnotRemove.PerformClick()
        Assert.Equal(0, View(dlg).getAnnotationCount())
        Assert.Empty(Application.OpenForms.OfType(Of DlgHighlightParam)())
    End Sub

    <Fact>
    Public Sub CancelAnswersCancel()
        ' OpenImageView stores the page only on OK.
        Dim dlg As DlgImage = OpenEditor(MakePage())
        dlg.Rotate90Button.PerformClick()
        dlg.CancelButton.PerformClick()
        ' Cancel sets DialogResult.Cancel, which is the result that keeps OpenImageView from
        ' storing the rotated page.
        Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
    End Sub

End Class
