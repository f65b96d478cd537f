' Stand-in for the GdPicture imaging SDK: the one process-wide table of images shared by every
' GdPictureImaging, GdPicturePDF and GdViewer object. Ids start at 1; 0 means "no image".
Friend Module ImageStore
    Private ReadOnly _images As New Dictionary(Of Integer, Bitmap)
    Private _lastId As Integer

    Friend Function Add(ByVal image As Bitmap) As Integer
        If image Is Nothing Then Return 0
        SyncLock _images
            _lastId += 1
            _images(_lastId) = image
            Return _lastId
        End SyncLock
    End Function

    ''' <summary>The image of an id, or Nothing for an unknown or released id.</summary>
    Friend Function Item(ByVal id As Integer) As Bitmap
        SyncLock _images
            Dim image As Bitmap = Nothing
            _images.TryGetValue(id, image)
            Return image
        End SyncLock
    End Function

    ''' <summary>Puts a new image under an existing id and disposes the old one.</summary>
    Friend Function Replace(ByVal id As Integer, ByVal image As Bitmap) As Boolean
        SyncLock _images
            Dim old As Bitmap = Nothing
            If Not _images.TryGetValue(id, old) Then Return False
            _images(id) = image
            If old IsNot image Then old.Dispose()
            Return True
        End SyncLock
    End Function

    ''' <summary>Frees an id. An unknown or already released id is ignored.</summary>
    Friend Function Release(ByVal id As Integer) As Boolean
        SyncLock _images
            Dim old As Bitmap = Nothing
            If Not _images.TryGetValue(id, old) Then Return False
            _images.Remove(id)
            old.Dispose()
            Return True
        End SyncLock
    End Function
End Module
