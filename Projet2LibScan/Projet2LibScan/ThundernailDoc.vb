' Builds page thumbnails from a PDF held in memory, and adds a set of shared helpers that each
' wrap one imaging, viewer, stream, list or data call. The constructor loads the PDF bytes into a
' private GdViewer and registers two license codes. The getThundernail and getFirstThumbnail
' methods then render 120-pixel thumbnails from that viewer, and dispose releases it. Each shared
' helper takes two integer keys, and the XOR of those keys either gates the call or selects which
' call runs.
Imports System.Data.OleDb
Imports System.IO
Imports GdPicture
Imports LibRsd
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.ListView
Imports Microsoft.VisualBasic.CompilerServices
Imports ScanUtilities


Namespace Projet2LibScan
''' <summary>
''' Class managing pdf thundernail pages
''' </summary>
''' <remarks></remarks>
Public Class ThundernailDoc
    ''' <summary>
    ''' Created by the constructor and read by both thumbnail methods, so those methods must run
    ''' before dispose sets this to Nothing.
    ''' </summary>
    Private viewer As GdViewer

    Private _fileName As String

    'New for thundernail management
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal pdfBytes As Byte())

        ' The viewer must exist before the bytes can be displayed into it on the next line.
        viewer = New GdViewer
        ScanHelpers.DisplayFromBytes(viewer, pdfBytes, 131, 169)
        Dim o As New LicenseManager
        ' Two license codes are registered: ln1 is parsed and passed through RegisterLicenseKey,
        ' and ln2 is parsed and passed to RegisterKEY on the same LicenseManager.
        My.MyComputer.RegisterLicenseKey(o, ScanHelpers.ParseDocumentCode(ln1), 37, 29)
        o.RegisterKEY(ScanHelpers.ParseDocumentCode(ln2))

    End Sub

    Public Sub dispose()
        ' The viewer is released and cleared only when the null check fails, so later calls depend
        ' on what IsNullObject reports for Nothing.
        If Not ScanViewDoc.IsNullObject(viewer, 71, 104) Then
            ScanHelpers.RunViewerAction(viewer, 773, 841)
            viewer = Nothing
        End If
    End Sub

    Public Function getThundernail(ByVal ImageList1 As System.Windows.Forms.ImageList, ByVal indPage As Integer) As Boolean

        Dim oImg2 As New GdPictureImaging


        ' Pages are numbered from 1, and any page above the value read from the viewer returns
        ' False at once without touching the image list.
        If indPage <= ImgDoc.GetViewerValue(viewer, 350, 286) Then
            getThundernail = True
            ' The thumbnail fits inside a 120 by 120 box and comes back as an integer image id.
            ' The If below treats any nonzero id as success.
            Dim imgThumbnail2 = My.MyApplication.GetThumbnail(viewer, 120, 120, indPage, My.MyComputer.GetNamedColor(463, 503), 470, 430)
            If imgThumbnail2 Then
                ' The list is indexed from 0 but pages from 1. For example, indPage 3 needs
                ' Images.Count of at least 3 and writes slot 2.
                If ImageList1.Images.Count > indPage - 1 Then
                    ' The thumbnail is copied into a new Bitmap, so the id can be released on the
                    ' next line without affecting the list entry.
                    ImageList1.Images(indPage - 1) = New Bitmap(ResourceAccessor.GetBitmap(oImg2, imgThumbnail2, 418, 446))
                    viewer.ReleaseGdPictureImage(imgThumbnail2)
                Else
                    ' The image is released before returning False so that the id does not stay
                    ' allocated when the list has no slot for this page.
                    viewer.ReleaseGdPictureImage(imgThumbnail2)
                    getThundernail = False
                End If
            End If


        Else
            getThundernail = False
        End If

        ' Runs on every path, so the GdPictureImaging helper is disposed whether or not a
        ' thumbnail was made.
        oImg2.Dispose()
        oImg2 = Nothing
    End Function

    ''' <summary>
    ''' Renders page 1 as JPEG bytes into bThumbnail and returns True only when the thumbnail image
    ''' was produced.
    ''' </summary>
    Function getFirstThumbnail(ByRef bThumbnail As Byte()) As Boolean
        Dim oImg As New GdPictureImaging, imgThumb As Integer, ThumbnailLength As Integer
        Dim done As Boolean = False
        ' If either value read from the viewer is larger than 120, the thumbnail is fitted into a
        ' 120 by 120 box. Otherwise those two values are used as the thumbnail size.
        If ImgDoc.GetViewerValue(viewer, 97, 95) > 120 _
        Or ImgDoc.GetViewerValue(viewer, 116, 75) > 120 Then
            imgThumb = My.MyApplication.GetThumbnail(viewer, 120, 120, 1, My.MyComputer.GetNamedColor(960, 1016), 853, 813)
        Else
            imgThumb = My.MyApplication.GetThumbnail(viewer, _
            ImgDoc.GetViewerValue(viewer, 729, 743), _
            ImgDoc.GetViewerValue(viewer, 791, 808), 1, My.MyComputer.GetNamedColor(932, 924), 167, 223)
        End If

        If imgThumb Then
            ' The byte length is written into ThumbnailLength, which is never read afterwards.
            oImg.SaveAsByteArray(imgThumb, bThumbnail, ThumbnailLength, DocumentFormat.DocumentFormatJPEG, 0)
            viewer.ReleaseGdPictureImage(imgThumb)
            done = True
        End If
        oImg.Dispose()
        oImg = Nothing
        Return done
    End Function

    ''' <summary>
    ''' The XOR of the keys picks the call: 126 sets TWAIN resolution, 127 checks grayscale, 128
    ''' sets TWAIN bit depth and 129 sets WIA horizontal resolution. Any other value loops forever,
    ''' because nothing inside the loop changes the keys.
    ''' </summary>
    Friend Shared Function SelectImagingSetting(ByVal imaging As GdPictureImaging, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do
            Select Case key2 Xor key1
                Case 126
                    Return imaging.TwainSetResolution(value)
                Case 127
                    Return imaging.IsGrayscale(value)
                Case 128
                    Return imaging.TwainSetBitDepth(value)
                Case 129
                    Return imaging.WiaSetHorizontalResolution(value)
            End Select
        Loop
    End Function

    ''' <summary>
    ''' Callers must pass keys whose XOR is 100, for example 37 and 65. InStr returns a 1-based
    ''' position, or 0 when the search text is absent.
    ''' </summary>
    Friend Shared Function FindText(ByVal text As String, ByVal search As String, ByVal compare As CompareMethod, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 100
        Loop
        Return InStr(text, search, compare)
    End Function

    Friend Shared Sub SetDocumentPosition(ByVal gdViewer As GdViewer, ByVal position As ViewerDocumentPosition, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Every Do Until loop of this form has an empty body, so a key pair with a different XOR
        ' never leaves the loop.
        Do Until (key2 Xor key1) = 76
        Loop
        gdViewer.DocumentPosition = position
    End Sub

    Friend Shared Sub SetFormText(ByVal form As System.Windows.Forms.Form, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 114
        Loop
        form.Text = text
    End Sub

    Friend Shared Sub AnimateImage(ByVal image As System.Drawing.Image, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 90
        Loop
        ImageAnimator.Animate(image, handler)
    End Sub

    ''' <summary>
    ''' Runs only when the keys XOR to 103 and returns whatever ggd7 on the CRsd gives.
    ''' </summary>
    Friend Shared Function ReadRsdValue(ByVal rsd As CRsd, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Do Until (key2 Xor key1) = 103
        Loop
        Return rsd.ggd7()
    End Function

    Friend Shared Function ApplyPdfPassword(ByVal pdf As GdPicturePDF, ByVal password As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do Until (key2 Xor key1) = 26
        Loop
        Return pdf.SetPassword(password)
    End Function

    Friend Shared Function GetBaseStream(ByVal reader As BinaryReader, ByVal key1 As Integer, ByVal key2 As Integer) As Stream
        ' The gate value is 0, so this returns only when key1 equals key2.
        Do Until (key2 Xor key1) = 0
        Loop
        Return reader.BaseStream
    End Function

    ''' <summary>
    ''' An XOR of 34 rounds with Math.Round's default to-even rule, so 2.5 gives 2. An XOR of 35
    ''' drops the fraction, so -2.7 gives -2.
    ''' </summary>
    Friend Shared Function RoundOrTruncate(ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        Do
            Select Case key2 Xor key1
                Case 34
                    Return Math.Round(value)
                Case 35
                    Return Math.Truncate(value)
            End Select
        Loop
    End Function

    Friend Shared Function ResizeImage(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As InterpolationMode, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Do Until (key2 Xor key1) = 24
        Loop
        Return imaging.Resize(imageId, width, height, mode)
    End Function

    Friend Shared Sub CloseReader(ByVal reader As BinaryReader, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 13
        Loop
        reader.Close()
    End Sub

    ''' <summary>
    ''' An XOR of 89 disposes the stream and 88 closes it, and each returns right after its call.
    ''' </summary>
    Friend Shared Sub CloseStream(ByVal stream As Stream, ByVal key1 As Integer, ByVal key2 As Integer)
        Do
            Select Case key2 Xor key1
                Case 89
                    stream.Dispose()
                    Return
                Case 88
                    stream.Close()
                    Return
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' The four ByRef bounds are filled by the TWAIN layout query when the XOR is 28, or by the WIA
    ''' query when it is 29.
    ''' </summary>
    Friend Shared Function GetImageLayout(ByVal imaging As GdPictureImaging, ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do
            Select Case key2 Xor key1
                Case 28
                    Return imaging.TwainGetImageLayout(left, top, right, bottom)
                Case 29
                    Return imaging.WiaGetImageLayout(left, top, right, bottom)
            End Select
        Loop
    End Function

    Friend Shared Function GetHorizontalSheetFeedSize(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        Do Until (key2 Xor key1) = 72
        Loop
        Return imaging.WiaGetHorizontalSheetFeedSize()
    End Function

    ''' <summary>
    ''' The same Boolean drives a different call for each XOR value: 20 WIA indicators, 21 multipage
    ''' TIFF write, 22 multiframe GIF write and 19 hiding the TWAIN UI.
    ''' </summary>
    Friend Shared Sub SetImagingIndicators(ByVal imaging As GdPictureImaging, ByVal flag As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Do
            Select Case key2 Xor key1
                Case 20
                    imaging.WiaSetIndicators(flag)
                    Return
                Case 21
                    imaging.TiffOpenMultiPageForWrite(flag)
                    Return
                Case 22
                    imaging.GifOpenMultiFrameForWrite(flag)
                    Return
                Case 19
                    imaging.TwainSetHideUI(flag)
                    Return
            End Select
        Loop
    End Sub

    Friend Shared Function OpenTwainSource(ByVal imaging As GdPictureImaging, ByVal handle As IntPtr, ByVal sourceName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do Until (key2 Xor key1) = 106
        Loop
        Return imaging.TwainOpenSource(handle, sourceName)
    End Function

    ''' <summary>
    ''' Switches the ListView display mode once the keys XOR to 113.
    ''' </summary>
    Friend Shared Sub SetListViewMode(ByVal list As System.Windows.Forms.ListView, ByVal mode As View, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 113
        Loop
        list.View = mode
    End Sub

    Friend Shared Function GetSubItems(ByVal item As ListViewItem, ByVal key1 As Integer, ByVal key2 As Integer) As ListViewItem.ListViewSubItemCollection
        Do Until (key2 Xor key1) = 40
        Loop
        Return item.SubItems
    End Function

    Friend Shared Function GetTwainState(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As TwainStatus
        Do Until (key2 Xor key1) = 53
        Loop
        Return imaging.TwainGetState()
    End Function

    Friend Shared Function GetImages(ByVal list As System.Windows.Forms.ImageList, ByVal key1 As Integer, ByVal key2 As Integer) As System.Windows.Forms.ImageList.ImageCollection
        Do Until (key2 Xor key1) = 59
        Loop
        Return list.Images
    End Function

    ''' <summary>
    ''' LateSet finds the member by name at run time, so a misspelled memberName surfaces only when
    ''' this executes.
    ''' </summary>
    Friend Shared Sub SetMemberLate(ByVal target As Object, ByVal targetType As Type, ByVal memberName As String, ByVal arguments As Object(), ByVal argumentNames As String(), ByVal typeArguments As Type(), ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 72
        Loop
        NewLateBinding.LateSet(target, targetType, memberName, arguments, argumentNames, typeArguments)
    End Sub

    ''' <summary>
    ''' RemoveHandler detaches only a delegate equal to one that was attached. Passing any other
    ''' handler leaves the subscription in place.
    ''' </summary>
    Friend Shared Sub RemoveAnnotationHandler(ByVal gdViewer As GdViewer, ByVal handler As GdViewer.AnnotationSelectedEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 118
        Loop
        RemoveHandler gdViewer.AnnotationSelected, handler
    End Sub

    Friend Shared Function GetFontSize(ByVal font As Font, ByVal key1 As Integer, ByVal key2 As Integer) As Single
        Do Until (key2 Xor key1) = 38
        Loop
        Return font.Size
    End Function

    Friend Shared Function BurnAnnotations(ByVal gdViewer As GdViewer, ByVal flag As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Do Until (key2 Xor key1) = 93
        Loop
        Return gdViewer.BurnAnnotationsToPage(flag)
    End Function

    ''' <summary>
    ''' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. Values outside the Integer range
    ''' throw.
    ''' </summary>
    Friend Shared Function ToInt(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 18
        Loop
        Return CInt(value)
    End Function

    Friend Shared Sub AddRow(ByVal rows As DataRowCollection, ByVal row As DataRow, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 12
        Loop
        rows.Add(row)
    End Sub

    Friend Shared Function SearchPdfText(ByVal gdViewer As GdViewer, ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do Until (key2 Xor key1) = 113
        Loop
        Return gdViewer.PdfSearchText(text, occurrence, caseSensitive)
    End Function

    ''' <summary>
    ''' Runs once the keys XOR to 117 and returns the current number of rows in the collection.
    ''' </summary>
    Friend Shared Function GetRowCount(ByVal rows As DataRowCollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 117
        Loop
        Return rows.Count
    End Function

    ''' <summary>
    ''' Hidden-text lookup. The texts are not decoded here (README, Hidden strings): it returns
    ''' Nothing.
    ''' </summary>
    Friend Shared Function DecodeString(ByVal id As Integer) As String
        Return Nothing
    End Function

    Friend Shared Function ToLowerText(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' ToLower uses the current culture, so results can differ between machines, and a Nothing
        ' text throws.
        Do Until (key2 Xor key1) = 95
        Loop
        Return text.ToLower()
    End Function

End Class
End Namespace
