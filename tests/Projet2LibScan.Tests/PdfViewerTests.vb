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
        ' A document that cannot be loaded comes back as it was, with False.
        Assert.False(doc.rotatePdf(notPdf, 90, same))
        Assert.Same(notPdf, same)
        Using stopButton As New Button()
            Assert.False(doc.rotatePdf(notPdf, 90, New Label(), New ProgressBar(), stopButton, same))
        End Using
        Assert.Same(notPdf, same)
        Assert.Equal({"ONE", "THREE", ""}, doc.getPdfText(pdf).Split(ChrW(1)).Select(Function(t) t.Trim()))
        Assert.Equal("", doc.getPdfText(Nothing))
        doc.dispose()
    End Sub

    ''' <summary>The viewer opened on a PDF file as the document viewer opens it; its paging,
    ''' zoom, searches and sheet edits are tested through CollectionHelper.</summary>
    <Fact>
    Public Sub ViewDocPagesAndSearchesAPdfFile()
        Dim folder As String = NewFolder()
        Try
            Dim file As String = Path.Combine(folder, "doc.pdf")
            System.IO.File.WriteAllBytes(file, TextPdf("harbour one", "nothing here 2024.", "harbour 1999"))
            Using view As New ViewDoc("", "", 600, 800, file)
                Dim page As Integer = 0
                AddHandler view.DisplayPage, Sub(shown As Integer, count As Integer) page = shown
                Assert.Equal(3, view.getPageCount())
                view.getLastPage()
                Assert.Equal(3, page)
                Assert.True(view.reStartSearchText(False, "harbour"))
                Assert.Equal(1, page)
                ' Whole words that are numbers: alone, and followed by a full stop.
                Assert.True(view.reStartSearchText(True, "1999"))
                Assert.Equal(3, page)
                Assert.True(view.reStartSearchText(True, "2024"))
                Assert.Equal(2, page)

                ' Only moves in the viewer's bottom strip are reported as such.
                Dim area As Control = view.Controls(0)
                Dim bottomAt As New List(Of Integer)
                AddHandler view.MouseBottom, Sub(x As Integer, y As Integer) bottomAt.Add(y)
                For Each y As Integer In {100, area.Height - 5}
                    GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(area, New Object() {New MouseEventArgs(MouseButtons.None, 0, 10, y, 0)})
                Next
                Assert.Equal({area.Height - 5}, bottomAt)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>The page image opened as the image editor opens it; most of its tools are tested
    ''' through DlgImage.</summary>
    <Fact>
    Public Sub ViewImageGivesThePageBackInBlackAndWhite()
        Dim tiff As Byte()
        Using page As Bitmap = WordsPage("RED WORDS")
            tiff = TiffBytes(page)
        End Using
        Using view As New ViewImage("", "", 800, 600, 96, "", tiff)
            Assert.True(view.setBlackWhite1())
            ' A paper that matches none keeps the page's resolution.
            Assert.True(view.setSize("A4"))
            view.showImage()
            Dim bytes As Byte() = Nothing
            Assert.True(view.getImage(bytes))
            Using shown As Bitmap = Decode(bytes)
                Assert.Equal(New Size(1400, 600), shown.Size)
                Assert.Equal(Dpi, shown.HorizontalResolution)
                Assert.Equal(1, Depth(shown))
                Assert.InRange(Ink(shown), 0.001, 0.1)
            End Using
            ' An annotation half off the left edge: the page grows to the left and the annotation
            ' moves with the old pixels, so it lies on the page.
            Assert.True(view.newAnnotation("NOTE", New Font("DejaVu Sans", 20), Color.Black, Color.Yellow, 255, Color.Black, 1))
            CType(view.Controls(0), GdPicture.GdViewer).GetAnnotationFromIdx(0).Left = 0
            Assert.True(view.setImageWithAnnotations())
            Dim xMin, yMin, xMax, yMax As Integer
            Assert.True(view.getAnnotationsBounds(xMin, yMin, xMax, yMax))
            Assert.InRange(xMin, -1, 1)
        End Using
    End Sub

End Class
