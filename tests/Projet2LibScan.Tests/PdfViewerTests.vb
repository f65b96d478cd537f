Imports System.Drawing.Imaging
Imports System.IO
Imports Projet2LibScan
Imports ScanUtilities
Imports Xunit

Public Class PdfViewerTests

    <Fact>
    Public Sub PdfsAreMergedCompressedRotatedAndSplitBack()
        Dim folder As String = NewFolder()
        Try
            ' A scanned page (its image at 200 dpi: 360 x 504 pt) and a page with text.
            Dim scanned As Byte() = Nothing
            Using page As Bitmap = WordsPage("ALPHA", 1000, 1400)
                Assert.True(New PdfDoc("", "").ImgToPdf(TiffBytes(page), scanned))
            End Using
            Dim merge As New PdfDoc("", "")
            merge.initToMerge(2)
            merge.addPdfToMerge(1, scanned)
            merge.addPdfToMerge(2, TextPdf("OMEGA"))
            Dim merged As Byte() = Nothing
            Assert.True(merge.MergePdf(50, merged))
            merge.dispose()
            Assert.Equal({"360x504@0", "612x792@0"}, PageShapes(merged))

            Dim packed As Byte() = merged
            Assert.True(New PdfDoc("", "").compressPdf(packed, True))
            Assert.NotSame(merged, packed)
            Dim turned As Byte() = Nothing
            Assert.True(New ImgDoc("", "").rotatePdf(packed, 90, turned))
            Assert.Equal({"360x504@90", "612x792@90"}, PageShapes(turned))

            Dim file As String = Path.Combine(folder, "turned.pdf")
            System.IO.File.WriteAllBytes(file, turned)
            Dim split As New PdfDoc("", "")
            Assert.Equal(2, split.getPdfImg_Init(file))
            Dim hasText As Boolean = True
            Dim image As Byte() = Nothing
            Assert.True(split.getPdfImg_Page(1, hasText, "", image))
            Assert.False(hasText)
            Using page As Bitmap = Decode(image)
                ' Rendered at 200 dpi, turned, bitonal, with its words.
                Assert.Equal(New Size(1400, 1000), page.Size)
                Assert.Equal(1, Depth(page))
                Assert.InRange(Ink(page), 0.001, 0.1)
            End Using
            Dim onePage As Byte() = Nothing
            Assert.True(split.getPdfImgText_Page(2, hasText, onePage))
            Assert.True(hasText)
            Assert.Equal({"612x792@90"}, PageShapes(onePage))
            Assert.Contains("OMEGA", PdfText(onePage))
            Assert.True(split.getPdfImg_End())
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PdfStepsHandBackBadInputAndPageTextIsSeparatedByPage()
        Dim notPdf As Byte() = Text.Encoding.ASCII.GetBytes("not a pdf")
        Dim pdfDoc As New PdfDoc("", "")
        Dim kept As Byte() = notPdf
        Assert.False(pdfDoc.compressPdf(kept, True))
        Assert.Same(notPdf, kept)
        Dim result As Byte() = Nothing
        Assert.False(ScanHelpers.RenderPdfToBytes(1, 50, 50, notPdf, result))
        Assert.Same(notPdf, result)
        Dim pdf As Byte() = Nothing
        Assert.False(pdfDoc.ImgToPdf(notPdf, pdf))
        Assert.Equal(-1, pdfDoc.getPdfImg_Init(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")))

        ' No angle: the very input comes back. getPdfText puts ChrW(1) after each page with text.
        Dim doc As New ImgDoc("", "")
        pdf = TextPdf("ONE", "", "THREE")
        Dim same As Byte() = Nothing
        Assert.True(doc.rotatePdf(pdf, 0, same))
        Assert.Same(pdf, same)
        Assert.Equal({"ONE", "THREE", ""}, doc.getPdfText(pdf).Split(ChrW(1)).Select(Function(t) t.Trim()))
        Assert.Equal("", doc.getPdfText(Nothing))
        doc.dispose()
    End Sub

    <Fact>
    Public Sub ViewDocPagesZoomsAndSearchesAPdf()
        Using view As New ViewDoc("", "", 600, 800)
            Dim page As Integer = 0
            AddHandler view.DisplayPage, Sub(shown As Integer, count As Integer) page = shown
            Assert.True(view.showDoc(TextPdf("harbour one harbour", "nothing here", "harbour")))
            Assert.Equal(3, view.getPageCount())
            Assert.Equal(1, page)
            view.getNextPage()
            Assert.Equal(2, page)
            view.getLastPAge()
            Assert.Equal(3, page)
            view.getPreviousPage()
            Assert.Equal(2, page)
            view.getFirstPage()
            Assert.Equal(1, page)

            view.zoom100p100()
            Assert.Equal(1.0, view.getZoom())
            view.zoomIn(Nothing)
            Assert.Equal(1.2, view.getZoom(), 6)
            view.zoomOUT()
            Assert.Equal(1.0, view.getZoom(), 6)
            view.setZoom(0.5)
            Assert.Equal(0.5, view.getZoom())
            view.zoomBestFit()
            Assert.InRange(view.getZoom(), 0.3, 0.49)

            ' Forward from page 1: both its matches, then page 3, then no more.
            Assert.True(view.nextSearchText(False, "harbour"))
            Assert.Equal(1, page)
            Assert.True(view.nextSearchText(False, "harbour"))
            Assert.Equal(1, page)
            Assert.True(view.nextSearchText(False, "harbour"))
            Assert.Equal(3, page)
            Assert.False(view.nextSearchText(False, "harbour"))
            Assert.Equal(3, page)
            ' Back: onto the last match of page 1, then its first, then no more.
            Assert.True(view.previousSearchText(False, "harbour"))
            Assert.Equal(1, page)
            Assert.True(view.previousSearchText(False, "harbour"))
            Assert.Equal(1, page)
            Assert.False(view.previousSearchText(False, "harbour"))
            Assert.Equal(1, page)
            ' From the start, wherever the view stands (getPage has just forgotten the last search).
            view.getPage(3)
            Assert.True(view.reStartSearchText(False, "harbour"))
            Assert.Equal(1, page)
            Assert.False(view.nextSearchText(False, "pelican"))
        End Using
    End Sub

    <Fact>
    Public Sub WholeWordSearchSkipsWordsThatOnlyContainTheText()
        Using view As New ViewDoc("", "", 600, 800)
            Dim page As Integer = 0
            AddHandler view.DisplayPage, Sub(shown As Integer, count As Integer) page = shown
            view.showDoc(TextPdf("harbours only", "the Harbour, at last"))
            Assert.True(view.nextSearchText(False, "harbour"))
            Assert.Equal(1, page)
            view.getPage(1)
            Assert.True(view.nextSearchText(True, "harbour"))
            Assert.Equal(2, page)
            Assert.False(view.nextSearchText(True, "harbour"))
        End Using
    End Sub

    <Fact>
    Public Sub ViewDocEditableModeRotatesAndRemovesPages()
        Dim folder As String = NewFolder()
        Try
            Dim file As String = Path.Combine(folder, "doc.pdf")
            System.IO.File.WriteAllBytes(file, TextPdf("page alpha", "page bravo", "page charlie", "page delta"))
            Using view As New ViewDoc("", "", 600, 800, file), thumbnails As New ImageList With {.ImageSize = New Size(120, 120)}
                For i As Integer = 1 To 4
                    thumbnails.Images.Add(New Bitmap(120, 120))
                    Assert.True(view.initOneThumbNails(thumbnails, i))
                Next
                Assert.False(view.initOneThumbNails(thumbnails, 5))
                view.getPage(2)
                view.rotate(thumbnails, 90)
                view.rotate(thumbnails, 180, New ArrayList({1, 4}))
                view.getPage(3)
                view.remove(thumbnails)
                ' Listed pages go from the highest down, whatever the list's order.
                view.remove(thumbnails, New ArrayList({3, 1}))
                Assert.Equal(1, thumbnails.Images.Count)
                Assert.Equal(1, view.getPageCount())
                Dim pdf As Byte() = Nothing
                Assert.True(view.getUpdatedPdf(pdf))
                Assert.Equal({"612x792@90"}, PageShapes(pdf))
                Assert.Equal("page bravo", PdfText(pdf).Trim())
            End Using
            ' Shown from bytes, the document is not editable.
            Using view As New ViewDoc("", "", 600, 800)
                view.showDoc(TextPdf("page alpha"))
                Dim pdf As Byte() = Nothing
                Assert.False(view.getUpdatedPdf(pdf))
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ViewImageEditsAndBurnsATextAnnotation()
        Dim tiff As Byte()
        Using page As Bitmap = WordsPage("")
            Using g As Graphics = Graphics.FromImage(page), font As New Font("DejaVu Sans", 40)
                g.DrawString("RED WORDS", font, Brushes.Red, 60, 200)
            End Using
            tiff = TiffBytes(page)
        End Using
        Using view As New ViewImage("", "", 800, 600, 96, "", tiff)
            Dim viewer As GdPicture.GdViewer = view.Controls.OfType(Of GdPicture.GdViewer)().Single()
            Dim shown As Func(Of Bitmap) = Function()
                                               Dim bytes As Byte() = Nothing
                                               Assert.True(view.getImage(bytes))
                                               Return Decode(bytes)
                                           End Function
            Assert.Equal(New Size(1400, 600), shown().Size)
            Assert.Equal(24, Depth(shown()))
            view.rotateImg(90)
            Assert.Equal(New Size(600, 1400), shown().Size)
            Assert.True(view.setBlackWhite2())
            view.showImage()
            Assert.Equal(8, Depth(shown()))
            Assert.True(view.setBlackWhite1())
            view.showImage()
            Assert.Equal(1, Depth(shown()))

            ' Crop to a rectangle drawn with the mouse; without one, crop does nothing.
            Assert.True(view.setModeSelect())
            Drag(viewer, New Point(300, 100), New Point(480, 500))
            Dim left, top, width, height As Integer
            viewer.GetRectValues(left, top, width, height)
            Assert.InRange(width * height, 1000, 600 * 1400 \ 2)
            Assert.True(view.crop())
            view.showImage()
            Dim cropped As Bitmap = shown()
            Assert.Equal(New Size(width, height), cropped.Size)
            ' That part of the page: white paper and the end of the words.
            Dim before As Double = Ink(cropped)
            Assert.InRange(before, 0.001, 0.1)
            Assert.False(view.crop())

            Using font As New Font("DejaVu Sans", 24)
                Assert.True(view.newAnnotation("NOTE", font, Color.Black, Color.White, 0, Color.Black, 2))
            End Using
            Assert.Equal(1, view.getAnnotationCount())
            view.writeAnnotation()
            Assert.Equal(0, view.getAnnotationCount())
            Dim burned As Bitmap = shown()
            Assert.Equal(New Size(width, height), burned.Size)
            Assert.True(Ink(burned) > before + 0.001)
        End Using
    End Sub

    ''' <summary>A left-button drag over the viewer, as the mouse would make it.</summary>
    Private Shared Sub Drag(ByVal target As Control, ByVal fromPoint As Point, ByVal toPoint As Point)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        For Each [step] In {New With {.Name = "OnMouseDown", .At = fromPoint}, New With {.Name = "OnMouseMove", .At = toPoint}, New With {.Name = "OnMouseUp", .At = toPoint}}
            GetType(Control).GetMethod([step].Name, flags).Invoke(target, {New MouseEventArgs(MouseButtons.Left, 1, [step].At.X, [step].At.Y, 0)})
        Next
    End Sub

End Class
