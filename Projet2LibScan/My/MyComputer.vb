Imports GdPicture

Namespace My
    Partial Friend Class MyComputer

        ''' <summary>
        ''' Uses the Visual Basic string comparison, where textCompare True ignores case and False
        ''' compares binary. A result of 0 means equal, which is how GetPaperDimensions tests for a
        ''' match. The key pair is not read.
        ''' </summary>
        Friend Shared Function CompareStrings(ByVal left As String, ByVal right As String, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(left, right, textCompare)
        End Function

        ''' <summary>
        ''' The Xor of the key pair picks the property: 97 sets FullRowSelect, 98 GridLines, 99
        ''' MultiSelect and 100 Scrollable. Any other value leaves the list unchanged.
        ''' </summary>
        Friend Shared Sub ConfigureListView(ByVal list As ListView, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            Select Case key2 Xor key1
                Case 97
                    list.FullRowSelect = value
                Case 98
                    list.GridLines = value
                Case 99
                    list.MultiSelect = value
                Case 100
                    list.Scrollable = value
            End Select
        End Sub

        ''' <summary>
        ''' Delegates to the Visual Basic Format function with the given style string. The key pair
        ''' is unused.
        ''' </summary>
        Friend Shared Function FormatValue(ByVal value As Object, ByVal style As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return Format(value, style)
        End Function

        ''' <summary>
        ''' Only 58 selects black, and every other Xor value, not just 56, returns white. For
        ''' example, 516 Xor 572 = 56 gives white and 359 Xor 349 = 58 gives black, the two colours
        ''' ConfigureViewer applies in turn.
        ''' </summary>
        Friend Shared Function GetNamedColor(ByVal key1 As Integer, ByVal key2 As Integer) As Color
            ' 56 gives white (backgrounds), 58 black (foregrounds).
            If (key2 Xor key1) = 58 Then
                Return Color.Black
            End If
            Return Color.White
        End Function

        ''' <summary>
        ''' imageIndex is passed through unchanged. RenderPdfToBytes calls this with its 0-based
        ''' loop index j.
        ''' </summary>
        Friend Shared Function GetPageImageName(ByVal pdf As GdPicturePDF, ByVal imageIndex As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return pdf.GetPageImageResName(imageIndex)
        End Function

        Friend Shared Function InvokeScannerCommand(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            ' 58 tells whether the WIA feeder is selected, 59 whether the TWAIN interface is hidden;
            ' 60 closes the TWAIN source manager and 61 the TWAIN source.
            Select Case key2 Xor key1
                Case 58
                    Return imaging.WiaGetFeederMode()
                Case 59
                    Return imaging.TwainGetHideUI()
                Case 60
                    Return imaging.TwainCloseSourceManager()
                Case 61
                    Return imaging.TwainCloseSource()
            End Select
            ' An unlisted Xor value returns False, the same result as a failed close or an
            ' unselected feeder.
            Return False
        End Function

        ''' <summary>
        ''' Other Xor values leave the zoom as it is.
        ''' </summary>
        Friend Shared Sub NavigateViewer(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer)
            ' 121 zooms in, 122 zooms out.
            Select Case key2 Xor key1
                Case 121
                    viewer.ZoomIN()
                Case 122
                    viewer.ZoomOUT()
            End Select
        End Sub

        ''' <summary>
        ''' Hands the key string to RegisterKEY. Nothing is returned, so the caller gets no status,
        ''' and key1 and key2 are not read.
        ''' </summary>
        Friend Shared Sub RegisterLicenseKey(ByVal manager As LicenseManager, ByVal key As String, ByVal key1 As Integer, ByVal key2 As Integer)
            manager.RegisterKEY(key)
        End Sub

        ''' <summary>
        ''' Sets StartPosition, which takes effect only if it is set before the form is first shown.
        ''' The key pair is unused.
        ''' </summary>
        Friend Shared Sub SetFormStartPosition(ByVal form As Form, ByVal position As FormStartPosition, ByVal key1 As Integer, ByVal key2 As Integer)
            form.StartPosition = position
        End Sub

        ''' <summary>
        ''' For example, 314 Xor 279 = 45 and 784 Xor 830 = 46, so RenderPdfToBytes sets JBIG2 for
        ''' bitonal images and JPEG for colour images before it reads any page.
        ''' </summary>
        Friend Shared Sub SetPdfCompression(ByVal pdf As GdPicturePDF, ByVal compression As PdfCompression, ByVal key1 As Integer, ByVal key2 As Integer)
            ' 45 sets the compression of bitonal images, 46 that of colour images.
            Select Case key2 Xor key1
                Case 45
                    pdf.SetCompressionForBitonalImage(compression)
                Case 46
                    pdf.SetCompressionForColorImage(compression)
            End Select
        End Sub

        ''' <summary>
        ''' Starts OCR output into the given stream with the document metadata and returns the
        ''' library's integer result as is. The key pair is unused.
        ''' </summary>
        Friend Shared Function StartPdfOcr(ByVal imaging As GdPictureImaging, ByVal stream As IO.Stream, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return imaging.PdfOCRStart(stream, pdfA, title, author, subject, keywords, creator)
        End Function

    End Class
End Namespace
