Imports GdPicture

Namespace My
    Partial Friend Class MyApplication

        Friend Shared Function AddOcrToPdf(ByVal imaging As GdPictureImaging, ByVal pdfId As Integer, ByVal imageId As Integer, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal charWhiteList As String, ByVal timeout As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return imaging.PdfAddGdPictureImageToPdfOCR(pdfId, imageId, dictionary, dictionaryPath, charWhiteList, timeout)
        End Function

        ''' <summary>
        ''' The key pair is combined with Xor to pick the check. For example, 153 Xor 244 gives 109,
        ''' so that pair asks whether the loaded PDF is encrypted.
        ''' </summary>
        Friend Shared Function CheckPdfFlag(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            ' 109 tells whether the document is encrypted, 110 whether the current page holds text.
            Select Case key2 Xor key1
                Case 109
                    Return pdf.IsEncrypted()
                Case 110
                    Return pdf.PageHasText()
            End Select
            ' Any Xor value other than 109 or 110 returns False, the same result as an unencrypted
            ' document or a page without text.
            Return False
        End Function

        ''' <summary>
        ''' For example, 501 Xor 389 = 112 and 89 Xor 40 = 113, which turn on the TWAIN feeder and
        ''' then its automatic feed. Any other Xor value does nothing.
        ''' </summary>
        Friend Shared Sub ConfigureFeeder(ByVal imaging As GdPictureImaging, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            ' 112 and 113 switch the TWAIN feeder and its automatic feed, 114 the WIA feeder.
            Select Case key2 Xor key1
                Case 112
                    imaging.TwainSetFeederEnabled(value)
                Case 113
                    imaging.TwainSetAutoFeed(value)
                Case 114
                    imaging.WiaSetFeederMode(value)
            End Select
        End Sub

        ''' <summary>
        ''' Returns the thumbnail as an image id rather than a bitmap. The key pair is not read.
        ''' </summary>
        Friend Shared Function GetThumbnail(ByVal viewer As GdViewer, ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return viewer.GetPageThumbnailAsGdPictureImage(width, height, page, backColor)
        End Function

        Friend Shared Function IsThreadAlive(ByVal thread As Threading.Thread, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return thread.IsAlive
        End Function

        ''' <summary>
        ''' The handle is passed unchanged to both TWAIN calls, so the same handle serves for
        ''' counting sources and for acquiring.
        ''' </summary>
        Friend Shared Function QueryTwainSource(ByVal imaging As GdPictureImaging, ByVal handle As IntPtr, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            ' 4 counts the TWAIN sources, 5 acquires a page and returns its image id.
            Select Case key2 Xor key1
                Case 4
                    Return imaging.TwainGetSourceCount(handle)
                Case 5
                    Return imaging.TwainAcquireToGdPictureImage(handle)
            End Select
            ' Any unlisted Xor value returns 0, which matches a source count of zero.
            Return 0
        End Function

        ''' <summary>
        ''' Sets Gamma directly and ignores the key pair. ConfigureViewer passes 1.
        ''' </summary>
        Friend Shared Sub SetGamma(ByVal viewer As GdViewer, ByVal gamma As Single, ByVal key1 As Integer, ByVal key2 As Integer)
            viewer.Gamma = gamma
        End Sub

    End Class
End Namespace
