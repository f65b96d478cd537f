Imports GdPicture

Namespace Projet2LibScan
Partial Public Class ImgDoc

  ''' <summary>
  ''' Signature for a progress update: the current page index, the total pages, a message, and the
  ''' label and progress bar to write to, both passed ByRef.
  ''' </summary>
  Public Delegate Sub set_bgwProgress_Handler(indPage As Integer, nbPages As Integer, mes As String, ByRef vLabel As Label, ByRef vPg As ProgressBar)
  ''' <summary>
  ''' Signature for preparing a progress bar for nbPages pages before any updates arrive.
  ''' </summary>
  Public Delegate Sub init_bgwProgress_Handler(nbPages As Integer, ByRef vPg As ProgressBar)

  ''' <summary>
  ''' Copies the given page of source into target and returns the library status. The key pair is
  ''' unused.
  ''' </summary>
  Friend Shared Function ClonePdfPage(ByVal target As GdPicturePDF, ByVal source As GdPicturePDF, ByVal page As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
    Return target.ClonePage(source, page)
  End Function

  Friend Shared Function GetListColumns(ByVal list As ListView, ByVal key1 As Integer, ByVal key2 As Integer) As ListView.ColumnHeaderCollection
    Return list.Columns
  End Function

  ''' <summary>
  ''' Unlike GetThumbnail, this returns an Image object rather than an image id.
  ''' </summary>
  Friend Shared Function GetPageThumbnail(ByVal viewer As GdViewer, ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color, ByVal key1 As Integer, ByVal key2 As Integer) As Image
    Return viewer.GetPageThumbnailAsBitmap(width, height, page, backColor)
  End Function

  ''' <summary>
  ''' left, top, width and height are ByRef outputs. An Xor value other than 13 or 14 leaves them at
  ''' the caller's values.
  ''' </summary>
  Friend Shared Sub GetViewArea(ByVal viewer As GdViewer, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single, ByVal key1 As Integer, ByVal key2 As Integer)
    ' 13 reads the current rectangle, 14 the part of the document that is on screen.
    Select Case key2 Xor key1
      Case 13
        viewer.GetRectCoordinatesOnDocument(left, top, width, height)
      Case 14
        viewer.GetVisibleAreaOnDocument(left, top, width, height)
    End Select
  End Sub

  ''' <summary>
  ''' 62 gives PageWidth, 63 PageHeight and 64 PageCount. Any other Xor value returns 0.
  ''' </summary>
  Friend Shared Function GetViewerValue(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
    Select Case key2 Xor key1
      Case 62
        Return viewer.PageWidth
      Case 63
        Return viewer.PageHeight
      Case 64
        Return viewer.PageCount
    End Select
    Return 0
  End Function

  ''' <summary>
  ''' Shows only the exception message in an exclamation box and returns once the user closes it.
  ''' The stack trace is not shown.
  ''' </summary>
  Friend Shared Sub ReportException(ByVal ex As Exception, ByVal key1 As Integer, ByVal key2 As Integer)
    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
  End Sub

  Friend Shared Function ShowPrintDialog(ByVal viewer As GdViewer, ByVal owner As IWin32Window, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
    Return viewer.PrintDialog(owner)
  End Function

End Class
End Namespace
