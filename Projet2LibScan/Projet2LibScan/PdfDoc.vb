' Wraps GdPicture PDF work in which PDFs and images are passed around as byte arrays: merging
' several PDFs, turning one image into a one-page PDF, extracting pages of a PDF file as TIFF
' images or one-page PDFs, and re-saving a PDF with compression enabled. Merging takes
' initToMerge, then addPdfToMerge for each slot, then MergePdf. Page extraction takes
' getPdfImg_Init, then getPdfImg_Page or getPdfImgText_Page for each page, then getPdfImg_End. The
' extraction calls share the document field created by the constructor, while ImgToPdf and
' compressPdf use their own local documents. Each byte result comes from a MemoryStream that is
' rewound and read for its full length.
Imports System.IO
Imports GdPicture
Imports ScanUtilities

Namespace Projet2LibScan
    Public Class PdfDoc

        ''' <summary>
        ''' Extraction document shared by the getPdfImg_* functions; it is created in the
        ''' constructor and released by getPdfImg_End or dispose.
        ''' </summary>
        Private document As GdPicturePDF
        ''' <summary>
        ''' Merge inputs; addPdfToMerge fills slot numPdf - 1, so slots that were never filled stay
        ''' Nothing.
        ''' </summary>
        Private Docs() As GdPicturePDF
        ''' <summary>
        ''' Stream behind the PDF most recently added for merging; MergePdf or dispose closes it.
        ''' </summary>
        Private ms As MemoryStream

#Region "Init"

        ''' <summary>
        ''' Creates the extraction document first, then registers two license keys parsed from ln1
        ''' and ln2 before any GdPicture work is done.
        ''' </summary>
        Sub New(ByVal ln1 As String, ByVal ln2 As String)

            ' document constructor
            document = New GdPicturePDF()

            Dim licManager As LicenseManager = New LicenseManager()
            My.MyComputer.RegisterLicenseKey(licManager, ScanHelpers.ParseDocumentCode(ln1), 220, 228)
            licManager.RegisterKEY(ScanHelpers.ParseDocumentCode(ln2))
        End Sub

        ''' <summary>
        ''' Closes the extraction document, the documents added for merging and ms.
        ''' </summary>
        Public Sub dispose()
            ' Each resource is checked before it is closed, so dispose can run after getPdfImg_End
            ' or MergePdf has already cleared some fields.
            If Not ScanViewDoc.IsNullObject(document, 564, 539) Then
                document.CloseDocument()
                document = Nothing
            End If
            If Not ScanViewDoc.IsNullObject(Docs, 34, 13) Then
                For Each mergeDoc As GdPicturePDF In Docs
                    ' Slots that addPdfToMerge never filled are Nothing and are skipped.
                    If Not IsNothing(mergeDoc) Then mergeDoc.CloseDocument()
                Next
                Docs = Nothing
            End If
            If Not ScanViewDoc.IsNullObject(ms, 315, 276) Then
                ms.Close()
                ms = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Sizes Docs for a 1-based count: initToMerge(3) gives slots 0 to 2, which addPdfToMerge
        ''' fills with numPdf 1 to 3. Calling it again discards any documents already added.
        ''' </summary>
        Function initToMerge(ByVal nbPdfToMerge As Integer) As Boolean
            ' init
            ReDim Docs(nbPdfToMerge - 1)
            Return True
        End Function

        ''' <summary>
        ''' numPdf is 1-based and must lie between 1 and the count given to initToMerge; any other
        ''' value throws IndexOutOfRangeException.
        ''' </summary>
        Function addPdfToMerge(ByVal numPdf As Integer, ByVal bPdfToMerge() As Byte) As Boolean
            ' add pdf to merge
            ms = New MemoryStream(bPdfToMerge)
            Docs(numPdf - 1) = New GdPicturePDF()
            ResourceAccessor.PdfStreamOperation(Docs(numPdf - 1), ms, 48, 94)

            Return True
        End Function

        ''' <summary>
        ''' Merges when more than one PDF was added and otherwise uses Docs(0) alone, so at least
        ''' one document must have been added. It then hands the bytes to
        ''' ScanHelpers.RenderPdfToBytes with PdfCompress passed for both compression arguments, and
        ''' always returns True.
        ''' </summary>
        Function MergePdf(ByVal PdfCompress As Integer, ByRef bPdfOut() As Byte) As Boolean

            ' merge pdf
            Dim bOctetsMsFile() As Byte
            Dim binaryMsFile As BinaryReader
            Dim mergedDoc As GdPicturePDF = Nothing

            Dim msFile As MemoryStream = New MemoryStream()

            If Docs.Length > 1 Then

                ' Docs(0) is passed both as the first document and as part of the list, and the
                ' merged result is a separate document that is closed at the end.
                mergedDoc = DlgWait.MergeDocuments(Docs(0), Docs, 694, 731)
                ResourceAccessor.PdfStreamOperation(mergedDoc, msFile, 51, 92)

            Else

                ResourceAccessor.PdfStreamOperation(Docs(0), msFile, 697, 726)
            End If

            bOctetsMsFile = New Byte(CInt(GetStreamLength(msFile, 787, 876) - 1)) {}

            binaryMsFile = New BinaryReader(msFile)
            ' Rewinds to position 0 so the read takes the whole stream, whatever position the
            ' preceding operation left it at.
            ScanViewDoc.SeekStream(ThundernailDoc.GetBaseStream(binaryMsFile, 387, 387), 0L, 637, 621)
            bOctetsMsFile = ViewImage.ReadBytesFrom(binaryMsFile, CInt(GetStreamLength(msFile, 667, 740)), 173, 160)
            ThundernailDoc.CloseReader(binaryMsFile, 431, 418)
            binaryMsFile = Nothing

            ThundernailDoc.CloseStream(msFile, 290, 378)
            ThundernailDoc.CloseStream(msFile, 364, 309)
            msFile = Nothing

            ' Once the merged bytes are taken, the stream of the last added PDF is no longer
            ' needed and is released here.
            If Not IsNothing(ms) Then
                ms.Close()
                ms = Nothing
            End If

            ' A resample factor of 1.0 leaves the scale unchanged.
            Dim resample As Single = 1.0

            ScanHelpers.RenderPdfToBytes(resample, PdfCompress, PdfCompress, bOctetsMsFile, bPdfOut)
            bOctetsMsFile = Nothing
            If Not IsNothing(mergedDoc) Then
                mergedDoc.CloseDocument()
                mergedDoc = Nothing
            End If

            Return True
        End Function

#End Region

#Region "Image to PDF Doc"

        ''' <summary>
        ''' bPdf receives a one-page PDF showing the image; True when the image could be decoded.
        ''' </summary>
        Function ImgToPdf(ByVal bImg() As Byte, ByRef bPdf() As Byte) As Boolean
            ' convert image to pdf

            Dim idBmp As Integer
            Dim pass As Boolean
            ' This local hides the shared extraction document field, so a page extraction in
            ' progress is not disturbed.
            Dim document As GdPicturePDF
            Dim imaging As GdPictureImaging = New GdPictureImaging()

            idBmp = 0

            idBmp = CreateImageFromBytes(imaging, bImg, 637, 518)

            ' A zero image id is taken as a failed decode; pass then keeps its default False and
            ' bPdf is left unchanged.
            If idBmp <> 0 Then

                document = New GdPicturePDF()

                ViewDoc.RunPdfCommand(document, 60, 102)

                ' The decoded image id is added to the new document with imageMask False and
                ' drawImage True.
                AddImageToPdf(document, idBmp, False, True, 797, 820)

                Dim msPdf As MemoryStream = New MemoryStream()
                ResourceAccessor.PdfStreamOperation(document, msPdf, 677, 714)

                ReDim bPdf(CInt(GetStreamLength(msPdf, 12, 115) - 1))
                Dim binaryPdf As New BinaryReader(msPdf)
                ScanViewDoc.SeekStream(ThundernailDoc.GetBaseStream(binaryPdf, 432, 432), 0L, 444, 428)
                bPdf = ViewImage.ReadBytesFrom(binaryPdf, CInt(GetStreamLength(msPdf, 676, 731)), 698, 695)
                binaryPdf.Close()
                binaryPdf = Nothing
                msPdf.Close()
                msPdf.Dispose()
                msPdf = Nothing

                document.CloseDocument()
                document = Nothing
                pass = True

            End If
            ' Releases the image on both paths, once its pixels are in the PDF or after a failed
            ' decode.
            imaging.ReleaseGdPictureImage(idBmp)
            imaging = Nothing

            Return pass

        End Function

#End Region

#Region "Extraire Img de page Pdf pour visu puis creation de pdf"

        ''' <summary>
        ''' Loads the PDF file into the shared document and returns its page count. The result is -1
        ''' when loading does not return OK or when it throws, since exceptions are swallowed here.
        ''' </summary>
        Function getPdfImg_Init(ByVal pdfFilePath As String) As Integer
            ' extract pdf to get images
            Dim NumPages As Integer = -1

            Try
                If ViewImage.LoadPdfFromFile(document, pdfFilePath, True, 316, 266) = GdPictureStatus.OK Then
                    NumPages = ScanViewDoc.GetPdfPageNumber(document, 519, 604)
                End If

            Catch ex As Exception

            End Try
            Return NumPages

        End Function

        ''' <summary>
        ''' Selects the page, records in hasText whether it carries text, renders it at 200 dpi,
        ''' adjusts its resolution for paperSize and returns it as TIFF bytes with compression
        ''' argument 4. Any exception gives False, and hasText may already have been set by then.
        ''' </summary>
        Function getPdfImg_Page(ByVal numPage As Integer, ByRef hasText As Boolean, ByVal paperSize As String, ByRef bPageImg() As Byte) As Boolean
            ' get image of the doc page

            Dim bytesLength As Integer
            Dim pageImageId As Integer
            Dim img As GdPictureImaging
            ' The page is rendered at 200 dpi.
            Dim dpi As Integer = 200

            Dim pass As Boolean = False
            img = New GdPictureImaging()

            Try

                If ScanViewDoc.SelectPdfPage(document, numPage, 434, 469) Then

                    hasText = My.MyApplication.CheckPdfFlag(document, 672, 718)
                    pageImageId = ScanHelpers.RenderPageToImage(document, dpi, True, 700, 691)

                    ' Runs after rendering and before saving, so the TIFF carries the resolution
                    ' that paperSize produces.
                    ScanHelpers.ComputeResolution(paperSize, img, pageImageId)

                    ' The length out-parameter is not used further; the caller takes the size from
                    ' bPageImg.
                    SaveImageAsBytes(img, pageImageId, bPageImg, bytesLength, DocumentFormat.DocumentFormatTIFF, 4, 820, 790)
                    ' Runs after the bytes are saved, so it cannot change the returned TIFF.
                    ResourceAccessor.ApplyImageOperation(img, pageImageId, 767, 639)

                    pass = True
                End If

            Catch ex As Exception

            End Try

            img.Dispose()
            img = Nothing

            Return pass

        End Function

        ''' <summary>
        ''' True only when the page was selected and cloned without an exception. If cloning returns
        ''' a non-OK status, bPageImg is left as it was passed in and False is returned.
        ''' </summary>
        Function getPdfImgText_Page(ByVal numPage As Integer, ByRef hasText As Boolean, ByRef bPageImg() As Byte) As Boolean
            ' extract page
            Dim src1 As MemoryStream
            Dim tmpDoc As GdPicturePDF

            Dim pass As Boolean = False
            ' A temporary document receives the cloned page; it is closed on every path, including
            ' after an exception.
            tmpDoc = New GdPicturePDF()

            Try

                If ScanViewDoc.SelectPdfPage(document, numPage, 967, 928) Then
                    ' hasText is set before cloning, so a False result can still come with hasText
                    ' changed.
                    hasText = My.MyApplication.CheckPdfFlag(document, 266, 356)

                    ViewDoc.RunPdfCommand(tmpDoc, 639, 549)

                    If ImgDoc.ClonePdfPage(tmpDoc, document, numPage, 623, 593) = GdPictureStatus.OK Then

                        src1 = New MemoryStream()

                        ' The page is saved with the same flag value that compressPdf forwards as
                        ' withPacking.
                        ScanHelpers.SavePdfToStream(tmpDoc, src1, True, 639, 531)

                        ReDim bPageImg(CInt(GetStreamLength(src1, 4, 123) - 1))

                        Dim binaryMsImg As BinaryReader = New BinaryReader(src1)
                        ScanViewDoc.SeekStream(ThundernailDoc.GetBaseStream(binaryMsImg, 68, 68), 0L, 864, 880)
                        bPageImg = binaryMsImg.ReadBytes(CInt(GetStreamLength(src1, 1013, 906)))
                        binaryMsImg.Close()
                        binaryMsImg = Nothing
                        src1.Close()
                        src1.Dispose()
                        src1 = Nothing

                        pass = True
                    End If

                End If

            Catch ex As Exception

            End Try

            tmpDoc.CloseDocument()
            tmpDoc = Nothing

            Return pass

        End Function

        ''' <summary>
        ''' Ends the extraction sequence by clearing the shared document. Later getPdfImg_* calls
        ''' need a new instance, and dispose then skips the document. Exceptions are reported and
        ''' give False.
        ''' </summary>
        Function getPdfImg_End() As Boolean
            ' close extract pdf file
            Try
                ViewDoc.RunPdfCommand(document, 523, 599)
                document = Nothing
                Return True

            Catch ex As Exception
                ImgDoc.ReportException(ex, 688, 734)
                Return False
            End Try

        End Function

#End Region

#Region "Compress Pdf"

        ''' <summary>
        ''' Loads bPdf into a local document, enables compression and saves it again. bPdf is
        ''' replaced only when both loading and saving return OK; otherwise the input bytes are left
        ''' untouched and False is returned. withPacking goes straight to the save call.
        ''' </summary>
        Function compressPdf(ByRef bPdf() As Byte, ByVal withPacking As Boolean) As Boolean
            ' compress pdf

            Dim msMsfile As MemoryStream
            Dim imaging As GdPictureImaging
            Dim document As New GdPicturePDF()
            imaging = New GdPictureImaging()
            msMsfile = New MemoryStream(bPdf)
            Dim msPdf As MemoryStream = New MemoryStream()

            Dim pass As Boolean = False

            If ResourceAccessor.PdfStreamOperation(document, msMsfile, 521, 615) = GdPictureStatus.OK Then

                DlgWait.EnableCompression(document, True, 1016, 1001)

                Dim saveStatus As GdPictureStatus = ScanHelpers.SavePdfToStream(document, msPdf, withPacking, 483, 399)

                If (saveStatus = GdPictureStatus.OK) Then

                    bPdf = New Byte(CInt(GetStreamLength(msPdf, 328, 311) - 1)) {}

                    Dim binary As BinaryReader = New BinaryReader(msPdf)
                    ScanViewDoc.SeekStream(ThundernailDoc.GetBaseStream(binary, 277, 277), 0L, 893, 877)
                    bPdf = ViewImage.ReadBytesFrom(binary, CInt(GetStreamLength(msPdf, 193, 190)), 488, 485)
                    binary.Close()
                    msPdf.Close()
                    msPdf.Dispose()

                    pass = True

                End If

                ' Runs whether or not the save succeeded, but only when loading succeeded.
                document.CloseDocument()

            End If

            ' The input stream is closed on every path, whether or not loading succeeded.
            If Not IsNothing(msMsfile) Then
                msMsfile.Close()
                msMsfile = Nothing
            End If

            Return pass

        End Function

#End Region

        ''' <summary>
        ''' Returns value unchanged; key1 and key2 are not used.
        ''' </summary>
        Friend Shared Function ObjectValueOf(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            Return value
        End Function

        Friend Shared Sub SetLabelAlignment(ByVal target As System.Windows.Forms.Label, ByVal alignment As System.Drawing.ContentAlignment, ByVal key1 As Integer, ByVal key2 As Integer)
            target.TextAlign = alignment
        End Sub

        ''' <summary>
        ''' Forwards to GdPictureImaging.SaveAsByteArray; bits and bytesLength receive the encoded
        ''' image and its size. key1 and key2 are ignored.
        ''' </summary>
        Friend Shared Function SaveImageAsBytes(ByVal imaging As GdPictureImaging, ByVal imgId As Integer, ByRef bits() As Byte, ByRef bytesLength As Integer, ByVal format As DocumentFormat, ByVal compression As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
            Return imaging.SaveAsByteArray(imgId, bits, bytesLength, format, compression)
        End Function

        Friend Shared Function ExtractPageImage(ByVal pdf As GdPicturePDF, ByVal numPage As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return pdf.ExtractPageImage(numPage)
        End Function

        ''' <summary>
        ''' The keys choose the axis: when key1 Xor key2 is 119 (for example 100 and 19), the
        ''' horizontal resolution is returned; any other pair returns the vertical one.
        ''' </summary>
        Friend Shared Function GetResolution(ByVal imaging As GdPictureImaging, ByVal imgId As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Single
            If (key1 Xor key2) = 119 Then
                Return imaging.GetHorizontalResolution(imgId)
            End If
            Return imaging.GetVerticalResolution(imgId)
        End Function

        ''' <summary>
        ''' Returns the library's image id for the decoded bytes; ImgToPdf treats 0 as failure.
        ''' </summary>
        Friend Shared Function CreateImageFromBytes(ByVal imaging As GdPictureImaging, ByVal buffer() As Byte, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return imaging.CreateGdPictureImageFromByteArray(buffer)
        End Function

        ''' <summary>
        ''' Length of the whole stream, independent of its current position; callers size and read
        ''' byte arrays from it.
        ''' </summary>
        Friend Shared Function GetStreamLength(ByVal stream As MemoryStream, ByVal key1 As Integer, ByVal key2 As Integer) As Long
            Return stream.Length
        End Function

        Friend Shared Function AddImageToPdf(ByVal pdf As GdPicturePDF, ByVal imgId As Integer, ByVal imageMask As Boolean, ByVal drawImage As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return pdf.AddImageFromGdPictureImage(imgId, imageMask, drawImage)
        End Function

        Friend Shared Sub StoreAppDomainData(ByVal domain As AppDomain, ByVal name As String, ByVal data As Object, ByVal key1 As Integer, ByVal key2 As Integer)
            domain.SetData(name, data)
        End Sub

        Friend Shared Function AppendText(ByVal builder As System.Text.StringBuilder, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As System.Text.StringBuilder
            Return builder.Append(text)
        End Function

        Friend Shared Sub SetControlAnchor(ByVal target As System.Windows.Forms.Control, ByVal anchor As System.Windows.Forms.AnchorStyles, ByVal key1 As Integer, ByVal key2 As Integer)
            target.Anchor = anchor
        End Sub

        ''' <summary>
        ''' key1 and key2 are ignored; the result is the WiaOpenSource return value.
        ''' </summary>
        Friend Shared Function OpenWiaSource(ByVal imaging As GdPictureImaging, ByVal sourceName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return imaging.WiaOpenSource(sourceName)
        End Function

        Friend Shared Function IsPageBlank(ByVal imaging As GdPictureImaging, ByVal imgId As Integer, ByVal confidence As Single, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return imaging.IsBlank(imgId, confidence)
        End Function

        Friend Shared Function InvokeOnControl(ByVal target As System.Windows.Forms.Control, ByVal method As [Delegate], ByVal parameters() As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            Return target.Invoke(method, parameters)
        End Function

        ''' <summary>
        ''' When key1 Xor key2 is 113 (for example 112 and 1), Str is used, which puts a leading
        ''' space before non-negative numbers (5 gives " 5"). Other pairs use CStr, which gives "5".
        ''' </summary>
        Friend Shared Function ConvertToString(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
            If (key1 Xor key2) = 113 Then
                Return Str(value)
            End If
            Return CStr(value)
        End Function

        Friend Shared Sub SetViewerZoom(ByVal viewer As GdViewer, ByVal zoom As Double, ByVal key1 As Integer, ByVal key2 As Integer)
            viewer.Zoom = zoom
        End Sub

        ''' <summary>
        ''' Screen coordinates of the cursor, read from Control.MousePosition; both keys are
        ''' ignored.
        ''' </summary>
        Friend Shared Function GetMousePosition(ByVal key1 As Integer, ByVal key2 As Integer) As System.Drawing.Point
            Return System.Windows.Forms.Control.MousePosition
        End Function

        Friend Shared Function CreateGraphicsFromImage(ByVal image As System.Drawing.Image, ByVal key1 As Integer, ByVal key2 As Integer) As System.Drawing.Graphics
            Return System.Drawing.Graphics.FromImage(image)
        End Function

        ''' <summary>
        ''' Forwards the page number and area to GdViewer.PdfGetPageTextArea and returns its text;
        ''' the keys are ignored.
        ''' </summary>
        Friend Shared Function GetPageTextArea(ByVal viewer As GdViewer, ByVal page As Integer, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return viewer.PdfGetPageTextArea(page, left, top, width, height)
        End Function

        ''' <summary>
        ''' Start-up hook of the obfuscated build, where it resolved the protected resources. The
        ''' assembly here holds none, so there is nothing to register.
        ''' </summary>
        Friend Shared Sub RegisterResourceResolver()
        End Sub

        ''' <summary>
        ''' Throws NullReferenceException when text is Nothing; key1 and key2 are not used.
        ''' </summary>
        Friend Shared Function GetStringLength(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return text.Length
        End Function

    End Class

End Namespace
