' Wraps GdPicture to turn PDF and image bytes into page thumbnails, JPEG and TIFF byte arrays,
' rotated PDFs, page text, an OCR'd PDF and a PDF/A check. The constructor registers two license
' keys with the LicenseManager held in lic. Every imaging method creates its own GdPictureImaging
' in the shared imagingTool field and sets it back to Nothing when done. The thumbnail methods
' reuse the single viewer gdv and close its document after each render. getPdfaFromPdf copies its
' arguments into fields, runs conv2STpdfA on a BackgroundWorker and pumps UI messages until the
' worker sets fin_bgwPDFa; the worker updates the progress bar and label through the two delegate
' fields.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports GdPicture
Imports ScanUtilities

Namespace Projet2LibScan
Partial Public Class ImgDoc
  ''' <summary>
  ''' Viewer shared by getImg, getImgJpeg, getBytesJpeg and getBytesJpeg2; each loads a document
  ''' into it, takes a thumbnail of page 1 and closes the document again.
  ''' </summary>
  Dim gdv As New GdPicture.GdViewer
  Private WithEvents btnLocal As Windows.Forms.Button
  ''' <summary>
  ''' Set only by the stop button's Click handler; both getPdfaFromPdf and the rotatePdf overload
  ''' with a button clear it at start, and the worker checks it before each page.
  ''' </summary>
  Dim stopProcess As Boolean
  Dim lic As New GdPicture.LicenseManager
  ''' <summary>
  ''' Replaced by each method that uses it, including conv2STpdfA on the worker thread, and set to
  ''' Nothing at the end of each.
  ''' </summary>
  Dim imagingTool As GdPictureImaging
  Dim bgwPDFa As System.ComponentModel.BackgroundWorker
  ''' <summary>
  ''' Written True only as the last statement of conv2STpdfA; getPdfaFromPdf polls it.
  ''' </summary>
  Dim fin_bgwPDFa As Boolean
  ''' <summary>
  ''' Inputs handed from getPdfaFromPdf to the worker through fields, since the worker is started
  ''' without an argument.
  ''' </summary>
  Dim pdfaBytes As Byte()
  Dim progress_bgwPDFa As ProgressBar
  Dim info2_bgwPDFa As Label
  ''' <summary>
  ''' The worker's output: the OCR'd PDF bytes, or Nothing after a stop or failure.
  ''' </summary>
  Dim docBytesOut As Byte()
  Dim dictShortName As String
  Dim dictPath As String
  Dim tempoOcr As Integer
  Dim MsgOcr1 As String
  ''' <summary>
  ''' Delegates passed to Control.Invoke so that the worker thread updates the progress bar and
  ''' label on the control's own thread.
  ''' </summary>
  Public set_bgwProgress As set_bgwProgress_Handler = New set_bgwProgress_Handler(AddressOf setBgwProgress)
  Public init_bgwProgress As init_bgwProgress_Handler = New init_bgwProgress_Handler(AddressOf initBgwProgress)

  ''' <summary>
  ''' Each key string passes through ScanHelpers.ParseDocumentCode before it is registered.
  ''' </summary>
  Public Sub New(ln1 As String, ln2 As String)
    lic.RegisterKEY(ScanHelpers.ParseDocumentCode(ln1))
    lic.RegisterKEY(ScanHelpers.ParseDocumentCode(ln2))
  End Sub
  ''' <summary>
  ''' After this gdv and lic are Nothing, so the thumbnail methods cannot run on this instance any
  ''' more.
  ''' </summary>
  Public Sub dispose()
    If gdv IsNot Nothing Then
      gdv.CloseDocument()
      gdv = Nothing
    End If
    lic = Nothing
  End Sub
  ''' <summary>
  ''' Renders page 1 as a thumbnail fitted to ww by hh, with both strings converted by CInt, so
  ''' "120" gives 120. There is no Try, so an exception from CInt or GdPicture reaches the caller.
  ''' The method returns True whenever it returns at all.
  ''' </summary>
  Public Function getImg(ByVal pdfBytes As Byte(), ByVal ww As String, ByVal hh As String, ByRef img As Bitmap) As Boolean
    imagingTool = New GdPictureImaging
    gdv.DisplayFromByteArray(pdfBytes)
    Dim idImg As Integer = gdv.GetPageThumbnailAsGdPictureImage(CInt(ww), CInt(hh), 1, Color.White)
    ' The bitmap is copied before idImg is released two lines below, so img does not depend on the
    ' GdPicture image.
    img = New Bitmap(imagingTool.GetBitmapFromGdPictureImage(idImg))
    gdv.ReleaseGdPictureImage(idImg)
    gdv.CloseDocument()
    imagingTool.Dispose()
    imagingTool = Nothing
    Return True
  End Function
  ''' <summary>
  ''' Like getImg, but with integer bounds, and the thumbnail is first encoded as JPEG (encoder
  ''' argument 0) and decoded again, so the returned bitmap is the JPEG-compressed version.
  ''' </summary>
  Public Function getImgJpeg(ByVal pdfBytes As Byte(), ByVal ww As Integer, ByVal hh As Integer, ByRef img As Bitmap) As Boolean
    imagingTool = New GdPictureImaging
    gdv.DisplayFromByteArray(pdfBytes)
    Dim idImg As Integer = gdv.GetPageThumbnailAsGdPictureImage(ww, hh, 1, Color.White)
    Dim jpegMemoryStream As New MemoryStream
    imagingTool.SaveToStream(idImg, jpegMemoryStream, GdPicture.DocumentFormat.DocumentFormatJPEG, 0)
    ' Rewinds to the start of the JPEG just written, so FromStream reads it from its first byte.
    jpegMemoryStream.Position = 0
    ' A copy, as a bitmap read from a stream needs that stream open for its whole life.
    Using jpegImg As Image = Bitmap.FromStream(jpegMemoryStream)
      img = New Bitmap(jpegImg)
    End Using
    gdv.ReleaseGdPictureImage(idImg)
    gdv.CloseDocument()
    imagingTool.Dispose()
    imagingTool = Nothing
    jpegMemoryStream.Close()
    jpegMemoryStream = Nothing
    Return True
  End Function
  ''' <summary>
  ''' errCode is 0 on success, -1 on a general exception and -2 on an AccessViolationException. With
  ''' Nothing as input, errCode keeps the caller's value and bImg is Nothing. The viewer settings
  ''' are applied on every call because gdv is shared.
  ''' </summary>
  Public Function getBytesJpeg(ByRef errCode As Integer, ByVal pdfBytes As Byte(), ByVal ww As Integer, ByVal hh As Integer, ByRef bImg As Byte()) As Boolean
    Dim idImg As Integer
    If Not IsNothing(pdfBytes) Then
      imagingTool = New GdPictureImaging
      errCode = 0
      gdv.DisplayQuality = GdPicture.DisplayQuality.DisplayQualityHighQualityBicubic
      gdv.SilentMode = True
      gdv.DocumentAlignment = GdPicture.ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
      gdv.DocumentPosition = GdPicture.ViewerDocumentPosition.DocumentPositionTopRight
      gdv.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeWidthViewer
      Try
        gdv.DisplayFromByteArray(pdfBytes)
        idImg = gdv.GetPageThumbnailAsGdPictureImage(ww, hh, 1, Color.White)

        bImg = New Byte() {}
        Dim intOffset As Integer = 0
        ' bImg is passed by reference and receives the encoded JPEG; intOffset starts at 0.
        imagingTool.SaveAsByteArray(idImg, bImg, intOffset, GdPicture.DocumentFormat.DocumentFormatJPEG, 0)
        gdv.ReleaseGdPictureImage(idImg)

        gdv.CloseDocument()
        Return True
      Catch ex As AccessViolationException
        errCode = -2
        bImg = Nothing
        Return False
      Catch ex As Exception
        errCode = -1
        ' idImg is still 0 if the failure came before the thumbnail was created, so only an image
        ' that exists is released.
        If idImg > 0 Then
          gdv.ReleaseGdPictureImage(idImg)
        End If
        gdv.CloseDocument()
        bImg = Nothing
        Return False
      Finally
        imagingTool.Dispose()
        imagingTool = Nothing
      End Try
    Else
      bImg = Nothing
      Return False
    End If

  End Function
  ''' <summary>
  ''' Same as getBytesJpeg, except that a page that already fits keeps its own size. With bounds of
  ''' 1000 by 1000, a 600 by 800 page is requested at 600 by 800, while a 1200 by 800 page is
  ''' requested at 1000 by 1000.
  ''' </summary>
  Public Function getBytesJpeg2(ByRef errCode As Integer, ByVal pdfBytes As Byte(), ByVal ww As Integer, ByVal hh As Integer, ByRef bImg As Byte()) As Boolean
    Dim idImg As Integer
    If Not IsNothing(pdfBytes) Then
      imagingTool = New GdPictureImaging
      errCode = 0
      gdv.DisplayQuality = GdPicture.DisplayQuality.DisplayQualityHighQualityBicubic
      gdv.SilentMode = True
      gdv.DocumentAlignment = GdPicture.ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
      gdv.DocumentPosition = GdPicture.ViewerDocumentPosition.DocumentPositionTopRight
      gdv.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeWidthViewer
      Try
        gdv.DisplayFromByteArray(pdfBytes)

        If gdv.PageWidth > ww Or gdv.PageHeight > hh Then
          idImg = gdv.GetPageThumbnailAsGdPictureImage(ww, hh, 1, Color.White)
        Else

          idImg = gdv.GetPageThumbnailAsGdPictureImage(gdv.PageWidth, gdv.PageHeight, 1, Color.White)
        End If


        bImg = New Byte() {}
        Dim intOffset As Integer = 0
        imagingTool.SaveAsByteArray(idImg, bImg, intOffset, GdPicture.DocumentFormat.DocumentFormatJPEG, 0)
        gdv.ReleaseGdPictureImage(idImg)

        gdv.CloseDocument()
        Return True
      Catch ex As AccessViolationException
        errCode = -2
        bImg = Nothing
        Return False
      Catch ex As Exception
        errCode = -1
        If idImg > 0 Then
          gdv.ReleaseGdPictureImage(idImg)
        End If
        gdv.CloseDocument()
        bImg = Nothing
        Return False
      Finally
        imagingTool.Dispose()
        imagingTool = Nothing
      End Try
    Else
      bImg = Nothing
      Return False
    End If
  End Function

  ''' <summary>
  ''' Loads the file, sets its resolution from paperSize through ScanHelpers.ComputeResolution and
  ''' saves it as TIFF with automatic compression into bImgTiff. It returns False when the load
  ''' gives id 0 or anything throws; the Finally releases the image whenever one was created.
  ''' </summary>
  Public Function getImgTiff(ByVal filePath As String, ByVal paperSize As String, ByRef bImgTiff As Byte()) As Boolean
    imagingTool = New GdPictureImaging
    Dim iRetImg As Integer = 0
    Try
      iRetImg = imagingTool.CreateGdPictureImageFromFile(filePath)
      If iRetImg > 0 Then
        ScanHelpers.ComputeResolution(paperSize, imagingTool, iRetImg)
        Dim intOffset As Integer
        imagingTool.SaveAsByteArray(iRetImg, bImgTiff, intOffset, GdPicture.DocumentFormat.DocumentFormatTIFF, TiffCompression.TiffCompressionAUTO)
        getImgTiff = True
      Else
        getImgTiff = False
      End If
    Catch ex As Exception
      getImgTiff = False
    Finally
      If iRetImg > 0 Then imagingTool.ReleaseGdPictureImage(iRetImg)
    End Try
    imagingTool.Dispose()
    imagingTool = Nothing

  End Function
  ''' <summary>
  ''' Same flow as getImgTiff for an in-memory bitmap, but without the resolution step and with TIFF
  ''' compression argument 4.
  ''' </summary>
  Public Function getImgCapture(ByVal vBitmap As Drawing.Bitmap, ByVal paperSize As String, ByRef bImgTiff As Byte()) As Boolean
    imagingTool = New GdPictureImaging
    Dim iRetImg As Integer = 0
    Try
      iRetImg = imagingTool.CreateGdPictureImageFromBitmap(vBitmap)
      If iRetImg > 0 Then
        Dim intOffset As Integer
        imagingTool.SaveAsByteArray(iRetImg, bImgTiff, intOffset, GdPicture.DocumentFormat.DocumentFormatTIFF, 4)
        getImgCapture = True
      Else
        getImgCapture = False
      End If
    Catch ex As Exception
      getImgCapture = False
    Finally
      If iRetImg > 0 Then imagingTool.ReleaseGdPictureImage(iRetImg)
    End Try
    imagingTool.Dispose()
    imagingTool = Nothing

  End Function

  ''' <summary>
  ''' The image is rotated first, so the size measured below is that of the rotated image. getWH
  ''' then fits it into ww by hh. For example, 2000 by 1000 in a 500 by 500 box gives ratios 0.25
  ''' and 0.5, so the result is 500 by 250. Nearest-neighbour resizing is used.
  ''' </summary>
  Public Function resizeImg(ByVal imgBytes As Byte(), ByVal ww As Integer, ByVal hh As Integer, ByVal angle As Integer, ByRef img As Bitmap) As Boolean
    imagingTool = New GdPictureImaging
    Dim newW As Double
    Dim newH As Double
    Dim idImg As Integer
    Dim w As Integer
    Dim h As Integer
    idImg = imagingTool.CreateGdPictureImageFromByteArray(imgBytes)
    If angle > 0 Then imagingTool.RotateAngle(idImg, angle)

    w = imagingTool.GetWidth(idImg)
    h = imagingTool.GetHeight(idImg)
    getWH(ww, hh, w, h, newW, newH)
    h = CInt(newH)
    w = CInt(newW)
    imagingTool.ResizeImage(idImg, w, h, Drawing2D.InterpolationMode.NearestNeighbor)
    img = New Drawing.Bitmap(imagingTool.GetBitmapFromGdPictureImage(idImg))

    imagingTool.ReleaseGdPictureImage(idImg)

    imagingTool.Dispose()
    imagingTool = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Re-encodes as JPEG only when angle is positive, and always returns True.
  ''' </summary>
  Public Function rotateImg(ByVal imgBytes As Byte(), ByVal angle As Integer, ByVal ww As Integer, ByVal hh As Integer, ByRef bImg As Byte()) As Boolean
    imagingTool = New GdPictureImaging
    Dim wImg As Integer
    Dim hImg As Integer
    Dim idImg As Integer
    Dim w As Integer
    Dim h As Integer
    If angle > 0 Then
      idImg = imagingTool.CreateGdPictureImageFromByteArray(imgBytes)

      w = imagingTool.GetWidth(idImg)
      h = imagingTool.GetHeight(idImg)
      If w > h Then
        wImg = w
        hImg = h

      Else
        wImg = h
        hImg = w
      End If
      imagingTool.RotateAngle(idImg, angle)

      bImg = New Byte() {}
      Dim intOffset As Integer = 0
      imagingTool.SaveAsByteArray(idImg, bImg, intOffset, GdPicture.DocumentFormat.DocumentFormatJPEG, 0)
      imagingTool.ReleaseGdPictureImage(idImg)
    Else
      ' The caller gets the very same array as the input, not a copy.
      bImg = imgBytes
    End If

    imagingTool.Dispose()
    imagingTool = Nothing

    Return True
  End Function
  ''' <summary>
  ''' Fits an iW by iH image into a pbW by pbH box keeping its aspect ratio, and returns the size as
  ''' doubles in WW and HH. An image strictly smaller than the box in both dimensions keeps its
  ''' size. Otherwise it is scaled by the smaller ratio. In an 800 by 600 box, 1600 by 900 gives
  ''' ratios 0.5 and 0.667 and a result of 800 by 450, while 400 by 1200 gives ratios 2 and 0.5 and
  ''' a result of 200 by 600.
  ''' </summary>
  Public Sub getWH(ByVal pbW As Integer, ByVal pbH As Integer, ByVal iW As Integer, ByVal iH As Integer, ByRef WW As Double, ByRef HH As Double)

    WW = pbW
    HH = pbH
    Dim dW As Double
    Dim dH As Double
    If iW < WW And iH < HH Then
      WW = iW
      HH = iH
    Else

      dW = WW / iW
      dH = HH / iH
      If dW < dH Then
        HH = WW * (CDbl(iH) / CDbl(iW))
      Else
        WW = HH * (CDbl(iW) / CDbl(iH))
      End If

    End If

  End Sub
  ''' <summary>
  ''' Appends the text of each page that has any, each followed by ChrW(1). Pages without text add
  ''' nothing, so counting separators does not give page numbers. The result is "" for Nothing or
  ''' empty input, when the load fails, or when anything throws, because the bare Catch swallows the
  ''' exception.
  ''' </summary>
  Public Function getPdfText(ByVal pdfBytes As Byte()) As String
    Dim txtPage As New System.Text.StringBuilder
    Dim txt As String = ""
    Dim v_text As String = ""
    If Not IsNothing(pdfBytes) AndAlso pdfBytes.Count > 0 Then
      Dim pdfGex As MemoryStream = New MemoryStream(pdfBytes)
      Dim pdfDoc As GdPicturePDF = New GdPicturePDF
      Try
        pdfDoc.LoadFromStream(pdfGex)
        ' The page loop runs only when this load reports 0, the OK status.
        If pdfDoc.LoadFromStream(pdfGex) = 0 Then
          For j As Integer = 1 To pdfDoc.GetPageCount()
            pdfDoc.SelectPage(j)
            txt = pdfDoc.GetPageText()
            If txt.Length > 0 Then
              txtPage.Append(txt)
              txtPage.Append(ChrW(1S))
            End If

          Next

        End If

        txt = Nothing
        pdfDoc.CloseDocument()
        ' v_text is set only after the loop finishes and the document closes, so an exception
        ' anywhere leaves it "".
        v_text = txtPage.ToString()
      Catch
      Finally
        pdfGex.Close()
        pdfGex.Dispose()
        pdfDoc = Nothing
      End Try

    End If
    Return v_text
  End Function
  ''' <summary>
  ''' Attached through WithEvents: assigning a button to btnLocal in rotatePdf or getPdfaFromPdf
  ''' connects this handler to that button's Click.
  ''' </summary>
  Private Sub btnLocal_Click(sender As Object, e As EventArgs) Handles btnLocal.Click
    stopProcess = True
    btnLocal.Enabled = False
  End Sub
  ''' <summary>
  ''' False when the document cannot be loaded or saved. Without rotation, with empty input, after
  ''' a stop or on such a failure, bImg is the input array itself.
  ''' </summary>
  Public Function rotatePdf(ByVal pdfBytes As Byte(), angle As Integer, vLabel As Object, pg As Object, btnStopProcess As System.Windows.Forms.Button, ByRef bImg As Byte()) As Boolean
    Dim nomDoc As String = ""
    Dim indexPage As Integer
    Dim pdfGex As MemoryStream
    Dim GdPicturePDF As GdPicture.GdPicturePDF = New GdPicturePDF
    Dim opt As Object
    btnLocal = btnStopProcess
    stopProcess = False
    bImg = Nothing
    ' Every page gets the same RotatePage(angle). A zero or negative angle skips all work, and opt
    ' stays Nothing. On success opt is also Nothing; any value in it marks a failure.
    If angle > 0 And Not (IsNothing(pdfBytes) OrElse System.Linq.Enumerable.Count(pdfBytes) <= 0) Then
      Try
        pdfGex = New MemoryStream(pdfBytes)
        Dim pdfGexRet As MemoryStream = New MemoryStream

        If GdPicturePDF.LoadFromStream(pdfGex) <> GdPictureStatus.OK Then opt = 1
        For indexPage = 1 To GdPicturePDF.GetPageCount()
          GdPicturePDF.SelectPage(indexPage)
          GdPicturePDF.RotatePage(angle)
        Next
        If GdPicturePDF.SaveToStream(pdfGexRet) <> GdPictureStatus.OK Then opt = 1

        ReDim bImg(CInt(pdfGexRet.Length - 1))
        Dim br As BinaryReader = New System.IO.BinaryReader(pdfGexRet)
        ' Rewinds the output stream, whose position is at its end after the save, before reading
        ' it back.
        br.BaseStream.Position = 0
        bImg = br.ReadBytes(CInt(pdfGexRet.Length))
        br.Close()
        br = Nothing
        GdPicturePDF.CloseDocument()
        pdfGex.Close()
        pdfGex.Dispose()
        pdfGexRet.Close()
        pdfGexRet.Dispose()
        pdfGexRet = New MemoryStream
      Catch ex As Exception
        opt = 1
      End Try
      ' pg and vLabel are late-bound Objects set outside the Try, so here they and btnStopProcess
      ' must not be Nothing.
      pg.Visible = False
      vLabel.Visible = False
      btnStopProcess.Visible = False
      GdPicturePDF = Nothing
      ' If stop was pressed while this ran, or the document could not be loaded or saved, the
      ' original bytes are returned instead of the rotated ones.
      If stopProcess Or Not IsNothing(opt) Then
        bImg = pdfBytes
      End If
    Else
      bImg = pdfBytes
    End If
    Return IsNothing(opt)
  End Function
  ''' <summary>
  ''' Same rotation as the overload above, without any controls and without the stop check.
  ''' </summary>
  Public Function rotatePdf(ByVal pdfBytes As Byte(), angle As Integer, ByRef bImg As Byte()) As Boolean
    Dim nomDoc As String = ""
    Dim indexPage As Integer
    Dim pdfGex As MemoryStream
    Dim GdPicturePDF As GdPicture.GdPicturePDF = New GdPicturePDF
    Dim opt As Object
    bImg = Nothing
    If angle > 0 And Not (IsNothing(pdfBytes) OrElse System.Linq.Enumerable.Count(pdfBytes) <= 0) Then
      Try
        pdfGex = New MemoryStream(pdfBytes)
        Dim pdfGexRet As MemoryStream = New MemoryStream

        If GdPicturePDF.LoadFromStream(pdfGex) <> GdPictureStatus.OK Then opt = 1
        For indexPage = 1 To GdPicturePDF.GetPageCount()
          GdPicturePDF.SelectPage(indexPage)
          GdPicturePDF.RotatePage(angle)
        Next
        If GdPicturePDF.SaveToStream(pdfGexRet) <> GdPictureStatus.OK Then opt = 1

        ReDim bImg(CInt(pdfGexRet.Length - 1))
        Dim br As BinaryReader = New System.IO.BinaryReader(pdfGexRet)
        br.BaseStream.Position = 0
        bImg = br.ReadBytes(CInt(pdfGexRet.Length))
        br.Close()
        br = Nothing
        GdPicturePDF.CloseDocument()
        pdfGex.Close()
        pdfGex.Dispose()
        pdfGexRet.Close()
        pdfGexRet.Dispose()
        pdfGexRet = New MemoryStream
      Catch ex As Exception
        opt = 1
      End Try
      GdPicturePDF = Nothing
      If Not IsNothing(opt) Then
        bImg = pdfBytes
      End If
    Else
      bImg = pdfBytes
    End If
    Return IsNothing(opt)
  End Function

  ''' <summary>
  ''' When pg is given, vLabel must be a Label and btnStopProcess must not be Nothing, because both
  ''' are used without a check. A vLabel that is not a Label makes the CType below throw.
  ''' </summary>
  Public Function getPdfaFromPdf(ByVal pdfBytes As Byte(), ByVal dictShortName As String, ByVal DictionaryPath As String, ByVal vLabel As Object, ByVal pg As Object, btnStopProcess As System.Windows.Forms.Button, ByVal Msg1 As String, ByVal tempoOcr As Integer, ByRef bImg() As Byte) As Boolean
    pdfaBytes = pdfBytes
    Me.dictShortName = dictShortName
    dictPath = DictionaryPath
    info2_bgwPDFa = CType(vLabel, Label)
    progress_bgwPDFa = CType(pg, ProgressBar)
    btnLocal = btnStopProcess
    MsgOcr1 = Msg1
    Me.tempoOcr = tempoOcr
    Dim opt As Object
    ' A stop of an earlier call must not end this one: the flag is cleared before the worker
    ' starts and before the waiting loop reads it.
    stopProcess = False
    If Not IsNothing(pg) Then
      ' Minimum and Maximum of 0 keep the bar empty until the worker's init_bgwProgress call sets
      ' Maximum to the page count.
      pg.Minimum = 0
      pg.Maximum = 0

      pg.Visible = True
      pg.Update()
      vLabel.Visible = True
      btnStopProcess.Visible = True
    End If
    fin_bgwPDFa = False
    ' A new worker is made on each call, and its DoWork handler is removed again after the waiting
    ' loop.
    bgwPDFa = New System.ComponentModel.BackgroundWorker
    AddHandler bgwPDFa.DoWork, AddressOf conv2STpdfA

    bgwPDFa.WorkerSupportsCancellation = True
    bgwPDFa.WorkerReportsProgress = False
    If Not bgwPDFa.IsBusy Then
      bgwPDFa.RunWorkerAsync()
    End If
    ' Blocks the caller until the worker ends; after a stop the worker ends once its current page
    ' is done. DoEvents lets the stop button's Click run, and it also lets the worker's synchronous
    ' Invoke calls complete. Return can lag up to one second after the worker finishes.
    While Not fin_bgwPDFa
      If stopProcess Then
        opt = 1
      End If
      Application.DoEvents()
      Threading.Thread.Sleep(1000)
    End While
    ' After a stop or a failure, docBytesOut is Nothing. The worker clears it at start and fills it
    ' only if stopProcess is still False and the OCR document was written.
    bImg = docBytesOut
    RemoveHandler bgwPDFa.DoWork, AddressOf conv2STpdfA
    If Not fin_bgwPDFa Then
      bgwPDFa.CancelAsync()
      Application.DoEvents()
      bgwPDFa.Dispose()
      bgwPDFa = Nothing
    Else
      bgwPDFa.Dispose()
      bgwPDFa = Nothing
    End If
    If Not IsNothing(pg) Then
      pg.Visible = False
      vLabel.Visible = False
      btnStopProcess.Visible = False
    End If

    ' True only when the worker produced OCR bytes.
    Return Not IsNothing(bImg)
  End Function


  ''' <summary>
  ''' Opens an OCR session that writes into pdfStreamOut. Each page is rendered at 200 DPI and added
  ''' with the dictionary name, dictionary path and tempoOcr times 1000 as the last argument, so 30
  ''' gives 30000. The session is then stopped and the stream read into docBytesOut.
  ''' </summary>
  Private Sub conv2STpdfA(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
    Dim nomDoc As String = ""
    Dim OcrPageIn As Integer
    Dim OcrTmp As Integer
    Dim vDPI As Integer = 200
    Dim GdPicturePDF As GdPicture.GdPicturePDF = New GdPicturePDF
    imagingTool = New GdPictureImaging
    docBytesOut = Nothing
    Dim nbPages As Integer
    Dim pdfStreamOut As MemoryStream
    Try
      pdfStreamOut = New MemoryStream
      OcrTmp = imagingTool.PdfOCRStart(pdfStreamOut, True, "", "", "", "", "")
      Dim pdfGex As MemoryStream = New MemoryStream(pdfaBytes)
      If GdPicturePDF.LoadFromStream(pdfGex) = 0 Then
        If Not IsNothing(progress_bgwPDFa) Then
          ' Control.Invoke runs initBgwProgress synchronously on the bar's thread, so Maximum is
          ' set before any page is reported.
          progress_bgwPDFa.Invoke(init_bgwProgress, GdPicturePDF.GetPageCount(), progress_bgwPDFa)
        End If
        nbPages = GdPicturePDF.GetPageCount()
        For indPage = 1 To nbPages
          If stopProcess Then Exit For
          If Not IsNothing(progress_bgwPDFa) Then
            progress_bgwPDFa.Invoke(set_bgwProgress, indPage, GdPicturePDF.GetPageCount(), MsgOcr1, info2_bgwPDFa, progress_bgwPDFa)
          End If
          GdPicturePDF.SelectPage(indPage)

          OcrPageIn = GdPicturePDF.RenderPageToGdPictureImage(vDPI, True)
          ' A render that returns 0 skips that page, and the OCR of the other pages goes on.
          If OcrPageIn <> 0 Then
            imagingTool.PdfAddGdPictureImageToPdfOCR(OcrTmp, OcrPageIn, dictShortName, dictPath, "", tempoOcr * 1000)
            imagingTool.ReleaseGdPictureImage(OcrPageIn)
          End If
        Next
      End If
      ' Stopped even after a stop, an early exit or a failed load, so the session is always closed
      ' on this path.
      Dim ocrStatus As GdPictureStatus = imagingTool.PdfOCRStop(OcrTmp)

      ' A stop discards the whole OCR result, even if some pages were already added. A document
      ' that could not be loaded, or an OCR document that could not be written, gives none.
      If Not stopProcess And nbPages > 0 And ocrStatus = GdPictureStatus.OK Then
        ReDim docBytesOut(CInt(pdfStreamOut.Length - 1))
        Dim br As BinaryReader = New System.IO.BinaryReader(pdfStreamOut)
        br.BaseStream.Position = 0
        ' ReadBytes returns its own array, which replaces the buffer from the ReDim.
        docBytesOut = br.ReadBytes(CInt(pdfStreamOut.Length))
        br.Close()
        br = Nothing
      Else
        docBytesOut = Nothing
      End If
      GdPicturePDF.CloseDocument()
      pdfGex.Close()
      pdfStreamOut.Close()
      pdfGex.Dispose()
      pdfStreamOut.Dispose()
      GdPicturePDF = Nothing
      pdfGex = Nothing
      pdfStreamOut = Nothing
      OcrTmp = Nothing
    Catch
      ' The OCR session and the loaded document are closed here too.
      imagingTool.PdfOCRStop(OcrTmp)
      GdPicturePDF.CloseDocument()
    End Try

    imagingTool.Dispose()
    imagingTool = Nothing
    ' Set only after docBytesOut is final, so getPdfaFromPdf reads a complete result.
    fin_bgwPDFa = True
  End Sub
  ''' <summary>
  ''' Makes the bar's range match the page count, so the values set by setBgwProgress stay within
  ''' it.
  ''' </summary>
  Public Sub initBgwProgress(nbPages As Integer, ByRef vPg As System.Windows.Forms.ProgressBar)

    vPg.Maximum = nbPages

  End Sub
  ''' <summary>
  ''' The bar shows the pages already done. For page 3 of 10 the value is 2, and the label is mes,
  ''' ChrW(1), then "3 sur 10 en cours..". The last page of 10 shows 9, so the bar never reaches its
  ''' Maximum before it is hidden.
  ''' </summary>
  Public Sub setBgwProgress(indPage As Integer, nbPages As Integer, mes As String, ByRef vLabel As Label, ByRef vPg As System.Windows.Forms.ProgressBar)
    vLabel.Text = mes & ChrW(1S) & CStr(indPage) & " sur " & CStr(nbPages) & " en cours.."
    If Not (IsNothing(vPg)) Then
      vPg.Value = indPage - 1
      vPg.Invalidate()

    End If

  End Sub
  ''' <summary>
  ''' Returns True at the first page for which IsPDFA is true. It gives False when the load fails or
  ''' anything throws. Input of Nothing throws from the MemoryStream constructor, which is outside
  ''' the Try.
  ''' </summary>
  Public Function isPdfA(ByVal pdfBytes As Byte()) As Boolean
    Dim GdPicturePDF As GdPicture.GdPicturePDF = New GdPicturePDF
    Dim pdfGex As MemoryStream
    Dim foundPdfA As Boolean = False
    pdfGex = New MemoryStream(pdfBytes)
    Try
      If GdPicturePDF.LoadFromStream(pdfGex) = 0 Then
        For j As Integer = 1 To GdPicturePDF.GetPageCount()
          GdPicturePDF.SelectPage(j)
          If GdPicturePDF.IsPDFA() Then
            foundPdfA = True
            Exit For
          End If
        Next
      End If

    Catch ex As Exception
    Finally
      GdPicturePDF.CloseDocument()
      pdfGex.Close()
      pdfGex.Dispose()
      pdfGex = Nothing
    End Try

    GdPicturePDF = Nothing
    Return foundPdfA
  End Function
  Public Function reducePdf(scaleFactor As Single, jpegQualColor As Integer, jpegQualGray As Integer, ByVal bPdfIn As Byte(), ByRef bPdfOut As Byte()) As Boolean
    ' All of the work is done by ScanHelpers.RenderPdfToBytes with the same arguments.
    Return ScanHelpers.RenderPdfToBytes(scaleFactor, jpegQualColor, jpegQualGray, bPdfIn, bPdfOut)
  End Function

  ''' <summary>
  ''' Decodes imgBytes into a GdPicture image and releases it at once; nothing is returned or kept.
  ''' </summary>
  Public Sub getImgFile(ind As Integer, imgBytes As Byte())
    imagingTool = New GdPictureImaging
    Dim idImgOrigin As Integer = imagingTool.CreateGdPictureImageFromByteArray(imgBytes)
    imagingTool.ReleaseGdPictureImage(idImgOrigin)
    imagingTool.Dispose()
    imagingTool = Nothing
  End Sub
End Class
End Namespace
