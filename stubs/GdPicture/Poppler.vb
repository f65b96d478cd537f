' Stand-in for the GdPicture imaging SDK: page text, word positions and page images of a PDF,
' handed on to Debian's poppler-utils (pdftotext, pdftoppm).
Friend Module Poppler

    ''' <summary>A word of a page and its box in points, origin at the top left of the page.</summary>
    Friend Class PdfWord
        Friend Text As String
        Friend Left As Single
        Friend Top As Single
        Friend Right As Single
        Friend Bottom As Single
    End Class

    ''' <summary>The text of one page (1-based), as pdftotext gives it.</summary>
    Friend Function PageText(ByVal pdf As Byte(), ByVal page As Integer) As String
        Throw New NotImplementedException()
    End Function

    ''' <summary>The words of one page (1-based) in reading order, from pdftotext -bbox.</summary>
    Friend Function PageWords(ByVal pdf As Byte(), ByVal page As Integer) As List(Of PdfWord)
        Throw New NotImplementedException()
    End Function

    ''' <summary>One page (1-based) rendered by pdftoppm at the given resolution; the bitmap
    ''' carries that resolution.</summary>
    Friend Function RenderPage(ByVal pdf As Byte(), ByVal page As Integer, ByVal dpi As Single) As Bitmap
        Throw New NotImplementedException()
    End Function

End Module
