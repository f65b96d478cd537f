Imports Projet3
Imports System.IO
Imports Projet2LibScan

Namespace Global.App.Views
    Partial Module ScanHelpers

#Region "TryOpenImageDoc"
        ''' <summary>
        ''' Encodes one page image: getBytesJpeg fills docId and cryptImg through ByRef, and the
        ''' result is True only when cryptImg comes back as a non-empty array. The ImgDoc is created
        ''' per call and disposed on every return path.
        ''' </summary>
        Public Function TryOpenImageDoc(ByVal zoneFct As String, ByVal zoneFinDemo As String, _
                                        ByRef docId As Integer, ByVal img() As Byte, _
                                        ByVal countRootAnnotation As Integer, ByVal currentCountPage As Integer, _
                                        ByRef cryptImg As Byte()) As Boolean
            Dim imgDoc As New ImgDoc(zoneFct, zoneFinDemo)
            imgDoc.getBytesJpeg(docId, img, countRootAnnotation, currentCountPage, cryptImg)
            ' Nothing is tested first so that the Length check below is never read on a missing
            ' array.
            If cryptImg Is Nothing Then
                imgDoc.dispose()
                imgDoc = Nothing
                Return False
            End If
            imgDoc.dispose()
            imgDoc = Nothing
            ' A zero-length array counts as a failure, the same as Nothing.
            If cryptImg.Length > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region

#Region "RunScanSession"
        ''' <summary>
        ''' Returns 1 when a scan session ran, -2 when no scan folder exists even after asking the
        ''' user, and -1 when StartDocumentScan refuses to start. Each non-blank page adds one to
        ''' totalPages, and the result stays 1 even if some pages fail to encode. The owner and
        ''' handle parameters are not read here.
        ''' </summary>
        Public Function RunScanSession(ByVal owner As Object, ByVal handle As IntPtr, ByRef totalPages As Integer, _
                                       ByVal side As Integer, ByVal currentCountPage As Integer, _
                                       ByVal totalDoc As Label, ByVal lbText As String) As Integer
            Dim isBlankPage As Boolean
            Dim imgDocId As Integer
            Dim zoneFct As String
            Dim zoneFinDemo As String
            Dim pageNumber As Integer
            Dim pageIndex As Integer
            Dim scanDoc As ScanViewDoc
            Dim result As Integer
            Dim isScanning As Boolean
            Dim img() As Byte = Nothing
            Dim cryptImg() As Byte = Nothing
            Dim thumbnail() As Byte = Nothing
            Dim thumbnailDoc As ThundernailDoc = Nothing
            Dim scanFolder As String
            ' Used as the description text of the folder dialog when no scan folder is set.
            Dim filler As String = DecryptLookupString(987059956)
            ' Passed to each page scan together with isBlankPage, which the scanner fills per
            ' page.
            Dim threshold As Single = 99.9F
            Dim pdfCompress As Integer

            result = 1
            scanFolder = CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596875)))
            ' The folder counts as unset when it is Nothing or compares at or below the looked-up
            ' string; the user is then asked to pick one.
            If scanFolder Is Nothing OrElse scanFolder <= DlgAnnotationParam.ReadResourceString(2051597079) Then
                SelectScanFolder(scanFolder, filler)
            End If

            ' Checked again because a cancelled dialog leaves scanFolder unchanged; in that case
            ' no scanner object is created and -2 is returned.
            If scanFolder Is Nothing OrElse scanFolder <= DlgAnnotationParam.ReadResourceString(2051597079) Then
                result = -2
            Else
                zoneFct = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987059889)))
                zoneFinDemo = CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987059890), DlgAnnotationParam.ReadResourceString(2051597247)))

                scanDoc = New ScanViewDoc(zoneFct, zoneFinDemo, IntPtr.Zero, 200, 400, DecryptLookupString(987059956))
                ' The two settings are applied to scanDoc before StartDocumentScan, so they take
                ' effect for the whole session.
                DlgQuestion.ApplyWiaOffset(scanDoc, _
                    CBool(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987060048))), _
                    CDbl(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596822))), _
                    981, 900)

                ' The raw compression setting is mapped through CalculatePdfCompress; for example,
                ' a setting of 50 is passed on as 40.
                pdfCompress = CalculatePdfCompress(CInt(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987060060))))
                If Not DlgAnnotationParam.StartDocumentScan(scanDoc, _
                        CInt(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987060049))), _
                        CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051597007))), _
                        CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987060146))), _
                        CBool(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596824))), _
                        CInt(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987060051))), _
                        CInt(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596827))), _
                        CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987059859))), _
                        pdfCompress, 89, 30) Then
                    ' On this path no page loop runs and the Finally block below is not reached,
                    ' but scanDoc is still disposed after the If.
                    result = -1
                Else
                    DataRsx.InitMultiPageScan(scanDoc, CBool(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596826))), 880, 889)

                    isScanning = True
                    GlobalState.ProcessingFlag = True
                    ' Numbering continues after the pages already present; with currentCountPage =
                    ' 3, the first scanned page becomes page 4.
                    pageNumber = currentCountPage + 1
                    GlobalState._isPdfDone = False
                    pageIndex = 0

                    ' The source is closed and the flag cleared also when a page fails.
                    Try
                        ' ScanPage returns whether another page follows, but the page it just
                        ' returned is still processed in the same pass. The last page is therefore
                        ' stored before the loop ends. DoEvents keeps the window responsive
                        ' between pages.
                        Do While isScanning
                            Application.DoEvents()
                            isScanning = scanDoc.ScanMultiPagesDoc_ScanPage(pageIndex, threshold, isBlankPage, img)
                            pageIndex += 1

                            If img IsNot Nothing Then
                                If img.Length > 0 Then
                                    ' A blank page is stored with a 0 flag and no image data, and
                                    ' it does not count toward totalPages.
                                    If isBlankPage Then
                                        GlobalState.ScanDocument.insertScanPage(GlobalState.ProjectId, -1, 0, pageNumber, 0, side, Nothing, Nothing, Nothing)
                                    Else
                                        ' The page is counted and the label updated before
                                        ' encoding, so a page that then fails TryOpenImageDoc is
                                        ' counted but not stored.
                                        totalPages += 1
                                        If totalDoc IsNot Nothing Then
                                            GlobalState.SetPageCountLabel(totalDoc, lbText, totalPages)
                                            Application.DoEvents()
                                        End If
                                        If TryOpenImageDoc(zoneFct, zoneFinDemo, imgDocId, img, 591, 836, cryptImg) Then
                                            thumbnailDoc = New ThundernailDoc(zoneFct, zoneFinDemo, img)
                                            thumbnailDoc.getFirstThumbnail(thumbnail)
                                            GlobalState.ScanDocument.insertScanPage(GlobalState.ProjectId, -1, 0, pageNumber, 1, side, img, cryptImg, thumbnail)
                                            thumbnailDoc.dispose()
                                            thumbnailDoc = Nothing
                                            ' Started after each stored page.
                                            GlobalState.StartWorker()
                                        End If
                                    End If
                                End If
                            End If

                            ' pageNumber advances on every pass, even when img came back empty.
                            ' For example, if pages 4 and 6 scan but the pass between them returns
                            ' nothing, the stored numbers are 4 and 6.
                            pageNumber += 1
                            ' The buffers are cleared so the next ByRef fill starts from Nothing,
                            ' and GC.Collect releases the large arrays after every page.
                            img = Nothing
                            cryptImg = Nothing
                            thumbnail = Nothing
                            GC.Collect()
                        Loop
                    Finally
                        ' These steps run even when a page throws. There is no Catch, so the
                        ' exception still reaches the caller after the scan source is ended and
                        ' closed.
                        GlobalState.ProcessingFlag = False
                        scanDoc.ScanMultiPagesDoc_End()
                        scanDoc.closeDefaultSourceName()
                    End Try
                End If

                scanDoc.Dispose()
                scanDoc = Nothing
                GC.Collect()
            End If

            Return result
        End Function
#End Region

#Region "PickFilesToList"
        ''' <summary>
        ''' Takes its file list from an open-file dialog when fromDialog = 1, and from the
        ''' clipboard's file-drop list for any other value. Each file is read and encoded as one
        ''' page, numbered after currentCountPage. It returns the paths that ReadTiffImage rejected,
        ''' or an empty list when the dialog is cancelled or no file is given.
        ''' </summary>
        Public Function PickFilesToList(ByVal frm As Form, ByVal fromDialog As Integer, ByRef totalPages As Integer, _
                                        ByVal side As Integer, ByVal currentCountPage As Integer, _
                                        ByVal totalDoc As Label, ByVal lbText As String) As ArrayList
            Dim imgDocId As Integer
            Dim zoneFct As String
            Dim zoneFinDemo As String
            Dim fileIndex As Integer
            Dim pageNumber As Integer
            Dim folder As String
            Dim aryFiles() As String
            Dim imgDoc As ImgDoc
            Dim imageFormat As String
            Dim failedFiles As ArrayList
            Dim img() As Byte = Nothing
            Dim cryptImg() As Byte = Nothing
            Dim thumbnail() As Byte = Nothing
            Dim thumbnailDoc As ThundernailDoc = Nothing
            Dim _openFileDialog As New OpenFileDialog

            aryFiles = Nothing
            failedFiles = New ArrayList

            If fromDialog = 1 Then
                CollectionHelper.ConfigureFileDialog(_openFileDialog, True, 462, 432)
                Form1.SetFileDialogOptions(_openFileDialog, True, 698, 711)
                _openFileDialog.CheckFileExists = True

                CollectionHelper.ConfigureFileDialog(_openFileDialog, True, 994, 866)
                ' Multiselect lets FileNames return several paths, and each one becomes a page.
                _openFileDialog.Multiselect = True
                Form1.SetFileDialogOptions(_openFileDialog, True, 930, 988)

                _openFileDialog.Filter = DecryptLookupString(987060131)
                ' FilterIndex is one-based, so 2 selects the second entry of the filter string.
                _openFileDialog.FilterIndex = 2
                folder = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597025), DecryptLookupString(987060077)))
                ' When the stored folder compares at or below the looked-up string, the dialog
                ' opens on the Desktop instead.
                If folder <= DlgAnnotationParam.ReadResourceString(2051597079) Then
                    folder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End If

                _openFileDialog.InitialDirectory = folder
                If _openFileDialog.ShowDialog() = DialogResult.OK Then
                    ' The folder of the first selected file is saved, so the next dialog opens
                    ' there.
                    folder = Path.GetDirectoryName(_openFileDialog.FileName)
                    GlobalState.WriteSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597025), DecryptLookupString(987060077), folder)
                    aryFiles = _openFileDialog.FileNames
                End If
            Else
                ' The array is sized from the clipboard count; with no files on the clipboard, New
                ' String(-1) gives an empty array and nothing is processed.
                aryFiles = New String(Clipboard.GetFileDropList().Count - 1) {}
                Clipboard.GetFileDropList().CopyTo(aryFiles, 0)
            End If

            If aryFiles IsNot Nothing Then
                If aryFiles.Length > 0 Then
                    frm.Cursor = Cursors.WaitCursor
                    zoneFct = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987059889)))
                    zoneFinDemo = CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987059890), DlgAnnotationParam.ReadResourceString(2051597247)))
                    GlobalState.ProcessingFlag = True
                    pageNumber = currentCountPage + 1
                    GlobalState._isPdfDone = False

                    imgDoc = New ImgDoc(zoneFct, zoneFinDemo)
                    imageFormat = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987059859)))
                    ' Falls back to a looked-up default format when the setting is missing or
                    ' compares at or below the looked-up string.
                    If imageFormat Is Nothing OrElse imageFormat <= DecryptLookupString(987059956) Then
                        imageFormat = DecryptLookupString(987060140)
                    End If

                    For fileIndex = 0 To aryFiles.Length - 1
                        ' A file that ReadTiffImage rejects goes to failedFiles and does not use
                        ' up a page number. For example, with A rejected and B read, B takes page
                        ' currentCountPage + 1. One ImgDoc is shared by all files and disposed
                        ' after the loop.
                        If Not DataRsx.ReadTiffImage(imgDoc, aryFiles(fileIndex), imageFormat, img, 501, 459) Then
                            failedFiles.Add(aryFiles(fileIndex))
                        Else
                            If img IsNot Nothing Then
                                If img.Length > 0 Then
                                    totalPages += 1
                                    If Not IsNothing(totalDoc) Then
                                        GlobalState.SetPageCountLabel(totalDoc, lbText, totalPages)
                                        Application.DoEvents()
                                    End If
                                    If TryOpenImageDoc(zoneFct, zoneFinDemo, imgDocId, img, 591, 836, cryptImg) Then
                                        thumbnailDoc = New ThundernailDoc(zoneFct, zoneFinDemo, img)
                                        thumbnailDoc.getFirstThumbnail(thumbnail)
                                        GlobalState.ScanDocument.insertScanPage(GlobalState.ProjectId, -1, 0, pageNumber, 1, side, img, cryptImg, thumbnail)
                                        thumbnailDoc.dispose()
                                        thumbnailDoc = Nothing
                                    End If
                                End If
                            End If
                            ' Runs for every file ReadTiffImage accepts, even when the image came
                            ' back empty or failed to encode.
                            GlobalState.StartWorker()
                            pageNumber += 1
                        End If

                        img = Nothing
                        cryptImg = Nothing
                        thumbnail = Nothing
                        GC.Collect()
                    Next

                    imgDoc.dispose()
                    imgDoc = Nothing
                    GlobalState.ProcessingFlag = False
                    frm.Cursor = Cursors.Default
                End If
            End If

            ' Disposed on both paths, including the clipboard path where the dialog was never
            ' shown.
            _openFileDialog.Dispose()
            _openFileDialog = Nothing
            GC.Collect()
            Return failedFiles
        End Function
#End Region

#Region "UpdateScanPageImage"
        ''' <summary>
        ''' Re-encodes img and replaces the stored data of the existing page pageId: image,
        ''' fileImgBuff, encoded bytes and thumbnail. setOcr(pageId, 0) is then called for that
        ''' page. When encoding fails, nothing is written and only the flag is toggled.
        ''' </summary>
        Public Sub UpdateScanPageImage(ByVal pageId As Integer, ByRef img As Byte(), ByRef fileImgBuff As Byte())
            Dim cryptImg() As Byte = Nothing
            Dim thumbnail() As Byte = Nothing
            Dim imgDocId As Integer
            Dim zoneFct As String
            Dim zoneFinDemo As String
            Dim thumbnailDoc As ThundernailDoc = Nothing

            zoneFct = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), DecryptLookupString(987059889)))
            zoneFinDemo = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051596951), DecryptLookupString(987059889)))
            GlobalState.ProcessingFlag = True

            If TryOpenImageDoc(zoneFct, zoneFinDemo, imgDocId, img, 591, 836, cryptImg) Then
                thumbnailDoc = New ThundernailDoc(zoneFct, zoneFinDemo, img)
                thumbnailDoc.getFirstThumbnail(thumbnail)
                GlobalState.ScanDocument.updateScanPage(pageId, 0, img, fileImgBuff, cryptImg, thumbnail)
                GlobalState.ScanDocument.setOcr(pageId, 0)
                thumbnailDoc.dispose()
            End If

            ' Cleared only on normal completion; an exception in the update leaves ProcessingFlag
            ' set.
            GlobalState.ProcessingFlag = False
        End Sub
#End Region

#Region "CalculatePdfCompress"
        ''' <summary>
        ''' Maps the setting linearly as 70 - setting × 0.6, rounded by CInt. For example, 50 gives
        ''' 40, 1 gives 69.4 and then 69, and 100 gives 10. Zero or a negative setting gives 0.
        ''' Settings above about 116 give zero or negative values; for example, 150 gives -20.
        ''' </summary>
        Public Function CalculatePdfCompress(ByVal compressSetting As Integer) As Integer
            Dim compress As Integer
            If compressSetting > 0 Then
                compress = CInt(70 - compressSetting * 0.6)
            Else
                compress = 0
            End If
            Return compress
        End Function
#End Region

#Region "DeleteTempFile"
        Public Sub DeleteTempFile()
            Dim dataFolder As String = CStr(GlobalState.ReadSetting(DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597245), DecryptLookupString(987059901)))
            ' Dir returns the name of the first file matching the pattern, and the delete is
            ' attempted only when that name compares above the looked-up string. Kill uses a
            ' separately looked-up name, and any error it raises, such as a file in use, is
            ' ignored.
            If Dir(dataFolder & DlgAnnotationParam.ReadResourceString(2051597029), FileAttribute.Normal) > DlgAnnotationParam.ReadResourceString(2051597079) Then
                Try
                    Kill(dataFolder & DecryptLookupString(987060139))
                Catch ex As Exception
                End Try
            End If
        End Sub
#End Region

#Region "TryReadFileBytes"
        ''' <summary>
        ''' Reads the whole file into buffer in one Read call. A zero-length file gives an empty
        ''' array and False. Any exception, including an OverflowException from CInt on a file
        ''' larger than 2 GB, shows a message box, sets buffer to Nothing and returns False.
        ''' </summary>
        Public Function TryReadFileBytes(ByVal fileName As String, ByRef buffer As Byte()) As Boolean
            Dim fs As FileStream = Nothing
            Dim result As Boolean
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' VB array bounds are upper indexes, so Length - 1 gives exactly Length elements;
                ' a 10-byte file makes New Byte(9), which has 10 bytes.
                buffer = New Byte(CInt(fs.Length - 1)) {}
                fs.Read(buffer, 0, CInt(fs.Length))
                fs.Close()
                fs.Dispose()
                fs = Nothing
                If buffer.Length > 0 Then
                    result = True
                Else
                    result = False
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, DlgAnnotationParam.ReadResourceString(2051597079))
                buffer = Nothing
                result = False
            End Try
            Return result
        End Function
#End Region

#Region "WriteBytesToFile"
        ''' <summary>
        ''' Copies the array into the file in chunks. FileMode.Create truncates an existing file.
        ''' The streams are opened before the Try, so a Nothing array or a path that cannot be
        ''' opened throws to the caller instead of returning False. An empty array writes an empty
        ''' file and returns True.
        ''' </summary>
        Public Function WriteBytesToFile(ByVal stream As Byte(), ByVal fileName As String) As Boolean
            Dim _bytesRead As Integer
            Dim ms As New IO.MemoryStream(stream)
            Dim fs As New FileStream(fileName, FileMode.Create, System.IO.FileAccess.Write)
            ' The upper bound 32768 gives 32769 bytes per chunk; 70000 bytes are written as 32769,
            ' 32769 and 4462 before Read returns 0.
            Dim _buffer(32768) As Byte

            Try
                _bytesRead = ms.Read(_buffer, 0, _buffer.Length)
                Do While (_bytesRead > 0)
                    fs.Write(_buffer, 0, _bytesRead)
                    _bytesRead = ms.Read(_buffer, 0, _buffer.Length)
                Loop
                WriteBytesToFile = True
            Catch Ex As Exception
                WriteBytesToFile = False
                Application.DoEvents()
            Finally
                fs.Close()
                ms.Close()
                fs.Dispose()
                ms.Dispose()
                fs = Nothing
                ms = Nothing
                _buffer = Nothing
            End Try
        End Function
#End Region

#Region "ApplyPdfTextStamp"
        ''' <summary>
        ''' Stamps one red text line diagonally across every page of the PDF in im, then replaces im
        ''' with the saved result. It returns False and leaves im as it was when im is empty or
        ''' StartupStage is 0 or below. The stream and Document are built from im before the Try, so
        ''' a Nothing or unreadable im throws to the caller.
        ''' </summary>
        Public Function ApplyPdfTextStamp(ByRef im As Byte()) As Boolean
            Dim angleInDegrees As Single
            Dim offset As Single
            Dim formattedText As Aspose.Pdf.Facades.FormattedText = Nothing
            Dim pageHeight As Single
            Dim currentText As Aspose.Pdf.TextStamp = Nothing
            Dim pageWidth As Single
            Dim str As New IO.MemoryStream(im)
            Dim outStream As New MemoryStream
            Dim doc As New Aspose.Pdf.Document(str)
            Dim result As Boolean
            Dim br As BinaryReader
            Dim rsd As LibRsd.RsdDocument
            Dim angleInRadians As Single

            Try
                If im Is Nothing OrElse im.Length <= 0 OrElse GlobalState.StartupStage <= 0 Then
                    result = False
                Else
                    rsd = New LibRsd.RsdDocument
                    ' The stamp text joins two rsd values, the first chosen by StartupStage. It is
                    ' drawn in red (255, 0, 0) at 32 points.
                    formattedText = New Aspose.Pdf.Facades.FormattedText( _
                        DlgAnnotationParam.GetRsdValue(rsd, GlobalState.StartupStage, 831, 777) & DataRsx.GetRsdValue(rsd, 597, 627), _
                        New Aspose.Pdf.Facades.FontColor(255, 0, 0), _
                        CType(5, Aspose.Pdf.Facades.FontStyle), _
                        CType(5, Aspose.Pdf.Facades.EncodingType), _
                        True, 32.0F)
                    currentText = New Aspose.Pdf.TextStamp(formattedText)
                    DlgWaitPdfOcr.ApplyStampValue(currentText, 0.2, 319, 323)

                    ' The same TextStamp object is reused for every page, with its alignment,
                    ' angle and zoom set again from each page's size before it is added.
                    For Each pge As Aspose.Pdf.Page In doc.Pages
                        pageWidth = CSng(pge.Rect.Width)
                        pageHeight = CSng(pge.Rect.Height)
                        ' The angle follows the page diagonal; for a 595 × 842 point page,
                        ' Atan2(842, 595) is about 54.8 degrees.
                        angleInRadians = CSng(Math.Atan2(pageHeight, pageWidth))
                        angleInDegrees = CSng(angleInRadians * (180 / Math.PI))

                        currentText.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.Center
                        currentText.VerticalAlignment = Aspose.Pdf.VerticalAlignment.Center
                        DlgWaitPdfOcr.ApplyStampValue(currentText, angleInDegrees, 988, 929)

                        ' The offset is the extra width a rotated line of half the text height
                        ' needs. Zoom fits the text along the diagonal, inside the page width
                        ' minus that offset on both sides and a 20-point margin. For example, with
                        ' width 600, an angle of 45 degrees, a text height of 40 and a text width
                        ' of 300, the offset is 20 and Zoom is (600 - 40 - 20) / 0.707 / 300 ≈
                        ' 2.55.
                        offset = CSng(formattedText.TextHeight / 2.0F * Math.Tan(angleInDegrees * Math.PI / 180))
                        currentText.Zoom = (pageWidth - 2.0F * offset - 20.0F) / Math.Cos(angleInDegrees * Math.PI / 180) / formattedText.TextWidth

                        pge.AddStamp(currentText)
                    Next pge

                    doc.Optimize()
                    doc.Save(outStream)
                    im = New Byte(CInt(outStream.Length - 1)) {}
                    br = New BinaryReader(outStream)
                    ' Save leaves the stream position at its end, so it is reset to 0 before the
                    ' whole output is read back into im.
                    br.BaseStream.Position = 0
                    im = br.ReadBytes(CInt(outStream.Length))
                    br.Close()
                    br = Nothing
                    outStream.Close()
                    outStream.Dispose()
                    outStream = Nothing
                    str.Close()
                    str.Dispose()
                    str = Nothing
                    result = True
                End If
            Catch ex As Exception
                result = False
            End Try

            ' The Document is disposed after both the success and the failure paths inside the
            ' Try.
            doc.Dispose()
            doc = Nothing
            Return result
        End Function
#End Region

#Region "TryResizeImage"
        ''' <summary>
        ''' Scales the image to fit within width × height while keeping its aspect ratio, by
        ''' dividing both sides by the larger of the two ratios. For example, 1600 × 1200 into 400 ×
        ''' 400 gives ratios 4 and 3 and a 400 × 300 result. Smaller images are enlarged the same
        ''' way: 200 × 100 becomes 400 × 200. A non-positive size or a Nothing img returns False;
        ''' bytes that are not an image make Image.FromStream throw.
        ''' </summary>
        Public Function TryResizeImage(ByVal img As Byte(), ByVal width As Integer, ByVal height As Integer, ByRef thumbnail As Image) As Boolean
            Dim ratioH As Double
            Dim ratio As Double
            Dim ratioW As Double
            Dim sourceImage As Image
            Dim mm As MemoryStream

            If Not (width > 0 And height > 0) Then
                Return False
            End If
            If img Is Nothing Then
                Return False
            End If

            mm = New MemoryStream(img)
            sourceImage = Image.FromStream(mm)
            ratioW = sourceImage.Width / width
            ratioH = sourceImage.Height / height
            If ratioW > ratioH Then
                ratio = ratioW
            Else
                ratio = ratioH
            End If

            thumbnail = New Bitmap(sourceImage, CInt(sourceImage.Width / ratio), CInt(sourceImage.Height / ratio))

            sourceImage.Dispose()
            sourceImage = Nothing
            mm.Close()
            mm.Dispose()
            mm = Nothing
            Return True
        End Function
#End Region

#Region "EmptyDocumentBytes"
        Public Function EmptyDocumentBytes(ByVal fileName As String) As Byte()
            Dim result As Byte()
            result = Nothing
            Return result
        End Function
#End Region

#Region "CompactDatabase"
        ''' <summary>
        ''' Opens a DatabaseUpdate on a value read from settings, runs DbVacuum and disposes it. An
        ''' exception from DbVacuum reaches the caller before dispose is called.
        ''' </summary>
        Public Sub CompactDatabase()
            Dim sql As DatabaseUpdate = Nothing

            sql = New DatabaseUpdate(CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), DecryptLookupString(987060154), DlgAnnotationParam.ReadResourceString(2051597012))))
            sql.DbVacuum()
            sql.dispose()
            sql = Nothing
        End Sub
#End Region


#Region "Helpers"
        ''' <summary>
        ''' Hidden-text lookup. The texts are not decoded here (README, Hidden strings): it returns
        ''' Nothing.
        ''' </summary>
        Public Function DecryptLookupString(ByVal id As Integer) As String
            Return Nothing
        End Function

        ''' <summary>
        ''' Asks for the folder the scanned pages go to; scanFolder stays as it was when the user
        ''' cancels.
        ''' </summary>
        Public Sub SelectScanFolder(ByRef scanFolder As String, ByRef description As String)
            ' Using disposes the dialog even if ShowDialog throws; description is only read.
            Using dialog As New FolderBrowserDialog()
                dialog.Description = description
                If dialog.ShowDialog() = DialogResult.OK Then
                    scanFolder = dialog.SelectedPath
                End If
            End Using
        End Sub

        ''' <summary>
        ''' True when fileName may be written: it is not there yet, or no one holds it open, so it can
        ''' be deleted and written again.
        ''' </summary>
        Public Function IsFileWritable(ByVal fileName As String) As Boolean
            ' A missing file counts as writable, and nothing is created to check it.
            If Not File.Exists(fileName) Then
                Return True
            End If
            Try
                ' Opening with FileShare.None fails while any other handle is open; a read-only
                ' file or missing permission also fails here and gives False. The stream is closed
                ' at once by the Using.
                Using fs As New FileStream(fileName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Any key2 Xor key1 result other than 38 to 41 leaves the dialog unchanged; for example,
        ''' key1 = 3 and key2 = 37 give 38 and set InitialDirectory.
        ''' </summary>
        Friend Sub SetDialogProperty(ByVal dialog As SaveFileDialog, ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer)
            ' 38 sets the initial folder, 39 the file name, 40 the filter, 41 the default extension.
            Select Case key2 Xor key1
                Case 38
                    dialog.InitialDirectory = value
                Case 39
                    dialog.FileName = value
                Case 40
                    dialog.Filter = value
                Case 41
                    dialog.DefaultExt = value
            End Select
        End Sub
#End Region
    End Module
End Namespace
