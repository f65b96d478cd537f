' Scans the pages in the feeder folder with Projet2LibScan, writes a thumbnail of each page, OCRs
' each page and merges the pages into one searchable PDF.
' Usage: mono ScanToPdf.exe FEEDER_FOLDER OUTPUT.pdf [LANGUAGE]
Imports System.IO
Imports Projet2LibScan

Module Program
    Sub Main(ByVal args() As String)
        ' The first argument is set as GDPICTURE_FEEDER before the scanner object is created.
        Environment.SetEnvironmentVariable("GDPICTURE_FEEDER", args(0))
        Dim language As String = If(args.Length > 2, args(2), "eng")
        Dim scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, "")
        scan.m_ScanProtocol = 1
        ' The first source name reported is used; an empty list throws.
        Dim source As String = scan.getScanNames()(0)
        scan.StartScan(1, source, "", False, 200, 3, "A4", 66)
        scan.ScanMultiPagesDoc_Init(True)

        Dim pages As New List(Of Byte())
        Dim more As Boolean = True
        While more
            Dim blank As Boolean
            Dim tiff As Byte() = Nothing
            ' Passing pages.Count means blank pages take no index, so kept pages are numbered
            ' without gaps. The loop ends on False or when no TIFF comes back.
            more = scan.ScanMultiPagesDoc_ScanPage(pages.Count, 99.9F, blank, tiff)
            If tiff Is Nothing Then Exit While
            If blank Then
                Console.WriteLine("page skipped: blank")
                Continue While
            End If
            Dim thumbnail As Byte() = Nothing
            Dim thumbnails As New ThundernailDoc("", "", tiff)
            thumbnails.getFirstThumbnail(thumbnail)
            thumbnails.dispose()
            ' For OUTPUT.pdf, the second kept page gives OUTPUT.page2.jpg.
            Dim thumbnailFile As String = Path.ChangeExtension(args(1), "page" & (pages.Count + 1) & ".jpg")
            File.WriteAllBytes(thumbnailFile, thumbnail)
            pages.Add(scan.bPdfTobPdfOcr(tiff, language, ""))
            Console.WriteLine("page {0}: thumbnail {1}, OCR done", pages.Count, thumbnailFile)
        End While
        ' Scanning is closed and released before the merge starts.
        scan.ScanMultiPagesDoc_End()
        scan.closeDefaultSourceName()
        scan.Dispose()

        Dim merge As New PdfDoc("", "")
        merge.initToMerge(pages.Count)
        For i As Integer = 0 To pages.Count - 1
            ' Merge slots count from 1, so list item i goes into slot i + 1.
            merge.addPdfToMerge(i + 1, pages(i))
        Next
        Dim pdf As Byte() = Nothing
        merge.MergePdf(0, pdf)
        merge.dispose()
        ' The merged bytes are still held in pdf after dispose, so they can be written here.
        File.WriteAllBytes(args(1), pdf)
        Console.WriteLine("{0} page(s) written to {1}", pages.Count, args(1))
    End Sub
End Module
