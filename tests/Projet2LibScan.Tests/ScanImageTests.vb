Imports System.Drawing.Imaging
Imports System.IO
Imports GdPicture
Imports Projet2LibScan
Imports ScanUtilities
Imports Xunit

Public Class ScanImageTests

    Private Const FeederVariable As String = "GDPICTURE_FEEDER"

    ''' <summary>Puts the pages in a new feeder folder, in name order, and points the scanner at it.</summary>
    Private Shared Function LoadFeeder(ParamArray pages() As Bitmap) As String
        Dim feeder As String = NewFolder()
        For i As Integer = 0 To pages.Length - 1
            pages(i).Save(Path.Combine(feeder, "page" & i & ".png"), ImageFormat.Png)
            pages(i).Dispose()
        Next
        Environment.SetEnvironmentVariable(FeederVariable, feeder)
        Return feeder
    End Function

    <Fact>
    Public Sub ScannedBatchComesFromTheFeederWithItsBlankPageFlagged()
        Dim feeder As String = LoadFeeder(WordsPage("FIRST PAGE"), BlankPage(1400, 600), WordsPage("THIRD PAGE"))
        Try
            Using scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, "")
                scan.m_ScanProtocol = 1
                Assert.True(scan.StartScan(1, scan.getScanNames()(0), "", False, 200, 3, "", 0))
                Assert.Equal(1, scan.ScanMultiPagesDoc_Init(True))
                ' Driven as RunScanSession drives it: one page a call until the answer is False.
                Dim seen As New List(Of String)
                Dim more As Boolean = True
                While more
                    Dim blank As Boolean
                    Dim tiff As Byte() = Nothing
                    more = scan.ScanMultiPagesDoc_ScanPage(seen.Count, 99.9F, blank, tiff)
                    Using page As Bitmap = Decode(tiff)
                        Assert.Equal(ImageFormat.Tiff.Guid, page.RawFormat.Guid)
                        seen.Add(String.Format("{0} {1}x{2} {3}", more, page.Width, page.Height, If(blank, "blank", "words")))
                    End Using
                End While
                Assert.Equal({"True 1400x600 words", "True 1400x600 blank", "False 1400x600 words"}, seen)
                Assert.Equal(1, scan.ScanMultiPagesDoc_End())
                Assert.True(scan.closeDefaultSourceName())
            End Using
            Assert.Equal(3, Directory.GetFiles(Path.Combine(feeder, "scanned")).Length)
            Assert.Empty(Directory.GetFiles(feeder))
        Finally
            Environment.SetEnvironmentVariable(FeederVariable, Nothing)
            Directory.Delete(feeder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ScanPageSaysMoreOnlyWhileAPageCameAndAnotherWaits()
        Dim feeder As String = LoadFeeder(BlankPage(800, 600), WordsPage("LAST"))
        Try
            Dim blank As Boolean
            Dim tiff As Byte() = Nothing
            Using scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, "")
                Assert.False(scan.StartScan(1, "", "", False, 200, 3, "", 0))
                ' A name that is stored but names no source: the session cannot open.
                Assert.True(scan.StartScan(1, "No such scanner", "", False, 200, 3, "", 0))
                Assert.Equal(0, scan.ScanMultiPagesDoc_Init(True))
                Assert.True(scan.StartScan(2, "", "No such id", False, 200, 3, "", 0))
                Assert.Equal(0, scan.ScanMultiPagesDoc_Init(True))
            End Using
            Using scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, "")
                scan.m_ScanProtocol = 1
                ' Colour setting 1: black and white.
                scan.StartScan(1, scan.getScanNames()(0), "", False, 200, 1, "", 0)
                scan.ScanMultiPagesDoc_Init(True)
                ' A coefficient of 0 skips the blank test.
                blank = True
                Assert.True(scan.ScanMultiPagesDoc_ScanPage(0, 0, blank, tiff))
                Assert.False(blank)
                ' The last page comes with False; after it the feeder is empty: no page, and the
                ' caller's blank flag is left as it was.
                Assert.False(scan.ScanMultiPagesDoc_ScanPage(1, 99.9F, blank, tiff))
                Assert.NotNull(tiff)
                Assert.Equal(1, Depth(Decode(tiff)))
                blank = True
                Assert.False(scan.ScanMultiPagesDoc_ScanPage(2, 99.9F, blank, tiff))
                Assert.Null(tiff)
                Assert.True(blank)
                scan.ScanMultiPagesDoc_End()
            End Using
            ' The same batch through WIA, its source picked from the scanner list, which names it
            ' as getScanNames does; a Legal layout set on it reads back as Legal.
            Directory.Delete(feeder, True)
            feeder = LoadFeeder(WordsPage("ONE"), WordsPage("TWO"))
            Using scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, "")
                Dim scanners As ListView = scan.getListScanners("", "", "")
                Assert.True(scan.selectListScanners(scanners, 1))
                Assert.Equal({scanners.Items(1).Text}, scan.getScanNames())
                Assert.True(scan.setScanPaperFormat("Legal"))
                Assert.Equal("Legal", scan.GetScanPaperFormat())
                Assert.True(scan.StartScan(2, "", scan.getScanWiaSourceId(), False, 200, 3, "", 0))
                Assert.Equal(1, scan.ScanMultiPagesDoc_Init(True))
                Assert.True(scan.ScanMultiPagesDoc_ScanPage(0, 99.9F, blank, tiff))
                Assert.False(blank)
                Assert.False(scan.ScanMultiPagesDoc_ScanPage(1, 99.9F, blank, tiff))
                Assert.NotNull(tiff)
                Assert.Equal(1, scan.ScanMultiPagesDoc_End())
                Assert.True(scan.closeDefaultSourceName())
            End Using
        Finally
            Environment.SetEnvironmentVariable(FeederVariable, Nothing)
            Directory.Delete(feeder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PageImageGivesItsTiffPreviewAndThumbnail()
        Dim folder As String = NewFolder()
        Try
            Dim file As String = Path.Combine(folder, "page.tif")
            Using page As Bitmap = WordsPage("INVOICE", 1000, 1400)
                System.IO.File.WriteAllBytes(file, TiffBytes(page))
            End Using
            Dim doc As New ImgDoc("", "")
            Dim tiff As Byte() = Nothing
            Assert.True(doc.getImgTiff(file, "", tiff))
            Using page As Bitmap = Decode(tiff)
                Assert.Equal(ImageFormat.Tiff.Guid, page.RawFormat.Guid)
                Assert.Equal(New Size(1000, 1400), page.Size)
                Assert.Equal(Dpi, page.HorizontalResolution)
            End Using
            ' As TryOpenImageDoc asks for it.
            Dim errCode As Integer = 5
            Dim jpeg As Byte() = Nothing
            Assert.True(doc.getBytesJpeg(errCode, tiff, 591, 836, jpeg))
            doc.dispose()
            Assert.Equal(0, errCode)
            Using preview As Bitmap = Decode(jpeg)
                Assert.Equal(ImageFormat.Jpeg.Guid, preview.RawFormat.Guid)
                Assert.Equal(New Size(591, 836), preview.Size)
                Assert.InRange(Ink(preview), 0.001, 0.1)
            End Using
            Dim thumbnails As New ThundernailDoc("", "", tiff)
            Dim thumbnail As Byte() = Nothing
            Assert.True(thumbnails.getFirstThumbnail(thumbnail))
            thumbnails.dispose()
            Using small As Bitmap = Decode(thumbnail)
                Assert.Equal(ImageFormat.Jpeg.Guid, small.RawFormat.Guid)
                Assert.Equal(New Size(120, 120), small.Size)
                Assert.InRange(Ink(small), 0.001, 0.1)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PreviewAndThumbnailRulesAtTheirEdges()
        Dim doc As New ImgDoc("", "")
        ' getWH fits the image in the box, keeps its aspect and never enlarges it.
        Dim w, h As Double
        doc.getWH(800, 600, 1600, 1000, w, h)
        Assert.Equal({800.0, 500.0}, {w, h})
        doc.getWH(800, 600, 1000, 2000, w, h)
        Assert.Equal({300.0, 600.0}, {w, h})
        doc.getWH(800, 600, 400, 300, w, h)
        Assert.Equal({400.0, 300.0}, {w, h})
        doc.getWH(800, 600, 800, 300, w, h)
        Assert.Equal({800.0, 300.0}, {w, h})
        doc.dispose()

        ' A page within 120 x 120 keeps its own size as its thumbnail.
        Using page As Bitmap = WordsPage("", 100, 80)
            Dim thumbnails As New ThundernailDoc("", "", TiffBytes(page))
            Dim thumbnail As Byte() = Nothing
            Assert.True(thumbnails.getFirstThumbnail(thumbnail))
            thumbnails.dispose()
            Assert.Equal(New Size(100, 80), Decode(thumbnail).Size)
        End Using
    End Sub

    <Fact>
    Public Sub ResolutionAndScaleFollowThePageWidth()
        ' The empty paper name is the one the hidden names match: 11.7 x 16.5 inches. A named
        ' paper such as "A4" matches none and leaves the resolution as it is.
        Using imaging As New GdPictureImaging()
            Using page As New Bitmap(2000, 1000)
                page.SetResolution(100, 100)
                Dim id As Integer = imaging.CreateGdPictureImageFromBitmap(page)
                Assert.Equal(100, ScanHelpers.ComputeResolution("A4", imaging, id))
                imaging.ReleaseGdPictureImage(id)
            End Using
            For Each c In {New With {.W = 1400, .H = 2000, .Dpi = 100, .Result = 120},
                           New With {.W = 2340, .H = 1000, .Dpi = 100, .Result = 142},
                           New With {.W = 1654, .H = 2339, .Dpi = 200, .Result = 200}}
                Using page As New Bitmap(c.W, c.H)
                    page.SetResolution(c.Dpi, c.Dpi)
                    Dim id As Integer = imaging.CreateGdPictureImageFromBitmap(page)
                    Assert.Equal(c.Result, ScanHelpers.ComputeResolution("", imaging, id))
                    Assert.Equal(c.Result, CInt(imaging.GetHorizontalResolution(id)))
                    Assert.Equal(c.Result, CInt(imaging.GetVerticalResolution(id)))
                    imaging.ReleaseGdPictureImage(id)
                End Using
            Next
        End Using
        Assert.Equal(0.48F, ScanHelpers.ComputeScaleFactor("", 1654, 2339, 200, 96))
        Assert.Equal(1.0F, ScanHelpers.ComputeScaleFactor("", 1000, 1400, 200, 96))
    End Sub

    <Fact>
    Public Sub PageImageIsOcrdIntoPdfsHoldingItsWords()
        Dim tiff As Byte()
        Using page As Bitmap = WordsPage("PELICAN HARBOUR")
            tiff = TiffBytes(page)
        End Using
        Using scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, "")
            Dim pdf As Byte() = scan.bPdfTobPdfOcr(tiff, "eng", "")
            Dim words As String = PdfText(pdf)
            Assert.Contains("PELICAN", words)
            Assert.Contains("HARBOUR", words)
        End Using
        ' A PDF of the bare image, OCR'd into a PDF/A.
        Dim plain As Byte() = Nothing
        Assert.True(New PdfDoc("", "").ImgToPdf(tiff, plain))
        Assert.DoesNotContain("PELICAN", PdfText(plain))
        Dim doc As New ImgDoc("", "")
        Dim pdfa As Byte() = {}
        Assert.False(doc.getPdfaFromPdf(tiff, "eng", "", Nothing, Nothing, Nothing, "", 30, pdfa))
        Assert.Null(pdfa)
        ' Stopped as its first page shows, a conversion ends after that page and gives nothing;
        ' the next one runs alone.
        Using form As New Form(), bar As New ProgressBar(), label As New Label(), stopButton As New Button()
            form.Controls.AddRange({bar, label, stopButton})
            form.Show()
            Dim shown As New List(Of String)
            AddHandler label.TextChanged, Sub()
                                              shown.Add(label.Text)
                                              If shown.Count = 1 Then stopButton.PerformClick()
                                          End Sub
            Assert.False(doc.getPdfaFromPdf(TextPdf("ONE", "TWO", "THREE"), "eng", "", label, bar, stopButton, "", 30, pdfa))
            Assert.Null(pdfa)
            Assert.True(doc.getPdfaFromPdf(plain, "eng", "", label, bar, stopButton, "", 30, pdfa))
            Assert.Equal({ChrW(1) & "1 sur 3 en cours..", ChrW(1) & "1 sur 1 en cours.."}, shown)
        End Using
        Dim text As String = PdfText(pdfa)
        Assert.Contains("PELICAN", text)
        Assert.Contains("HARBOUR", text)
        Assert.True(doc.isPdfA(pdfa))
        Assert.False(doc.isPdfA(plain))
        doc.dispose()
    End Sub

End Class
