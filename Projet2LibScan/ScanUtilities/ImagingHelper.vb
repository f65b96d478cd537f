Imports GdPicture

Namespace ScanUtilities
''' <summary>
''' Shared one-call wrappers over the imaging, PDF and viewer libraries. Each takes key1 and key2,
''' but only the members with a Select Case read them.
''' </summary>
Friend Class ImagingHelper

    ''' <summary>
    ''' Removes the named image resource from the PDF. RenderPdfToBytes draws a replacement only
    ''' when this returns OK.
    ''' </summary>
    Friend Shared Function DeletePdfImage(ByVal pdf As GdPicturePDF, ByVal imageName As String, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return pdf.DeleteImage(imageName)
    End Function

    ''' <summary>
    ''' AscW returns the UTF-16 code of c regardless of the code page. ParseDocumentCode compares
    ''' that code with digit values such as &amp;H31. The key pair is unused.
    ''' </summary>
    Friend Shared Function GetCharCode(ByVal c As Char, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return AscW(c)
    End Function

    Friend Shared Function GetDefaultCursor(ByVal key1 As Integer, ByVal key2 As Integer) As Cursor
        Return Cursors.Default
    End Function

    Friend Shared Function GetScannerInfo(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' 120 reads the TWAIN resolution, 121 acquires a WIA page, 122 counts the WIA sources.
        Select Case key2 Xor key1
            Case 120
                Return imaging.TwainGetCurrentResolution()
            Case 121
                Return imaging.WiaAcquireToGdPictureImage()
            Case 122
                Return imaging.WiaGetSourceCount
        End Select
        ' An unlisted Xor value returns 0, which is the same value as a zero resolution, a failed
        ' acquisition or no sources.
        Return 0
    End Function

    Friend Shared Function GetTwainSourceName(ByVal imaging As GdPictureImaging, ByVal handle As IntPtr, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return imaging.TwainGetSourceName(handle, index)
    End Function

    Friend Shared Function GetViewerZoom(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        Return viewer.Zoom
    End Function

    Friend Shared Function GetWiaLastError(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As WiaStatus
        Return imaging.WiaGetLastError
    End Function

    ''' <summary>
    ''' Application.DoEvents processes queued window messages so the UI can repaint during long
    ''' work. Other event handlers may run before it returns.
    ''' </summary>
    Friend Shared Sub ProcessPendingEvents(ByVal key1 As Integer, ByVal key2 As Integer)
        Application.DoEvents()
    End Sub

    Friend Shared Sub ReleaseImaging(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer)
        ' 85 disposes the object, 86 and 87 reset the OCR engine before and after a page, 88
        ' closes the WIA source.
        Select Case key2 Xor key1
            Case 85
                ' After Dispose the imaging object must not be used again.
                imaging.Dispose()
            Case 86
                imaging.OCRTesseractReinit()
            Case 87
                imaging.OCRTesseractClear()
            Case 88
                imaging.WiaCloseSource()
        End Select
    End Sub

    ''' <summary>
    ''' Shows the image with the given id in the viewer, such as an id returned by QueryTwainSource
    ''' or GetScannerInfo.
    ''' </summary>
    Friend Shared Sub DisplayImage(ByVal viewer As GdViewer, ByVal imageId As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.DisplayFromGdPictureImage(imageId)
    End Sub

    Friend Shared Sub SetListSorting(ByVal list As ListView, ByVal order As SortOrder, ByVal key1 As Integer, ByVal key2 As Integer)
        list.Sorting = order
    End Sub

    ''' <summary>
    ''' count goes straight to the OCR engine's pass count. The key pair is not read.
    ''' </summary>
    Friend Shared Sub SetOcrPassCount(ByVal imaging As GdPictureImaging, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.OCRTesseractSetPassCount(count)
    End Sub

End Class
End Namespace
