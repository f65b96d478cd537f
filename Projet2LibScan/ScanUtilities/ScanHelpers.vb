' Groups GdPicture-based helpers for a scanning and viewing front end: TWAIN setup, viewer
' configuration, rewriting the images inside a PDF, and paper-size-driven resolution math.
' ComputeResolution and ComputeScaleFactor both get their paper bounds from GetPaperDimensions,
' and RenderPdfToBytes places each re-added image through DrawPdfImage. Most small Friend members
' take two integer keys and go ahead only when key2 Xor key1 equals a constant fixed in that
' method. The multi-action members use that XOR as a selector instead. The module constructor
' registers a resource resolver before any member here can run.
Imports System.Drawing
Imports System.IO
Imports System.Data
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CompilerServices
Imports LibRsd
Imports GdPicture


Namespace ScanUtilities
Module ScanHelpers

    ''' <summary>
    ''' Only mode 1 changes anything; for that mode the source ends with a 1-bit black-and-white
    ''' pixel type, set after the feeder and imaging calls. Every other mode value returns without
    ''' touching the scanner.
    ''' </summary>
    Public Sub ConfigureTwainScan(ByVal mode As Integer, ByVal imaging As GdPictureImaging)
        If mode = 1 Then
            My.MyApplication.ConfigureFeeder(imaging, True, 501, 389)
            My.MyApplication.ConfigureFeeder(imaging, True, 89, 40)
            Projet2LibScan.ThundernailDoc.SelectImagingSetting(imaging, 200, 593, 559)
            imaging.TwainSetPixelType(TwainPixelType.TWPT_BW)
            imaging.TwainSetBitDepth(1)
        End If
    End Sub

    ''' <summary>
    ''' Returns a value read from a fresh CRsd only when the code both matches one of two patterns
    ''' and carries fixed digits at fixed positions. Otherwise it returns the decoded default
    ''' assigned first.
    ''' </summary>
    Friend Function ParseDocumentCode(ByVal code As String) As String

        ' This default is what callers get for any code that fails the pattern or digit checks.
        Dim result As String = Projet2LibScan.ThundernailDoc.DecodeString(1786119607)
        If Projet2LibScan.ThundernailDoc.FindText(code, Projet2LibScan.ThundernailDoc.DecodeString(1786119615), CompareMethod.Binary, 717, 681) = 1 Then
            Dim crsd314 As CRsd = New CRsd
            ' The four checks require the characters "1", "8", "7" and "8" at the given positions.
            ' Because they are joined with And rather than AndAlso, all four lookups run even
            ' after one fails.
            If (ImagingHelper.GetCharCode(Projet2LibScan.ScanViewDoc.GetCharAt(code, 6, 259, 268), 432, 390) = &H31) And _
                (ImagingHelper.GetCharCode(Projet2LibScan.ScanViewDoc.GetCharAt(code, 10, 360, 359), 565, 515) = &H38) And _
                (ImagingHelper.GetCharCode(Projet2LibScan.ScanViewDoc.GetCharAt(code, 19, 146, 157), 595, 613) = &H37) And _
                (ImagingHelper.GetCharCode(Projet2LibScan.ScanViewDoc.GetCharAt(code, 21, 392, 391), 619, 605) = &H38) Then
                result = Projet2LibScan.ThundernailDoc.ReadRsdValue(crsd314, 1012, 915)

            End If
            ' The instance is created before the digit test, so it exists whether or not its value
            ' is read.
            crsd314 = Nothing
        ElseIf Projet2LibScan.ThundernailDoc.FindText(code, Projet2LibScan.ThundernailDoc.DecodeString(1786119614), CompareMethod.Binary, 945, 981) = 1 Then
            Dim crsd31A As CRsd = New CRsd
            ' GetChar is 1-based and throws ArgumentException past the end of the string. Since
            ' And does not short-circuit, a code shorter than 23 characters throws here even if
            ' position 4 already differs from "1".
            If (Asc(GetChar(code, 4)) = &H31) And _
                (Asc(GetChar(code, 14)) = &H31) And _
                (Asc(GetChar(code, 16)) = &H35) And _
                (Asc(GetChar(code, 23)) = &H36) Then
                result = crsd31A.ggd8
            End If
            crsd31A = Nothing
        End If

        Return result

    End Function

    ''' <summary>
    ''' Settings are applied in sequence, and SetViewerOption is called several times with different
    ''' key pairs. Reordering the calls can change which value ends up in effect.
    ''' </summary>
    Public Sub ConfigureViewer(ByVal viewer As GdViewer, ByVal width As Integer, ByVal height As Integer)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, False, 784, 846)
        Projet2LibScan.DlgWait.SetAutoSize(viewer, False, 489, 470)
        Projet2LibScan.ScanViewDoc.ApplyColor(viewer, My.MyComputer.GetNamedColor(516, 572), 221, 242)
        SetViewerBackground(viewer, Nothing, 538, 631)
        SetBackgroundLayout(viewer, System.Windows.Forms.ImageLayout.None, 963, 922)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, True, 345, 262)
        Projet2LibScan.ScanViewDoc.SetViewerCursor(viewer, ImagingHelper.GetDefaultCursor(100, 99), 355, 330)
        Projet2LibScan.ViewDoc.SetDisplayQuality(viewer, DisplayQuality.DisplayQualityBicubicHQ, 713, 687)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, True, 720, 653)
        ResourceAccessor.SetDocumentAlignment(viewer, ViewerDocumentAlignment.DocumentAlignmentMiddleCenter, 9, 105)
        Projet2LibScan.ThundernailDoc.SetDocumentPosition(viewer, ViewerDocumentPosition.DocumentPositionTopRight, 320, 268)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, True, 787, 883)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, True, 865, 768)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, False, 957, 991)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, False, 881, 786)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, False, 794, 894)
        Projet2LibScan.ScanViewDoc.ApplyColor(viewer, My.MyComputer.GetNamedColor(359, 349), 38, 22)
        My.MyApplication.SetGamma(viewer, 1, 225, 159)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, False, 680, 717)
        Projet2LibScan.ScanViewDoc.SetViewerOption(viewer, False, 504, 414)
        viewer.Location = New Point(15, 16)
        viewer.LockViewer = False
        viewer.MouseButtonForMouseMode = GdPicture.MouseButton.MouseButtonLeft
        viewer.MouseMode = ViewerMouseMode.MouseModePan
        viewer.MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeZoom
        viewer.Name = Projet2LibScan.ThundernailDoc.DecodeString(1786119585)
        viewer.OptimizeDrawingSpeed = True
        viewer.PdfDisplayFormField = True
        viewer.RectBorderColor = Color.Black
        viewer.RectBorderSize = 1
        viewer.RectIsEditable = True
        viewer.ScrollBars = True
        viewer.ScrollLargeChange = 50
        viewer.ScrollSmallChange = 1
        viewer.SilentMode = False
        ' Together with the (15, 16) location, this leaves roughly a 15-pixel margin on each side.
        ' For example, an 800 by 600 host area gives a 770 by 570 viewer.
        viewer.Size = New Size(width - 30, height - 30)
        viewer.TabIndex = 6
        ' A near-zero starting zoom. Mouse-wheel zooming then steps by ZoomStep from this value.
        viewer.Zoom = 0.001
        viewer.ZoomCenterAtMousePosition = False
        viewer.ZoomStep = 20
    End Sub

    ''' <summary>
    ''' Reopens source as a PDF and replaces each unrotated embedded image of at least 150 dpi with
    ''' a re-encoded, optionally rescaled copy drawn at the same spot. The new PDF goes into result.
    ''' On any failure, result is set back to source, so the caller always receives usable bytes,
    ''' and the return value reports whether a rewrite happened.
    ''' </summary>
    Public Function RenderPdfToBytes(ByVal scale As Single, ByVal colorQuality As Integer, ByVal grayQuality As Integer, ByVal source As Byte(), ByRef result As Byte()) As Boolean
        Dim flag As Boolean = False
        Dim pdf As New GdPicturePDF
        Dim imaging As New GdPictureImaging
        Dim stream As New System.IO.MemoryStream(source)
        Dim memoryStream As New System.IO.MemoryStream
        Dim succeeded As Boolean = True
        ' Failure is marked here only when the document loads, the flag check is true, and
        ' applying the decoded password fails. The three conditions are evaluated left to right
        ' with short-circuiting.
        If ((ResourceAccessor.PdfStreamOperation(pdf, stream, 541, 627) = GdPictureStatus.OK) AndAlso My.MyApplication.CheckPdfFlag(pdf, 153, 244)) AndAlso Not Projet2LibScan.ThundernailDoc.ApplyPdfPassword(pdf, Projet2LibScan.ThundernailDoc.DecodeString(1786119607), 842, 848) Then

            succeeded = False

        End If
        If succeeded Then
            My.MyComputer.SetPdfCompression(pdf, PdfCompression.PdfCompressionJBIG2, 314, 279)
            My.MyComputer.SetPdfCompression(pdf, PdfCompression.PdfCompressionJPEG, 784, 830)
            Dim i As Integer
            ' The upper bound is evaluated once when the loop starts, and pages are selected
            ' 1-based.
            For i = 1 To Projet2LibScan.ScanViewDoc.GetPdfPageNumber(pdf, 50, 105)


                Projet2LibScan.ScanViewDoc.SelectPdfPage(pdf, i, 741, 642)
                Dim imageCount As Integer = Projet2LibScan.ScanViewDoc.GetPdfPageNumber(pdf, 307, 367)
                If (imageCount > 0) Then
                    Dim j As Integer
                    ' j is 0-based for coordinate and name lookups, while extraction at the next
                    ' step uses j + 1.
                    For j = 0 To imageCount - 1

                        Dim x1 As Single
                        Dim x2 As Single
                        Dim y1 As Single
                        Dim y2 As Single
                        Dim x3 As Single
                        Dim y3 As Single
                        ResourceAccessor.ReadPageImageCoordinates(pdf, j, x1, y1, x2, y2, x3, y3, 352, 354)
                        ' Equal y for the first two corners and equal x for the first and third
                        ' means the image sits on the page without rotation or skew. Any other
                        ' placement is skipped and left as it is.
                        If ((y1 = y2) And (x1 = x3)) Then
                            ' A zero id means extraction failed, and nothing further is done for
                            ' that image.
                            Dim pdfPageID As Integer = Projet2LibScan.PdfDoc.ExtractPageImage(pdf, j + 1, 738, 646)
                            If (pdfPageID <> 0) Then
                                ' Images under 150 dpi are not re-encoded but still reach the
                                ' release-style operation after this block.
                                If (Projet2LibScan.PdfDoc.GetResolution(imaging, pdfPageID, 99, 20) >= 150) Then
                                    If flag Then
                                        ResourceAccessor.ApplyImageOperation(imaging, pdfPageID, 468, 427)
                                    End If
                                    Dim bitDepth As Integer = ResourceAccessor.GetImageProperty(imaging, pdfPageID, 423, 448)
                                    ' A colorQuality of zero or less sets no JPEG quality. Deeper
                                    ' than 8 bits uses colorQuality. At exactly 8 bits, the
                                    ' imaging check picks grayQuality or colorQuality. Lower
                                    ' depths set nothing.
                                    If (colorQuality > 0) Then
                                        If (bitDepth > 8) Then
                                            Projet2LibScan.ScanViewDoc.SetPdfJpegQuality(pdf, colorQuality, 937, 936)
                                        ElseIf (bitDepth = 8) Then
                                            If Projet2LibScan.ThundernailDoc.SelectImagingSetting(imaging, pdfPageID, 167, 216) Then
                                                Projet2LibScan.ScanViewDoc.SetPdfJpegQuality(pdf, grayQuality, 795, 794)
                                            Else
                                                Projet2LibScan.ScanViewDoc.SetPdfJpegQuality(pdf, colorQuality, 958, 959)
                                            End If
                                        End If
                                    End If
                                    Dim key As String = My.MyComputer.GetPageImageName(pdf, j, 287, 323)
                                    ' The old image must be deleted first; if deletion fails, the
                                    ' new copy is neither added nor drawn.
                                    If (ImagingHelper.DeletePdfImage(pdf, key, 310, 339) = GdPicture.GdPictureStatus.OK) Then
                                        If (scale <> 1) Then
                                            ' The percentage passed is 100 / scale. For example,
                                            ' scale 2 gives 50 and scale 0.5 gives 200.
                                            Projet2LibScan.ViewDoc.ScaleImage(imaging, pdfPageID, (100 / scale), System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic, 577, 627)
                                        End If
                                        Dim imageName As String = Projet2LibScan.PdfDoc.AddImageToPdf(pdf, pdfPageID, False, False, 594, 635)
                                        Projet2LibScan.ViewDoc.RunPdfCommand(pdf, 764, 679)
                                        ' The destination y is page height minus the top corner.
                                        ' For example, a 792-high page with y3 = 700 and y1 = 500
                                        ' draws at y = 92 with height 200, and the width is x2 -
                                        ' x1.
                                        DrawPdfImage(pdf, imageName, x1, (Projet2LibScan.DlgWait.GetPageHeight(pdf, 842, 845) - y3), (x2 - x1), (y3 - y1), 809, 860)
                                    End If
                                End If
                                ' Runs for every successfully extracted image, whether or not it
                                ' was rewritten.
                                ResourceAccessor.ApplyImageOperation(imaging, pdfPageID, 687, 559)
                            End If
                        End If
                    Next

                End If

            Next
            If (pdf.SaveToStream(memoryStream) = GdPictureStatus.OK) Then
                ' The ReDim is overwritten by ReadBytes on the following lines, and the position
                ' reset makes ReadBytes start from the first byte.
                ReDim result(CInt(((memoryStream.Length - 1))))
                Dim reader As New System.IO.BinaryReader(memoryStream)
                reader.BaseStream.Position = 0
                result = reader.ReadBytes(CInt(memoryStream.Length))
                reader.Close()

                memoryStream.Close()
                memoryStream.Dispose()
                succeeded = True
            Else
                succeeded = False
            End If
            pdf.CloseDocument()
        Else
            pdf.CloseDocument()
            succeeded = False
        End If
        imaging.Dispose()
        If Not IsNothing(pdf) Then
            pdf = Nothing
        End If
        If Not IsNothing(stream) Then
            stream.Close()
            stream = Nothing
        End If
        If Not succeeded Then
            ' Falling back to the input keeps result non-empty for callers that ignore the return
            ' value.
            result = source
        End If

        Return succeeded
    End Function

    ''' <summary>
    ''' Writes width and height for five recognised names; names are compared through CompareStrings
    ''' except the last, which uses the = operator. An unmatched name leaves both ByRef values
    ''' untouched, and the function returns True in every case.
    ''' </summary>
    Public Function GetPaperDimensions(ByVal paperName As String, ByRef width As Double, ByRef height As Double) As Boolean

        If My.MyComputer.CompareStrings(paperName, Projet2LibScan.ThundernailDoc.DecodeString(1786119584), False, 272, 338) = 0 Then
            width = 11.7
            height = 16.5
        ElseIf My.MyComputer.CompareStrings(paperName, Projet2LibScan.ThundernailDoc.DecodeString(1786119587), False, 908, 974) = 0 Then
            width = 8.3
            height = 11.7
        ElseIf My.MyComputer.CompareStrings(paperName, Projet2LibScan.ThundernailDoc.DecodeString(1786119586), False, 867, 801) = 0 Then
            width = 8.5
            height = 11.0
        ElseIf My.MyComputer.CompareStrings(paperName, Projet2LibScan.ThundernailDoc.DecodeString(1786119589), False, 562, 624) = 0 Then
            width = 8.5
            height = 14.0
        ElseIf paperName = Projet2LibScan.ThundernailDoc.DecodeString(1786119588) Then
            width = 17.0
            height = 11.0
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the image resolution and, when the image's extent divided by that dpi is larger than
    ''' the chosen paper side, raises the dpi and writes it back to the image. It returns the dpi in
    ''' effect afterward.
    ''' </summary>
    Public Function ComputeResolution(ByVal paperName As String, ByVal imaging As GdPictureImaging, ByVal imageId As Integer) As Integer
        Dim dpi As Integer = CInt(Projet2LibScan.ThundernailDoc.RoundOrTruncate(Projet2LibScan.PdfDoc.GetResolution(imaging, imageId, 839, 816), 924, 958))
        Dim width As Double = 0
        Dim height As Double = 0
        GetPaperDimensions(paperName, width, height)
        ' Declared as Object, so the later comparison and division are resolved by late binding.
        Dim limit As Object = 0
        ' If either image measure exceeds the paper side times dpi, the limit becomes width or
        ' height depending on how the two image properties compare. Otherwise width is used.
        If ((ResourceAccessor.GetImageProperty(imaging, imageId, 665, 753) > (width * dpi)) Or (ResourceAccessor.GetImageProperty(imaging, imageId, 306, 347) > (height * dpi))) Then
            If (ResourceAccessor.GetImageProperty(imaging, imageId, 468, 444) < ResourceAccessor.GetImageProperty(imaging, imageId, 692, 733)) Then
                limit = width
            Else
                limit = height
            End If
        Else
            limit = width
        End If
        Dim pixelWidth As Integer
        pixelWidth = ResourceAccessor.GetImageProperty(imaging, imageId, 707, 683)
        dpi = CInt(Projet2LibScan.ThundernailDoc.RoundOrTruncate(Projet2LibScan.PdfDoc.GetResolution(imaging, imageId, 694, 705), 286, 316))
        ' If pixels divided by dpi exceed the limit, the dpi is raised to pixels divided by the
        ' limit. For example, 3400 / 8.5 gives 400. That value is then written as both the
        ' horizontal and the vertical resolution. A paper name that matches none gives no limit
        ' (0), and the resolution stays as it is.
        If limit > 0 AndAlso ((pixelWidth / dpi) > limit) Then
            dpi = CInt((pixelWidth / limit))
            imaging.SetHorizontalResolution(imageId, dpi)
            imaging.SetVerticalResolution(imageId, dpi)
        End If
        Return dpi

    End Function

    ''' <summary>
    ''' Uses the same paper-side selection as ComputeResolution but works from the caller's pixel
    ''' sizes. It returns targetResolution / resolution when the check passes and 1 otherwise; for
    ''' example, target 200 over resolution 400 gives 0.5.
    ''' </summary>
    Public Function ComputeScaleFactor(ByVal paperName As String, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal resolution As Integer, ByVal targetResolution As Single) As Single
        Dim factor As Single = 1
        Dim width As Double = 0
        Dim height As Double = 0
        GetPaperDimensions(paperName, width, height)
        Dim limit As Object = 0
        ' With an unmatched paper name both sides are 0, so any positive image size picks a limit
        ' of 0.
        If ((imageWidth > (width * resolution)) Or (imageHeight > (height * resolution))) Then
            If (imageWidth < imageHeight) Then
                limit = width
            Else
                limit = height
            End If
        Else
            limit = width
        End If
        ' The first argument is the image width in inches at the target resolution. For example,
        ' 3400 pixels at 200 gives 17.
        If CBool(Projet2LibScan.DlgWait.IsGreater((imageWidth / targetResolution), limit, False, 41, 39)) Then
            factor = targetResolution / resolution
        End If
        Return factor

    End Function

    ''' <summary>
    ''' A Sub New in a module acts as its shared constructor, so the resolver is registered once
    ''' before the first member of ScanHelpers is used.
    ''' </summary>
    Sub New()
        Projet2LibScan.PdfDoc.RegisterResourceResolver()
    End Sub

    ''' <summary>
    ''' The handler is removed only when key2 Xor key1 is 89. Any other pair keeps the empty loop
    ''' spinning, and the call never returns.
    ''' </summary>
    Friend Sub RemoveClickHandler(ByVal target As Control, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 89
        Loop
        RemoveHandler target.Click, handler
    End Sub

    ''' <summary>
    ''' The XOR of the keys picks the action: 89 suspends layout, 90 invalidates and 91 shows the
    ''' control. Any other value loops without end.
    ''' </summary>
    Friend Sub ApplyLayoutAction(ByVal target As Control, ByVal key1 As Integer, ByVal key2 As Integer)
        Do
            Select Case key2 Xor key1
                Case 89
                    target.SuspendLayout()
                    Return
                Case 90
                    target.Invalidate()
                    Return
                Case 91
                    target.Show()
                    Return
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' The selector values run from 76 to 79: 76 disposes the viewer, 77 closes its document, 78
    ''' clears it and 79 prints. Any other value never returns.
    ''' </summary>
    Friend Sub RunViewerAction(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer)
        Do
            Select Case key2 Xor key1
                Case 76
                    viewer.Dispose()
                    Return
                Case 77
                    viewer.CloseDocument()
                    Return
                Case 78
                    viewer.Clear()
                    Return
                Case 79
                    viewer.Print()
                    Return
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' The bytes are displayed only for a pair whose XOR is 42, the same constant
    ''' SetControlLocation uses.
    ''' </summary>
    Friend Function DisplayFromBytes(ByVal viewer As GdViewer, ByVal data As Byte(), ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Do While (key2 Xor key1) <> 42
        Loop
        Return viewer.DisplayFromByteArray(data)
    End Function


    Friend Sub SetControlFont(ByVal target As Control, ByVal font As System.Drawing.Font, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 76
        Loop
        target.Font = font
    End Sub

    Friend Sub SetControlLocation(ByVal target As Control, ByVal location As Point, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 42
        Loop
        target.Location = location
    End Sub

    ''' <summary>
    ''' ConfigureViewer passes 538 and 631 here, and 538 Xor 631 = 109, which matches and lets the
    ''' assignment run.
    ''' </summary>
    Friend Sub SetViewerBackground(ByVal viewer As GdViewer, ByVal image As Bitmap, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 109
        Loop
        viewer.BackgroundImage = image
    End Sub

    ''' <summary>
    ''' ConfigureViewer's pair 963 and 922 gives 963 Xor 922 = 89, so the layout is set.
    ''' </summary>
    Friend Sub SetBackgroundLayout(ByVal viewer As GdViewer, ByVal layout As ImageLayout, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 89
        Loop
        viewer.BackgroundImageLayout = layout
    End Sub

    ''' <summary>
    ''' RenderPdfToBytes calls this with 809 and 860, and 809 Xor 860 = 117, so the draw goes
    ''' through. The status from DrawImage is passed back unchanged.
    ''' </summary>
    Friend Function DrawPdfImage(ByVal pdf As GdPicturePDF, ByVal imageName As String, ByVal dstX As Single, ByVal dstY As Single, ByVal width As Single, ByVal height As Single, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Do While (key2 Xor key1) <> 117
        Loop
        Return pdf.DrawImage(imageName, dstX, dstY, width, height)
    End Function

    Friend Function RenderPageToImage(ByVal pdf As GdPicturePDF, ByVal dpi As Single, ByVal renderFormFields As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do While (key2 Xor key1) <> 15
        Loop
        Return pdf.RenderPageToGdPictureImage(dpi, renderFormFields)
    End Function

    Friend Function SavePdfToStream(ByVal pdf As GdPicturePDF, ByVal target As IO.Stream, ByVal option1 As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Do While (key2 Xor key1) <> 108
        Loop
        Return pdf.SaveToStream(target, option1)
    End Function

    Friend Function ConcatObjects(ByVal first As Object, ByVal second As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Do While (key2 Xor key1) <> 29
        Loop
        Return String.Concat(first, second)
    End Function

    Friend Function GetPixelType(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As TwainPixelType
        Do While (key2 Xor key1) <> 49
        Loop
        Return imaging.TwainGetPixelType()
    End Function

    Friend Function GetCurrentAssembly(ByVal key1 As Integer, ByVal key2 As Integer) As Reflection.Assembly
        Do While (key2 Xor key1) <> 72
        Loop
        Return Reflection.Assembly.GetExecutingAssembly
    End Function

    Friend Function GetPaperSize(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As TwainPaperSize
        Do While (key2 Xor key1) <> 37
        Loop
        Return imaging.TwainGetPaperSize()
    End Function

    ''' <summary>
    ''' The selector chooses the property: 48 sets Enabled, 49 sets Visible and 50 sets AllowDrop.
    ''' All three receive the same value argument.
    ''' </summary>
    Friend Sub SetControlFlags(ByVal target As Control, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Do
            Select Case key2 Xor key1
                Case 48
                    target.Enabled = value
                    Return
                Case 49
                    target.Visible = value
                    Return
                Case 50
                    target.AllowDrop = value
                    Return
            End Select
        Loop
    End Sub

    Friend Function GetListViewItems(ByVal list As ListView, ByVal key1 As Integer, ByVal key2 As Integer) As ListView.ListViewItemCollection
        Do While (key2 Xor key1) <> 96
        Loop
        Return list.Items
    End Function

    ''' <summary>
    ''' Forwards every argument to NewLateBinding.LateCall, which resolves memberName at run time.
    ''' The copyBack flags mark which arguments receive ByRef write-backs into the arguments array.
    ''' </summary>
    Friend Function InvokeLateCall(ByVal instance As Object, ByVal type As Type, ByVal memberName As String, ByVal arguments As Object(), ByVal argumentNames As String(), ByVal typeArguments As Type(), ByVal copyBack As Boolean(), ByVal ignoreReturn As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Do While (key2 Xor key1) <> 104
        Loop
        Return NewLateBinding.LateCall(instance, type, memberName, arguments, argumentNames, typeArguments, copyBack, ignoreReturn)
    End Function

    Friend Sub ClearDataTable(ByVal table As DataTable, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 100
        Loop
        table.Clear()
    End Sub

    ''' <summary>
    ''' Returns one coordinate chosen by the XOR selector: 115 gives Left, 116 Width, 117 Top and
    ''' 118 Height. Any other value loops without returning.
    ''' </summary>
    Friend Function GetAnnotationValue(ByVal annotation As GdPicture.Annotation, ByVal key1 As Integer, ByVal key2 As Integer) As Single
        Do
            Select Case key2 Xor key1
                Case 115
                    Return annotation.Left
                Case 116
                    Return annotation.Width
                Case 117
                    Return annotation.Top
                Case 118
                    Return annotation.Height
            End Select
        Loop
    End Function

    Friend Sub SetAnnotationFontName(ByVal annotation As AnnotationText, ByVal fontName As String, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 29
        Loop
        annotation.FontName = fontName
    End Sub

    Friend Function GetDataRows(ByVal table As DataTable, ByVal key1 As Integer, ByVal key2 As Integer) As DataRowCollection
        Do While (key2 Xor key1) <> 95
        Loop
        Return table.Rows
    End Function

End Module
End Namespace
