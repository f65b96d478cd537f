' Stand-in for the GdPicture imaging SDK: PDF documents, handed on to PDFsharp; page text from
' Debian's pdftotext and page images from pdftoppm (poppler-utils).
Imports System.IO

Public Class GdPicturePDF

    Public Function NewPDF() As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function LoadFromStream(ByVal stream As Stream) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function LoadFromFile(ByVal path As String, ByVal openReadOnly As Boolean) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SaveToStream(ByVal stream As Stream, Optional ByVal packDocument As Boolean = False) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function CloseDocument() As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function SetPassword(ByVal password As String) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function IsEncrypted() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function IsPDFA() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function GetPageCount() As Integer
        Throw New NotImplementedException()
    End Function
    ''' <summary>Selects a page (1-based); True on success.</summary>
    Public Function SelectPage(ByVal page As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function GetCurrentPage() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetPageHeight() As Single
        Throw New NotImplementedException()
    End Function
    Public Function GetPageText() As String
        Throw New NotImplementedException()
    End Function
    Public Function PageHasText() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function RotatePage(ByVal angle As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function DeletePage(ByVal page As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function ClonePage(ByVal source As GdPicturePDF, ByVal page As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function MergeDocuments(ByVal documents As GdPicturePDF()) As GdPicturePDF
        Throw New NotImplementedException()
    End Function
    Public Function RenderPageToGdPictureImage(ByVal dpi As Single, ByVal renderFormFields As Boolean) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetPageImageCount() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetPageImageResName(ByVal imageIndex As Integer) As String
        Throw New NotImplementedException()
    End Function
    Public Function GetPageImageCoordinates(ByVal imageIndex As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef x3 As Single, ByRef y3 As Single) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function ExtractPageImage(ByVal imageIndex As Integer) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function DeleteImage(ByVal imageName As String) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function AddImageFromGdPictureImage(ByVal imageId As Integer, ByVal imageMask As Boolean, ByVal drawImage As Boolean) As String
        Throw New NotImplementedException()
    End Function
    Public Function SaveGraphicsState() As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function DrawImage(ByVal imageName As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Sub SetJpegQuality(ByVal quality As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub SetCompressionForBitonalImage(ByVal compression As PdfCompression)
        Throw New NotImplementedException()
    End Sub
    Public Sub SetCompressionForColorImage(ByVal compression As PdfCompression)
        Throw New NotImplementedException()
    End Sub
    ''' <summary>The document as it stands now, saved as PDF bytes (for the viewer); Nothing
    ''' when no document is open.</summary>
    Friend Function GetDocumentBytes() As Byte()
        Throw New NotImplementedException()
    End Function
    Public Sub EnableCompression(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub

End Class
