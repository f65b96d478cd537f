' Wraps a GdPicture viewer in a WinForms panel that shows one scanned image, lets the user edit
' it, and manages text and highlighter annotations on it. The constructor registers two values
' with the GdPicture LicenseManager, decodes the byte array into an imaging handle, and keeps a
' second copy for reset. It then displays the image and derives the zoom factor that zoom100p100,
' getZoom and setZoom treat as 100%. Editing methods change originalImgID through
' oGdPictureImaging, and several first limit the work to the rectangle drawn in the viewer via
' setROI. Annotation methods act on the viewer's selected annotation, getImage and
' getFirstThumbnail export TIFF or PNG bytes, and the Disposed handler releases both image
' handles.
Imports GdPicture
Imports ScanUtilities
Namespace Projet2LibScan
''' <summary>
''' A Panel that hosts one GdViewer filling its client size. Every method except the shared helpers
''' needs the constructor to have received a non-Nothing image, because the viewer and imaging
''' objects are only created in that case.
''' </summary>
Public Class ViewImage
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Declared WithEvents so that AnnotClick_handler can handle the viewer's AnnotationSelected
    ''' event.
    ''' </summary>
    Private WithEvents oGdViewer As GdPicture.GdViewer

    ' Définitions des procédures évènementielles propre à ViewImage
    ' Gestion de l'évènement AnnotationClick
    Public Event AnnotClick()
    ' Gestion de l'évènement AnnotationLeave
    Public Event AnnotLeave()
    ' Gestion de l'évènement HighLightClick
    Public Event HighLightClick()
    ' Gestion de l'évènement HighLightLeave
    Public Event HighLightLeave()

    ''' <summary>
    ''' Imaging engine that owns the handles in originalImgID and duplicataImgID. Edits, crops,
    ''' rotations and exports go through it.
    ''' </summary>
    Private oGdPictureImaging As GdPicture.GdPictureImaging

    ''' <summary>
    ''' Handle of the image currently edited and displayed. It is replaced by loadBitmap,
    ''' loadClipBoard, reset and setImageWithAnnotations, and each of these releases the previous
    ''' handle or hands it over.
    ''' </summary>
    Private originalImgID As Integer
    ''' <summary>
    ''' Copy of the image as decoded in the constructor. reset promotes it to the current image and
    ''' takes a fresh copy, so repeated resets keep returning to the same pixels.
    ''' </summary>
    Private duplicataImgID As Integer
    ''' <summary>
    ''' Net count of brightness steps: brightMore adds one and brightLess subtracts one.
    ''' </summary>
    Private compteur As Integer
    Private ScreenDpi As Single
    ''' <summary>
    ''' Viewer zoom value that counts as 100%. It stays 0 when the constructor gets no image.
    ''' </summary>
    Private zoom100p100Value As Single


    ''' <summary>
    ''' ln1 and ln2 go through ScanHelpers.ParseDocumentCode and are registered as keys before any
    ''' image work. width and height size both the panel and, through initGdViewer, the viewer.
    ''' paperSize is used only to compute the 100% zoom factor.
    ''' </summary>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer, ScreenDpi As Single, ByVal paperSize As String, ByVal bImage() As Byte)
        MyBase.New()

        ' The panel size must be set before initGdViewer runs, because initGdViewer copies
        ' Me.Width and Me.Height into the viewer size.
        Me.Width = width
        Me.Height = height

        Me.ScreenDpi = ScreenDpi

        Me.compteur = 0


        ' When bImage is Nothing, nothing else is created: oGdViewer and oGdPictureImaging stay
        ' Nothing, and zoom100p100Value stays 0.
        If Not bImage Is Nothing Then
            oGdViewer = New GdPicture.GdViewer
            oGdPictureImaging = New GdPicture.GdPictureImaging

            ' The keys are registered before the viewer is added and before any imaging call.
            Dim lm As New GdPicture.LicenseManager
            lm.RegisterKEY(ScanHelpers.ParseDocumentCode(ln1))
            lm.RegisterKEY(ScanHelpers.ParseDocumentCode(ln2))


            ' The viewer is added to the panel first and configured after.
            Me.Controls.Add(oGdViewer)
            Me.initGdViewer()

            ' The imaging status flags are set before the image is decoded from bImage.
            oGdPictureImaging.ResetImagingStatus(True)

            oGdPictureImaging.SetLastImagingStatus(True)

            ' The decoded handle becomes the working image, and a copy is kept at once so that
            ' reset can come back to this state.
            Me.originalImgID = oGdPictureImaging.CreateGdPictureImageFromByteArray(bImage)

            Me.duplicataImgID = oGdPictureImaging.CopyGdPictureImage(Me.originalImgID)
            Me.showImage()

            ' The 100% zoom is computed by ScanHelpers.ComputeScaleFactor from the paper size, the
            ' pixel size and horizontal resolution of the original image, and the screen DPI given
            ' to the constructor.
            Me.zoom100p100Value = ScanHelpers.ComputeScaleFactor(paperSize, oGdPictureImaging.GetWidth(Me.originalImgID), oGdPictureImaging.GetHeight(Me.originalImgID), CInt(oGdPictureImaging.GetHorizontalResolution(Me.originalImgID)), Me.ScreenDpi)
        End If


    End Sub


    ''' <summary>
    ''' Runs on the panel's Disposed event. Image handles are released while the imaging object
    ''' still exists, and only when they are positive. After that the imaging object and the viewer
    ''' are disposed and set to Nothing, so a second pass finds nothing to free.
    ''' </summary>
    Private Sub myDispose(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not Me.oGdPictureImaging Is Nothing Then
            If Me.originalImgID > 0 Then
                Me.oGdPictureImaging.ReleaseGdPictureImage(Me.originalImgID)
            End If
            If Me.duplicataImgID > 0 Then
                Me.oGdPictureImaging.ReleaseGdPictureImage(Me.duplicataImgID)
            End If
            Me.oGdPictureImaging.Dispose()
            Me.oGdPictureImaging = Nothing
        End If
        If Not IsNothing(oGdViewer) Then
            oGdViewer.Clear()
            oGdViewer.Dispose()
            oGdViewer = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sets the viewer's display and interaction defaults. Within the With block, later assignments
    ''' win: LockViewer ends False and ForceTemporaryModeForPDF ends True. The starting mouse mode
    ''' is pan, the mouse wheel zooms, and the starting zoom mode is best fit.
    ''' </summary>
    Private Sub initGdViewer()
        With oGdViewer
            .LockViewer = True
            .AllowDrop = True
            .AnimateGIF = False
            .AutoSize = False
            .BackColor = System.Drawing.Color.White
            .BackgroundImage = Nothing
            .BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            .ContinuousViewMode = False
            .Cursor = System.Windows.Forms.Cursors.Default
            .DisplayQuality = GdPicture.DisplayQuality.DisplayQualityBicubicHQ
            .DisplayQualityAuto = True
            .DocumentAlignment = GdPicture.ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
            .DocumentPosition = GdPicture.ViewerDocumentPosition.DocumentPositionMiddleCenter
            .EnabledProgressBar = True
            .EnableMenu = True
            .EnableTextSelection = False
            .ForceScrollBars = False
            .ForceTemporaryModeForPDF = False
            .ForeColor = System.Drawing.Color.Yellow
            .Gamma = 1.0F
            .IgnoreDocumentResolution = False
            .KeepDocumentPosition = False
            .Location = New System.Drawing.Point(0, 0)
            .LockViewer = False
            .MouseButtonForMouseMode = GdPicture.MouseButton.MouseButtonLeft
            .MouseMode = GdPicture.ViewerMouseMode.MouseModePan
            .MouseWheelMode = GdPicture.ViewerMouseWheelMode.MouseWheelModeZoom
            .Name = "oGdViewer"
            .RectBorderColor = System.Drawing.Color.Black
            .RectBorderSize = 1
            .RectIsEditable = True
            .ScrollBars = True
            .ScrollLargeChange = 50
            .ScrollSmallChange = 1
            .SilentMode = False
            ' The viewer takes the panel's current size. After a later resize, setNewSize repeats
            ' this step.
            .Size = New System.Drawing.Size(Me.Width, Me.Height)
            .TabIndex = 6
            .ZoomCenterAtMousePosition = False
            .ZoomStep = 20
            .ZoomMode = GdPicture.ViewerZoomMode.ZoomModeBestFit
            .ForceTemporaryModeForPDF = True
            .LockViewer = False
            .RegionsAreEditable = False

        End With
    End Sub


    ''' <summary>
    ''' Shows originalImgID in the viewer. Edits made through oGdPictureImaging, loadBitmap,
    ''' loadClipBoard, reset and crop only change the handle and do not call this.
    ''' </summary>
    Public Sub showImage()

        If Me.originalImgID <> 0 Then
            With oGdViewer
                .DisplayFromGdPictureImage(Me.originalImgID)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Switches the left mouse button to area selection, so that the user can draw the rectangle
    ''' read by setROI and crop. Returns False if the viewer throws.
    ''' </summary>
    Public Function setModeSelect() As Boolean
        Try
            oGdViewer.MouseMode = ViewerMouseMode.MouseModeAreaSelection


            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Shows or hides the viewer's scroll bars. Returns False if the viewer throws.
    ''' </summary>
    Public Function setScrolls(ByVal visibleScroll As Boolean) As Boolean

        Try
            oGdViewer.ScrollBars = visibleScroll


            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the mouse to pan mode, the mode set in initGdViewer.
    ''' </summary>
    Public Function resetModeSelect() As Boolean
        Try
            oGdViewer.MouseMode = ViewerMouseMode.MouseModePan

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function
    Public Sub resetShowDoc()
        oGdViewer.ResetDocumentPosition()
    End Sub

    ''' <summary>
    ''' Zooms in one viewer zoom step, which initGdViewer sets to 20.
    ''' </summary>
    Public Sub zoomIn(ByVal oButton As System.Windows.Forms.Button)

        oGdViewer.ZoomIn()

    End Sub

    Public Sub zoomOUT()
        oGdViewer.ZoomOut()
    End Sub
    ''' <summary>
    ''' Sets the viewer zoom to the factor computed in the constructor, so that the page is shown at
    ''' the size that factor defines.
    ''' </summary>
    Public Sub zoom100p100()
        oGdViewer.Zoom = Me.zoom100p100Value
    End Sub

    ''' <summary>
    ''' Setting the mode alone is followed by DisplayPage on the current page so that the best-fit
    ''' zoom takes effect.
    ''' </summary>
    Public Sub zoomBestFit()
        oGdViewer.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeBestFit
        oGdViewer.DisplayPage(oGdViewer.CurrentPage)
    End Sub

    ''' <summary>
    ''' Returns the zoom relative to the 100% factor. Example: with zoom100p100Value 0.5 and a
    ''' viewer zoom of 1.0, this returns 2.0. When zoom100p100Value is 0, the division has no finite
    ''' result.
    ''' </summary>
    Public Function getZoom() As Double
        Return oGdViewer.Zoom / Me.zoom100p100Value
    End Function
    ''' <summary>
    ''' Inverse of getZoom. Example: setZoom(1.5) with zoom100p100Value 0.5 sets the viewer zoom to
    ''' 0.75.
    ''' </summary>
    Public Sub setZoom(ByVal zoom As Double)
        oGdViewer.Zoom = zoom * Me.zoom100p100Value
    End Sub

    ''' <summary>
    ''' Prints the viewer's document with the progress display turned off and an empty document
    ''' name. Any exception gives False.
    ''' </summary>
    Function printWithoutSetup() As Boolean

        Try
            oGdViewer.PrintSetShowPrintingProgress(False)
            oGdViewer.PrintSetDocumentName("")
            oGdViewer.Print()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the viewer's print dialog and returns its result. An exception gives False.
    ''' </summary>
    Function printWithSetup() As Boolean

        Try
            oGdViewer.PrintSetDocumentName("")
            Return oGdViewer.PrintDialog(Me)
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The image it replaces is released. The new image is not displayed until showImage is
    ''' called.
    ''' </summary>
    Public Function loadBitmap(ByVal bmImage As Bitmap) As Boolean
        ' The handle is released before being overwritten, so the old image is not left allocated.
        oGdPictureImaging.ReleaseGdPictureImage(Me.originalImgID)
        Me.originalImgID = oGdPictureImaging.CreateGdPictureImageFromBitmap(bmImage)
        Return True
    End Function
    Public Function loadClipBoard() As Boolean
        ' Same release-then-replace pattern as loadBitmap, with the image taken from the
        ' clipboard.
        oGdPictureImaging.ReleaseGdPictureImage(Me.originalImgID)
        Me.originalImgID = oGdPictureImaging.CreateGdPictureImageFromClipboard()
        Return True
    End Function
    ''' <summary>
    ''' Sets both resolutions of the current image from its pixel width and the paper width.
    ''' Example: 2480 pixels on a paper 8.27 wide gives 299.88, which is stored as 300 when
    ''' converted to Integer. Always returns True.
    ''' </summary>
    Public Function setSize(ByVal paperFormat As String) As Boolean
        Dim widthMM As Double
        Dim heightMM As Double

        ' Get the size
        ScanHelpers.GetPaperDimensions(paperFormat, widthMM, heightMM)

        Dim widthPx As Integer

        widthPx = oGdPictureImaging.GetWidth(Me.originalImgID)


        ' The current resolution is read first so that it can be written back unchanged when the
        ' paper name is not matched.
        Dim Dpi As Integer = oGdPictureImaging.GetHorizontalResolution(Me.originalImgID)
        ' GetPaperDimensions fills widthMM and heightMM by reference, in inches, and only the width
        ' is used. A paper name that matches none leaves widthMM at 0, and the resolution stays.
        If widthMM > 0 Then Dpi = widthPx / widthMM

        oGdPictureImaging.SetHorizontalResolution(Me.originalImgID, Dpi)
        oGdPictureImaging.SetVerticalResolution(Me.originalImgID, Dpi)

        Return True

    End Function
    ''' <summary>
    ''' Resizes the viewer to the panel's current size. The zoom mode and zoom value are read before
    ''' the resize and written back after it, so a custom zoom keeps its value. Other modes
    ''' recompute their own zoom.
    ''' </summary>
    Public Sub setNewSize()    'Pour corriger un bug interne de GD
        Dim currentZoomMode As GdPicture.ViewerZoomMode
        Dim currentZoom As Double
        currentZoomMode = Me.oGdViewer.ZoomMode
        currentZoom = Me.oGdViewer.Zoom
        Me.oGdViewer.Size = New System.Drawing.Size(Me.Width, Me.Height)
        Me.oGdViewer.ZoomMode = currentZoomMode
        If currentZoomMode = GdPicture.ViewerZoomMode.ZoomModeCustom Then
            Me.oGdViewer.Zoom = currentZoom
        End If
    End Sub
    ''' <summary>
    ''' Releases the edited image, makes the saved copy current, and then copies it again, so the
    ''' saved copy never shares a handle with the working image. The result is not redisplayed.
    ''' Always returns True.
    ''' </summary>
    Public Function reset() As Boolean
        With oGdPictureImaging
            oGdPictureImaging.ReleaseGdPictureImage(Me.originalImgID)
            Me.originalImgID = Me.duplicataImgID
            Me.duplicataImgID = oGdPictureImaging.CopyGdPictureImage(Me.originalImgID)
        End With

        Return True

    End Function
    'pour Tourner à Droite
    Public Sub rotateImg()
        Me.setROI()
        oGdPictureImaging.RotateFlip(Me.originalImgID, System.Drawing.RotateFlipType.Rotate90FlipNone)
        oGdViewer.DisplayFromGdPictureImage(Me.originalImgID)
        oGdViewer.RotateAnnotations(90)
        oGdViewer.Redraw()

    End Sub

    ' Pour tourner de 90, 180 et 270 degrées
    Public Sub rotateImg(ByVal angle As Integer)
        Me.setROI()
        If angle = 90 Then
            oGdPictureImaging.RotateFlip(Me.originalImgID, System.Drawing.RotateFlipType.Rotate90FlipNone)
        ElseIf angle = 180 Then
            oGdPictureImaging.RotateFlip(Me.originalImgID, System.Drawing.RotateFlipType.Rotate180FlipNone)
        ElseIf angle = 270 Then
            oGdPictureImaging.RotateFlip(Me.originalImgID, System.Drawing.RotateFlipType.Rotate270FlipNone)
        End If
        oGdViewer.DisplayFromGdPictureImage(Me.originalImgID)
        oGdViewer.RotateAnnotations(angle)
        oGdViewer.Redraw()
    End Sub

    ''' <summary>
    ''' Converts the image, or the drawn rectangle, to 1 bit per pixel. Returns False if the imaging
    ''' call throws.
    ''' </summary>
    Public Function setBlackWhite1() As Boolean

        Try
            Me.setROI()
            oGdPictureImaging.ConvertTo1BPP(Me.originalImgID)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Converts the image to grayscale. setROI is not called here, so the region left by the
    ''' previous setROI call stays in force.
    ''' </summary>
    Public Function setBlackWhite2() As Boolean
        Try

            oGdPictureImaging.ConvertToGrayScale(Me.originalImgID)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Raises brightness by 10 within the current region and counts the step in compteur. If
    ''' SetBrightness throws, the counter is left unchanged.
    ''' </summary>
    Public Function brightMore() As Boolean
        Try
            Me.setROI()
            oGdPictureImaging.SetBrightness(Me.originalImgID, 10)
            Me.compteur += 1
            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Lowers brightness by 10 and takes one step off compteur.
    ''' </summary>
    Public Function brightLess() As Boolean
        Try
            Me.setROI()
            oGdPictureImaging.SetBrightness(Me.originalImgID, -10)

            Me.compteur -= 1
            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Raises contrast by 10 within the current region. Returns False on an exception.
    ''' </summary>
    Public Function contrastMore() As Boolean
        Try
            Me.setROI()
            oGdPictureImaging.SetContrast(Me.originalImgID, 10)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Lowers contrast by 10 within the current region.
    ''' </summary>
    Public Function contrastLess() As Boolean
        Try
            Me.setROI()
            oGdPictureImaging.SetContrast(Me.originalImgID, -10)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Exports what the viewer holds as a TIFF in memory and returns its bytes through bImg.
    ''' annotationsRefresh runs first. Returns False, leaving bImg untouched, when originalImgID is
    ''' 0 or negative.
    ''' </summary>
    Public Function getImage(ByRef bImg() As Byte) As Boolean

        Me.annotationsRefresh()

        If Me.originalImgID > 0 Then
            Dim ms As New System.IO.MemoryStream()

            Me.oGdViewer.SaveAsTIFF(ms, TiffCompression.TiffCompressionAUTO)

            ' The ReDim sizes bImg to the stream length, but ReadBytes then replaces the array
            ' with its own result.
            ReDim bImg(ms.Length - 1)

            Dim reader As New System.IO.BinaryReader(ms)

            ' SaveAsTIFF leaves the stream position at the end, so it is set back to 0 before
            ' reading, or ReadBytes would return nothing.
            reader.BaseStream.Seek(0, IO.SeekOrigin.Begin)

            bImg = reader.ReadBytes(ms.Length)

            reader.Close()
            reader = Nothing

            ms.Close()
            ms.Dispose()
            ms = Nothing

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Makes a PNG thumbnail of page 1 and returns its bytes through bThumbnail. A page wider or
    ''' taller than 120 asks for 120 by 120; a smaller page keeps its own size. Example: an 800x600
    ''' page asks for 120x120, while a 100x80 page asks for 100x80.
    ''' </summary>
    Public Function getFirstThumbnail(ByRef bThumbnail() As Byte) As Boolean

        Dim nbBytes As Integer
        Dim done As Boolean = False
        Dim imageID As Integer

        If Me.oGdViewer.PageWidth > 120 Or Me.oGdViewer.PageHeight > 120 Then
            imageID = Me.oGdViewer.GetPageThumbnail(120, 120, 1, System.Drawing.Color.White)

        Else
            imageID = Me.oGdViewer.GetPageThumbnail(Me.oGdViewer.PageWidth, Me.oGdViewer.PageHeight, 1, System.Drawing.Color.White)
        End If

        ' A 0 thumbnail handle means none was made. False is returned and bThumbnail is not
        ' touched.
        If imageID <> 0 Then
            Me.oGdPictureImaging.SaveAsByteArray(imageID, bThumbnail, nbBytes, GdPicture.DocumentFormat.DocumentFormatPNG, 0)
            ' The thumbnail handle is released through the viewer once its bytes have been saved.
            Me.oGdViewer.ReleaseGdPictureImage(imageID)
            done = True
        End If
        Return done

    End Function

    ''' <summary>
    ''' Grows the image with a white margin until every annotation box lies inside it, then moves
    ''' the annotations to match. Example: a 800x600 image with bounds xMin -30, xMax 900 and yMax
    ''' 500 gives xdst -30, xsrc 30, w 900 and h 600. The new bitmap is then 930x600, and the old
    ''' pixels are drawn at (30,0). Always returns True, including when there are no annotations or
    ''' nothing to grow.
    ''' </summary>
    Public Function setImageWithAnnotations() As Boolean

        Dim oMemoryStream As System.IO.MemoryStream
        Dim oldBitmap As Bitmap
        Dim newBitmap As Bitmap

        Dim imgWidth As Integer
        Dim w As Integer
        Dim xMin As Integer
        Dim xMax As Integer
        Dim h As Integer
        Dim imgHeight As Integer
        Dim yMin As Integer
        Dim yMax As Integer


        If Me.getAnnotationsBounds(xMin, yMin, xMax, yMax) Then

            With Me.oGdPictureImaging

                ' The resolutions are read first because the bitmap path drops them. They are
                ' written back onto the new handle, and the annotation shift also needs them.
                Dim xresol As Integer = .GetHorizontalResolution(Me.originalImgID)
                Dim yresol As Integer = .GetVerticalResolution(Me.originalImgID)


                imgWidth = .GetWidth(Me.originalImgID)

                imgHeight = .GetHeight(Me.originalImgID)

                w = imgWidth
                h = imgHeight

                Dim correct As Boolean = False

                Dim xsrc As Integer = 0
                Dim ysrc As Integer = 0
                Dim xdst As Integer = 0
                Dim ydst As Integer = 0

                ' A negative minimum means annotations stick out to the left or top. xdst keeps
                ' that negative amount, which widens the bitmap through w - xdst, and xsrc is how
                ' far the old pixels move right.
                If xMin < 0 Then
                    xdst = xMin
                    xsrc = 0 - xMin
                    correct = True
                End If

                If yMin < 0 Then
                    ydst = yMin
                    ysrc = 0 - yMin
                    correct = True
                End If

                ' Overflow on the right or bottom only enlarges w or h. The old pixels do not move
                ' in that case.
                If xMax > imgWidth Then
                    w = xMax
                    correct = True
                End If

                If yMax > imgHeight Then
                    h = yMax
                    correct = True
                End If


                If correct Then

                    oldBitmap = New Bitmap(.GetBitmapFromGdPictureImage(Me.originalImgID))
                    ' The new size is the far edge minus the negative near overhang. When there is
                    ' no left or top overhang, xdst and ydst are 0.
                    newBitmap = New Bitmap(w - xdst, h - ydst)

                    Dim g As Graphics = Graphics.FromImage(newBitmap)


                    Dim xrectsrc As New Rectangle(0, 0, imgWidth, imgHeight)
                    Dim yrectdst As New Rectangle(xsrc, ysrc, imgWidth, imgHeight)

                    ' The whole new bitmap is painted white first, so the added margins are white
                    ' and not transparent.
                    g.FillRectangle(Brushes.White, 0, 0, w - xdst, h - ydst)

                    g.DrawImage(oldBitmap, yrectdst, xrectsrc, GraphicsUnit.Pixel)
                    g.Dispose()
                    oldBitmap.Dispose()

                    ' The former image is released once the new one is displayed.
                    Dim formerImgID As Integer = Me.originalImgID
                    Me.originalImgID = .CreateGdPictureImageFromBitmap(newBitmap)
                    newBitmap.Dispose()

                    .SetHorizontalResolution(Me.originalImgID, xresol)
                    .SetVerticalResolution(Me.originalImgID, yresol)

                    oMemoryStream = New IO.MemoryStream()
                    ' The annotations are saved to XMP before the new image is displayed and
                    ' loaded back after it, so they carry over to the new image.
                    Me.oGdViewer.SaveAnnotationsToXMP(oMemoryStream)

                    Me.oGdViewer.DisplayFromGdPictureImage(Me.originalImgID)
                    .ReleaseGdPictureImage(formerImgID)

                    oMemoryStream.Position = 0

                    Me.oGdViewer.LoadAnnotationsFromXMP(oMemoryStream)
                    ' The old pixels moved by xsrc, ysrc; the annotations, in inches, move with them.
                    For i As Integer = 0 To Me.oGdViewer.GetAnnotationCount() - 1
                        Me.oGdViewer.GetAnnotationFromIdx(i).Left += xsrc / xresol
                        Me.oGdViewer.GetAnnotationFromIdx(i).Top += ysrc / yresol
                    Next

                    oMemoryStream.Close()
                    oMemoryStream = Nothing

                End If


            End With

        End If

        Return True
    End Function

    ''' <summary>
    ''' Crops the image to the rectangle drawn in the viewer, using the same left, top, width and
    ''' height values that setROI reads. The result is not redisplayed. Returns False when no
    ''' rectangle is drawn.
    ''' </summary>
    Public Function crop() As Boolean
        Dim oleft As Integer
        Dim otop As Integer
        Dim owidth As Integer
        Dim oheight As Integer

        'left, top, width, height

        If Me.oGdViewer.IsRect() Then

            Me.oGdViewer.GetRectValues(oleft, otop, owidth, oheight)
            Me.oGdPictureImaging.Crop(Me.originalImgID, oleft, otop, owidth, oheight)

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Straightens the image, or the drawn rectangle. Returns False on an exception.
    ''' </summary>
    Public Function deskew() As Boolean
        Try
            Me.setROI()
            oGdPictureImaging.Deskew(Me.originalImgID)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Handles AnnotationSelected, but decides from GetSelectedAnnotation and not from its
    ''' argument. A selected rectangle highlighter raises HighLightClick, any other selected
    ''' annotation raises AnnotClick, and a negative index raises AnnotLeave.
    ''' </summary>
    Private Sub AnnotClick_handler(ByVal SelAnnotation As Integer) Handles oGdViewer.AnnotationSelected
        Dim selIdx As Integer

        With Me.oGdViewer
            selIdx = .GetSelectedAnnotation
            If (selIdx >= 0) Then
                'une annotation est survolée
                If .GetAnnotationFromIdx(selIdx).GetAnnotationType = GdPicture.Annotation.GdPictureAnnotationType.AnnotationTypeRectangleHighlighter Then
                    RaiseEvent HighLightClick() ' propagation de l'évènement vers le parent
                Else
                    RaiseEvent AnnotClick() ' propagation de l'évènement vers le parent
                End If
            Else
                'Aucune annotation n'est survolée (quand on quitte une annotation)
                RaiseEvent AnnotLeave()
            End If
        End With
    End Sub

    Public Function getAnnotationCount() As Integer
        Return oGdViewer.GetAnnotationCount

    End Function

    ''' <summary>
    ''' Adds a rectangle highlighter with the given fill color. Returns False if the viewer throws.
    ''' </summary>
    Public Function newHighlightAnnot(ByVal oBackColor As System.Drawing.Color) As Boolean
        Try
            oGdViewer.AddRectangleAnnotationHighlighter(oBackColor)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function
    ''' <summary>
    ''' opac becomes the alpha of the fill and must be 0 to 255. A value outside that range makes
    ''' FromArgb throw, which gives False. The border thickness is then applied to the last index,
    ''' taken to be the annotation just added.
    ''' </summary>
    Public Function newAnnotation(ByVal AnnotText As String, ByVal oFont As System.Drawing.Font, ByVal oForeColor As System.Drawing.Color, ByVal oBackColor As System.Drawing.Color, ByVal opac As Integer, ByVal oBorderColor As System.Drawing.Color, ByVal oBorderEpais As Integer) As Boolean
        Try
            Dim col As Color = System.Drawing.Color.FromArgb(opac, oBackColor.R, oBackColor.G, oBackColor.B)
            Me.oGdViewer.AddTextAnnotationInteractive(AnnotText, oForeColor, oFont.Name, oFont.Style, oFont.Size, True, oBorderColor, col, 1.0F, 0.0F)

            Me.setAnnotationBordEpais(oGdViewer.GetAnnotationCount - 1, oBorderEpais)

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Draws the annotations into the page through the viewer, with True passed to
    ''' BurnAnnotationsToPage.
    ''' </summary>
    Public Sub writeAnnotation()
        oGdViewer.BurnAnnotationsToPage(True)
    End Sub

    ''' <summary>
    ''' Deletes the selected annotation. With no selection, the index is negative and nothing
    ''' happens.
    ''' </summary>
    Public Sub eraseAnnotation()
        Dim annotId As Integer = Me.oGdViewer.GetSelectedAnnotation
        If annotId >= 0 Then
            Me.oGdViewer.DeleteAnnotation(annotId)
        End If
    End Sub
    ''' <summary>
    ''' Goes through every annotation and changes a color to a temporary value, then sets it
    ''' straight back. Highlighters have their fill changed; every other annotation is treated as
    ''' text and has its fore color changed. Each annotation ends with the color it started with.
    ''' getImage calls this before exporting.
    ''' </summary>
    Public Sub annotationsRefresh()
        Dim i As Integer
        Dim annot As GdPicture.Annotation
        Dim oText As GdPicture.AnnotationText
        Dim oColor As System.Drawing.Color
        Dim oHighlight As GdPicture.AnnotationRectangleHighlighter


        For i = 0 To Me.oGdViewer.GetAnnotationCount - 1
            annot = oGdViewer.GetAnnotationFromIdx(i)
            If annot.GetAnnotationType = GdPicture.Annotation.GdPictureAnnotationType.AnnotationTypeRectangleHighlighter Then
                oHighlight = oGdViewer.GetAnnotationFromIdx(i)
                oColor = oHighlight.FillColor
                If (oColor.Equals(System.Drawing.Color.Yellow)) Then
                    oHighlight.FillColor = System.Drawing.Color.Blue
                Else
                    oHighlight.FillColor = System.Drawing.Color.Yellow
                End If
                oHighlight.FillColor = oColor

            Else
                oText = Me.oGdViewer.GetAnnotationFromIdx(i)
                oColor = oText.ForeColor
                If oColor = System.Drawing.Color.Black Then
                    oText.ForeColor = System.Drawing.Color.White
                Else
                    oText.ForeColor = System.Drawing.Color.Black
                End If
                oText.ForeColor = oColor
            End If

        Next

    End Sub
    ''' <summary>
    ''' Returns the selected annotation's box in display pixels. This is the image-pixel box of
    ''' getAnnotationsBounds times the viewer zoom. Example: Left 2, Width 1, resolution 96 and zoom
    ''' 2 give oLeft 288 and oWidth 192. Returns False with no selection.
    ''' </summary>
    Public Function getAnnotationPos(ByRef oLeft As Integer, ByRef oTop As Integer, ByRef oWidth As Integer, ByRef oHeight As Integer) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            ' Centre to corner as in getAnnotationsBounds, then times the zoom.
            oLeft = (oText.Left - oText.Width / 2) * Me.oGdViewer.HorizontalResolution * Me.oGdViewer.Zoom
            oTop = (oText.Top - oText.Height / 2) * Me.oGdViewer.VerticalResolution * Me.oGdViewer.Zoom
            oWidth = oText.Width * Me.oGdViewer.HorizontalResolution * Me.oGdViewer.Zoom
            oHeight = oText.Height * Me.oGdViewer.VerticalResolution * Me.oGdViewer.Zoom
            Return True
        Else
            Return False
        End If

    End Function

    Public Function getAnnotationForeColor(ByRef oColor As System.Drawing.Color) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            oColor = oText.ForeColor

            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Precondition: a text annotation must be selected. The index is not checked, and the result
    ''' is cast to AnnotationText.
    ''' </summary>
    Public Sub setAnnotationForeColor(ByVal oColor As System.Drawing.Color)

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        oText = Me.oGdViewer.GetAnnotationFromIdx(i)

        oText.ForeColor = oColor

    End Sub

    ''' <summary>
    ''' Returns the fill color as opaque RGB: the alpha is dropped here and read separately by
    ''' getAnnotationBackOpac.
    ''' </summary>
    Public Function getAnnotationBackColor(ByRef oColor As System.Drawing.Color) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText
        Dim ocolor1 As Byte

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            ocolor1 = oText.FillColor.R
            oColor = Drawing.Color.FromArgb(ocolor1, oText.FillColor.G, oText.FillColor.B)

            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Same as getAnnotationBackColor, but for a selected highlighter. The returned color is
    ''' opaque.
    ''' </summary>
    Public Function getHighlightBackColor(ByRef oColor As System.Drawing.Color) As Boolean

        Dim i As Integer
        Dim oHighlight As GdPicture.AnnotationRectangleHighlighter
        Dim ocolor1 As Byte

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oHighlight = Me.oGdViewer.GetAnnotationFromIdx(i)
            ocolor1 = oHighlight.FillColor.R
            oColor = Drawing.Color.FromArgb(ocolor1, oHighlight.FillColor.G, oHighlight.FillColor.B)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the alpha of the selected annotation's fill, from 0 to 255.
    ''' </summary>
    Public Function getAnnotationBackOpac(ByRef opac As Integer) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            opac = oText.FillColor.A
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Writes opac as the alpha together with the RGB of oColor, which is the reverse of the
    ''' getAnnotationBackColor and getAnnotationBackOpac pair. Needs a selected text annotation.
    ''' </summary>
    Public Sub setAnnotationBackColor(ByVal opac As Integer, ByVal oColor As System.Drawing.Color)

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        oText = Me.oGdViewer.GetAnnotationFromIdx(i)

        oText.FillColor = System.Drawing.Color.FromArgb(opac, oColor.R, oColor.G, oColor.B)

    End Sub

    ''' <summary>
    ''' The fill is rebuilt from RGB only, so the highlighter becomes fully opaque whatever alpha
    ''' oColor had.
    ''' </summary>
    Public Sub setHighlightBackColor(ByVal oColor As System.Drawing.Color)

        Dim i As Integer
        Dim oHighlight As GdPicture.AnnotationRectangleHighlighter

        i = Me.oGdViewer.GetSelectedAnnotation

        oHighlight = Me.oGdViewer.GetAnnotationFromIdx(i)

        oHighlight.FillColor = System.Drawing.Color.FromArgb(oColor.R, oColor.G, oColor.B)

    End Sub

    Public Function getAnnotationFont(ByRef fontName As String, ByRef fontSize As Single, ByRef fontStyle As System.Drawing.FontStyle) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            fontName = oText.FontName
            fontSize = oText.FontSize
            fontStyle = oText.FontStyle
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Sets the border color of the selected text annotation. Precondition: one must be selected.
    ''' </summary>
    Public Sub setAnnotationBordColor(ByVal oColor As System.Drawing.Color)

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        oText = Me.oGdViewer.GetAnnotationFromIdx(i)

        oText.StrokeColor = oColor

    End Sub

    Public Function getAnnotationBordColor(ByRef oColor As System.Drawing.Color) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            oColor = oText.StrokeColor
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Applies the thickness to the selected annotation. The private overload does nothing when
    ''' there is no selection.
    ''' </summary>
    Public Sub setAnnotationBordEpais(ByVal epais As Integer)

        Dim i As Integer

        i = Me.oGdViewer.GetSelectedAnnotation

        Me.setAnnotationBordEpais(i, epais)

    End Sub
    ''' <summary>
    ''' epais is in hundredths of the annotation unit: 5 gives a BorderWidth of 0.05. A value of 0
    ''' or less turns the border off, but the width is still written.
    ''' </summary>
    Private Sub setAnnotationBordEpais(ByVal index As Integer, ByVal epais As Integer)
        If index >= 0 Then
            Dim oText As GdPicture.AnnotationText

            Dim nEpais As Single

            oText = Me.oGdViewer.GetAnnotationFromIdx(index)
            If epais > 0 Then
                oText.HasBorder = True
            Else
                oText.HasBorder = False
            End If
            nEpais = epais * 0.01
            oText.BorderWidth = nEpais
        End If
    End Sub
    ''' <summary>
    ''' Reverses the scale used by setAnnotationBordEpais: a BorderWidth of 0.05 divided by 0.01
    ''' gives about 5, rounded on conversion to Integer.
    ''' </summary>
    Public Function getAnnotationBordEpais(ByRef epais As Integer) As Boolean

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        Dim nEpais As Single

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oText = Me.oGdViewer.GetAnnotationFromIdx(i)
            nEpais = oText.BorderWidth / 0.01
            epais = nEpais
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Sets font name, size and style on the selected text annotation. Precondition: one must be
    ''' selected.
    ''' </summary>
    Public Sub setAnnotationFont(ByVal fontName As String, ByVal fontSize As Single, ByVal fontStyle As System.Drawing.FontStyle)

        Dim i As Integer
        Dim oText As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        oText = Me.oGdViewer.GetAnnotationFromIdx(i)

        oText.FontName = fontName
        oText.FontSize = fontSize
        oText.FontStyle = fontStyle

    End Sub

    ''' <summary>
    ''' With no selection, oText is set to an empty string and False is returned.
    ''' </summary>
    Public Function getAnnotationText(ByRef oText As String) As Boolean

        Dim i As Integer
        Dim oTexte As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        If i >= 0 Then
            oTexte = Me.oGdViewer.GetAnnotationFromIdx(i)
            oText = oTexte.Text
            Return True
        Else
            oText = ""
            Return False
        End If

    End Function
    ''' <summary>
    ''' Replaces the text of the selected annotation. Precondition: one must be selected.
    ''' </summary>
    Public Sub setAnnotationText(ByVal oText As String)

        Dim i As Integer
        Dim oTexte As GdPicture.AnnotationText

        i = Me.oGdViewer.GetSelectedAnnotation

        oTexte = Me.oGdViewer.GetAnnotationFromIdx(i)

        oTexte.Text = oText

    End Sub
    ''' <summary>
    ''' Returns the selected annotation index, or a negative value when none is selected.
    ''' </summary>
    Public Function getAnnotationSelId() As Integer

        Return Me.oGdViewer.GetSelectedAnnotation

    End Function
    ''' <summary>
    ''' Left and Top are treated as the centre of the annotation: subtracting half the size gives
    ''' the top-left corner. Multiplying by the resolution gives pixels of the image, whatever the
    ''' zoom. Example: Left=2, Width=1, resolution 96 gives x=(2-0.5)*96=144 and w=96.
    ''' </summary>
    Public Function getAnnotationsBounds(ByRef xMin As Integer, ByRef yMin As Integer, ByRef xMAx As Integer, ByRef yMAx As Integer) As Boolean
        ' The bounds are the union of every annotation box, worked out in image pixels. They may
        ' be negative or go past the image size, which is what setImageWithAnnotations checks for.
        ' With no annotations, False is returned and the ByRef values are left as they were.
        Dim noAnnot As Integer

        noAnnot = Me.oGdViewer.GetAnnotationCount()

        If noAnnot > 0 Then
            Dim w As Integer
            Dim i As Integer
            Dim h As Integer
            Dim annot As GdPicture.Annotation
            Dim x As Integer
            Dim y As Integer
            For i = 0 To noAnnot - 1
                annot = Me.oGdViewer.GetAnnotationFromIdx(i)
                ' Each value is converted to Integer here, so every box edge is rounded before the
                ' union is taken.
                x = (annot.Left - annot.Width / 2) * Me.oGdViewer.HorizontalResolution
                y = (annot.Top - annot.Height / 2) * Me.oGdViewer.VerticalResolution
                w = annot.Width * Me.oGdViewer.HorizontalResolution
                h = annot.Height * Me.oGdViewer.VerticalResolution
                ' The first annotation seeds all four bounds, and later ones only widen them.
                If i = 0 Then
                    xMin = x
                    yMin = y
                    xMAx = x + w
                    yMAx = y + h
                Else
                    If x < xMin Then
                        xMin = x
                    End If
                    If y < yMin Then
                        yMin = y
                    End If
                    If x + w > xMAx Then
                        xMAx = x + w
                    End If
                    If y + h > yMAx Then
                        yMAx = y + h
                    End If
                End If

            Next
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' When a rectangle is drawn in the viewer, the imaging region of interest is set to it, so the
    ''' next edit touches only that area. Otherwise the region is cleared, so the edit covers the
    ''' whole image.
    ''' </summary>
    Private Sub setROI()
        Dim oleft As Integer
        Dim otop As Integer
        Dim owidth As Integer
        Dim oheight As Integer


        If Me.oGdViewer.IsRect() Then

            Me.oGdViewer.GetRectValues(oleft, otop, owidth, oheight)
            oGdPictureImaging.SetROI(oleft, otop, owidth, oheight)

        Else
            oGdPictureImaging.ResetROI()
        End If

    End Sub

#Region "helpers"
    ''' <summary>
    ''' Applies value as a contrast change to imageId through the given imaging object.
    ''' </summary>
    Friend Shared Sub AdjustTone(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.SetContrast(imageId, value)
    End Sub

    ''' <summary>
    ''' Returns the control's window handle. Reading Handle creates the handle if the control has
    ''' none yet.
    ''' </summary>
    Friend Shared Function GetControlHandle(ByVal target As Control, ByVal key1 As Integer, ByVal key2 As Integer) As IntPtr
        Return target.Handle
    End Function

    ''' <summary>
    ''' Opens the PDF at path, read-only when openReadOnly is True, and returns the library's
    ''' status.
    ''' </summary>
    Friend Shared Function LoadPdfFromFile(ByVal pdf As GdPicturePDF, ByVal path As String, ByVal openReadOnly As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return pdf.LoadFromFile(path, openReadOnly)
    End Function

    ''' <summary>
    ''' Reads up to count bytes. BinaryReader.ReadBytes returns fewer when the stream ends first.
    ''' </summary>
    Friend Shared Function ReadBytesFrom(ByVal reader As IO.BinaryReader, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Byte()
        Return reader.ReadBytes(count)
    End Function

    ''' <summary>
    ''' Rotates or flips the viewer's display by the given RotateFlipType.
    ''' </summary>
    Friend Shared Sub RotateViewer(ByVal viewer As GdViewer, ByVal rotation As RotateFlipType, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.Rotate(rotation)
    End Sub

    Friend Shared Sub SetControlProperty(ByVal target As Control, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        ' 116 sets the width, 117 the height.
        Select Case key2 Xor key1
            Case 116
                target.Width = value
            Case 117
                target.Height = value
        End Select
    End Sub

    ''' <summary>
    ''' Passes the paper size to the imaging object's TWAIN setting and returns its Boolean result.
    ''' </summary>
    Friend Shared Function SetTwainPaperSize(ByVal imaging As GdPictureImaging, ByVal paperSize As TwainPaperSize, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return imaging.TwainSetPaperSize(paperSize)
    End Function
#End Region
End Class
End Namespace
