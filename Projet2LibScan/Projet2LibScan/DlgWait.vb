Imports System.Threading
Imports GdPicture

Namespace Projet2LibScan
''' <summary>
''' "Please wait" dialog shown on its own thread while a page is acquired.
''' </summary>
Public Class DlgWait
  Inherits Form

  Private lbMessage As Label

  ''' <summary>
  ''' Builds the dialog in code with a fixed border and no control box, so the title bar offers
  ''' neither resizing nor a close button.
  ''' </summary>
  Public Sub New(ByVal title As String, ByVal message As String)
    Me.Text = title
    Me.FormBorderStyle = FormBorderStyle.FixedDialog
    Me.ControlBox = False
    Me.ClientSize = New Size(320, 80)
    lbMessage = New Label()
    ' Docked to fill and centred both ways, the label keeps the message in the middle of the 320
    ' by 80 client area.
    lbMessage.Dock = DockStyle.Fill
    lbMessage.TextAlign = ContentAlignment.MiddleCenter
    lbMessage.Text = message
    Me.Controls.Add(lbMessage)
  End Sub

  ''' <summary>
  ''' value means degrees for 71 and a page number for 72. Other Xor values do nothing.
  ''' </summary>
  Friend Shared Sub ApplyPageOperation(ByVal pdf As GdPicturePDF, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
    ' 71 rotates the current page by value degrees, 72 deletes page value.
    Select Case key2 Xor key1
      Case 71
        pdf.RotatePage(value)
      Case 72
        pdf.DeletePage(value)
    End Select
  End Sub

  ''' <summary>
  ''' Thread.Abort raises ThreadAbortException inside the target thread. On .NET Core and later it
  ''' throws PlatformNotSupportedException instead.
  ''' </summary>
  Friend Shared Sub ControlThread(ByVal thread As Thread, ByVal key1 As Integer, ByVal key2 As Integer)
    ' 113 starts the thread, 114 ends it.
    Select Case key2 Xor key1
      Case 113
        thread.Start()
      Case 114
        thread.Abort()
    End Select
  End Sub

  Friend Shared Sub EnableCompression(ByVal pdf As GdPicturePDF, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
    pdf.EnableCompression(value)
  End Sub

  ''' <summary>
  ''' Returns the local time from Now. The key pair is unused.
  ''' </summary>
  Friend Shared Function GetCurrentTime(ByVal key1 As Integer, ByVal key2 As Integer) As Date
    Return Now
  End Function

  Friend Shared Function GetDimension(ByVal target As Control, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
    ' 51 gives the width, 52 the height.
    Select Case key2 Xor key1
      Case 51
        Return target.Width
      Case 52
        Return target.Height
    End Select
    ' Other Xor values return 0 rather than a real size.
    Return 0
  End Function

  Friend Shared Function GetPageHeight(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer) As Single
    Return pdf.GetPageHeight()
  End Function

  Friend Shared Function GetSourceName(ByVal imaging As GdPictureImaging, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
    Return imaging.WiaGetSourceName(index)
  End Function

  Friend Shared Function GetZoomMode(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer) As ViewerZoomMode
    Return viewer.ZoomMode
  End Function

  ''' <summary>
  ''' Returns Object because CompareObjectGreater is late-bound. ComputeScaleFactor therefore wraps
  ''' the result in CBool. The keys are not read.
  ''' </summary>
  Friend Shared Function IsGreater(ByVal left As Object, ByVal right As Object, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Object
    Return Microsoft.VisualBasic.CompilerServices.Operators.CompareObjectGreater(left, right, textCompare)
  End Function

  ''' <summary>
  ''' Calls MergeDocuments on the first document with the array and returns the resulting document
  ''' object.
  ''' </summary>
  Friend Shared Function MergeDocuments(ByVal first As GdPicturePDF, ByVal documents() As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer) As GdPicturePDF
    Return first.MergeDocuments(documents)
  End Function

  Friend Shared Function RunImagingSetup(ByVal imaging As GdPictureImaging, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
    ' 56 lets the user pick the WIA source, 57 resets the OCR engine options.
    Select Case key2 Xor key1
      Case 56
        Return imaging.WiaSelectSource()
      Case 57
        Return imaging.OCRTesseractApplyDefaults()
    End Select
    ' InvalidParameter is returned for any Xor value other than 56 or 57, and then no setup runs.
    Return GdPictureStatus.InvalidParameter
  End Function

  Friend Shared Sub SetAutoSize(ByVal viewer As GdViewer, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
    viewer.AutoSize = value
  End Sub

  ''' <summary>
  ''' Sets ZoomMode directly, with no check of the key pair.
  ''' </summary>
  Friend Shared Sub SetZoomMode(ByVal viewer As GdViewer, ByVal mode As ViewerZoomMode, ByVal key1 As Integer, ByVal key2 As Integer)
    viewer.ZoomMode = mode
  End Sub

End Class
End Namespace
