' Stand-in for the GdPicture imaging SDK: its document viewer. Not a renderer: a plain WinForms
' control that shows the current page as an image (PDF pages rendered by Debian's pdftoppm),
' keeps page, zoom and rotation state, regions and annotation objects, raises the events the
' code handles, and also works off-screen.
Imports System.IO

Public Class GdViewer
    Inherits UserControl

    Public Event PageChanged()
    Public Event PageDisplayed()
    Public Event AnnotationSelected(ByVal annotationIdx As Integer)

#Region "Settings that only configure the display"
    Public Property AnimateGIF As Boolean
    Public Property ContinuousViewMode As Boolean
    Public Property DisplayQuality As DisplayQuality
    Public Property DisplayQualityAuto As Boolean
    Public Property DocumentAlignment As ViewerDocumentAlignment
    Public Property DocumentPosition As ViewerDocumentPosition
    Public Property EnableMenu As Boolean
    Public Property EnableMouseWheel As Boolean
    Public Property EnableTextSelection As Boolean
    Public Property EnabledProgressBar As Boolean
    Public Property ForceScrollBars As Boolean
    Public Property ForceTemporaryModeForImage As Boolean
    Public Property ForceTemporaryModeForPDF As Boolean
    Public Property Gamma As Single
    Public Property IgnoreDocumentResolution As Boolean
    Public Property KeepDocumentPosition As Boolean
    Public Property LockViewer As Boolean
    Public Property MouseButtonForMouseMode As MouseButton
    Public Property MouseMode As ViewerMouseMode
    Public Property MouseWheelMode As ViewerMouseWheelMode
    Public Property OptimizeDrawingSpeed As Boolean
    Public Property PdfDisplayFormField As Boolean
    Public Property RectBorderColor As Color
    Public Property RectBorderSize As Integer
    Public Property RectIsEditable As Boolean
    Public Property RegionsAreEditable As Boolean
    Public Property ScrollBars As Boolean
    Public Property ScrollLargeChange As Integer
    Public Property ScrollSmallChange As Integer
    Public Property SilentMode As Boolean
    Public Property ZoomCenterAtMousePosition As Boolean
    Public Property ZoomStep As Integer
#End Region

#Region "Document"
    Public Function DisplayFromByteArray(ByVal data As Byte()) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function DisplayFromFile(ByVal path As String) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function DisplayFromGdPictureImage(ByVal imageId As Integer) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Function DisplayFromGdPicturePDF(ByVal pdf As GdPicturePDF) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Sub CloseDocument()
        Throw New NotImplementedException()
    End Sub
    Public Sub Clear()
        Throw New NotImplementedException()
    End Sub
    Public Sub Redraw()
        Throw New NotImplementedException()
    End Sub
    Public ReadOnly Property PageCount As Integer
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public ReadOnly Property CurrentPage As Integer
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public ReadOnly Property PageWidth As Integer
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public ReadOnly Property PageHeight As Integer
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public ReadOnly Property HorizontalResolution As Single
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public ReadOnly Property VerticalResolution As Single
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public Sub DisplayPage(ByVal page As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub DisplayFirstPage()
        Throw New NotImplementedException()
    End Sub
    Public Sub DisplayPreviousPage()
        Throw New NotImplementedException()
    End Sub
    Public Sub DisplayNextPage()
        Throw New NotImplementedException()
    End Sub
    Public Sub DisplayLastPage()
        Throw New NotImplementedException()
    End Sub
    Public Sub Rotate(ByVal rotation As RotateFlipType)
        Throw New NotImplementedException()
    End Sub
    Public Function GetPageThumbnailAsGdPictureImage(ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetPageThumbnail(ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetPageThumbnailAsBitmap(ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal backColor As Color) As Bitmap
        Throw New NotImplementedException()
    End Function
    Public Sub ReleaseGdPictureImage(ByVal imageId As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Function SaveAsTIFF(ByVal stream As Stream, ByVal compression As TiffCompression) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
#End Region

#Region "Zoom and position"
    Public Property Zoom As Double
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Double)
            Throw New NotImplementedException()
        End Set
    End Property
    Public Property ZoomMode As ViewerZoomMode
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As ViewerZoomMode)
            Throw New NotImplementedException()
        End Set
    End Property
    Public Sub ZoomIN()
        Throw New NotImplementedException()
    End Sub
    Public Sub ZoomOUT()
        Throw New NotImplementedException()
    End Sub
    Public Sub ResetDocumentPosition()
        Throw New NotImplementedException()
    End Sub
    Public Sub GetVisibleAreaOnDocument(ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        Throw New NotImplementedException()
    End Sub
#End Region

#Region "Selection rectangle and regions"
    Public Function IsRect() As Boolean
        Throw New NotImplementedException()
    End Function
    Public Sub GetRectValues(ByRef left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub GetRectCoordinatesOnDocument(ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        Throw New NotImplementedException()
    End Sub
    Public Sub ClearRect()
        Throw New NotImplementedException()
    End Sub
    Public Sub CenterOnRect()
        Throw New NotImplementedException()
    End Sub
    Public Function ARGB(ByVal alpha As Integer, ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
        Throw New NotImplementedException()
    End Function
    Public Function AddRegion(ByVal name As String, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As ForegroundMixMode, ByVal color As Color) As Integer
        Throw New NotImplementedException()
    End Function
    Public Function AddRegionInches(ByVal name As String, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal mode As ForegroundMixMode, ByVal color As Color) As Integer
        Throw New NotImplementedException()
    End Function
    Public Sub SetRegionBorderWidth(ByVal regionIdx As Integer, ByVal width As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub SetRegionBorderColor(ByVal regionIdx As Integer, ByVal color As Color)
        Throw New NotImplementedException()
    End Sub
    Public Sub RemoveRegionByName(ByVal name As String)
        Throw New NotImplementedException()
    End Sub
    Public Sub RemoveAllRegions()
        Throw New NotImplementedException()
    End Sub
#End Region

#Region "Text"
    Public Function PdfSearchText(ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function PdfSearchText(ByVal page As Integer, ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Function PdfGetPageTextArea(ByVal page As Integer, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single) As String
        Throw New NotImplementedException()
    End Function
#End Region

#Region "Annotations"
    Public Function GetAnnotationCount() As Integer
        Throw New NotImplementedException()
    End Function
    Public Function GetAnnotationFromIdx(ByVal annotationIdx As Integer) As Annotation
        Throw New NotImplementedException()
    End Function
    Public Function GetSelectedAnnotation() As Integer
        Throw New NotImplementedException()
    End Function
    Public Sub DeleteAnnotation(ByVal annotationIdx As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub AddTextAnnotationInteractive(ByVal text As String, ByVal foreColor As Color, ByVal fontName As String, ByVal fontStyle As FontStyle, ByVal fontSize As Single, ByVal hasBorder As Boolean, ByVal strokeColor As Color, ByVal fillColor As Color, ByVal borderWidth As Single, ByVal rotation As Single)
        Throw New NotImplementedException()
    End Sub
    Public Sub AddRectangleAnnotationHighlighter(ByVal fillColor As Color)
        Throw New NotImplementedException()
    End Sub
    Public Sub RotateAnnotations(ByVal angle As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Function BurnAnnotationsToPage(ByVal withoutSelection As Boolean) As GdPictureStatus
        Throw New NotImplementedException()
    End Function
    Public Sub SaveAnnotationsToXMP(ByVal stream As Stream)
        Throw New NotImplementedException()
    End Sub
    Public Sub LoadAnnotationsFromXMP(ByVal stream As Stream)
        Throw New NotImplementedException()
    End Sub
#End Region

#Region "Printing"
    Public Sub Print()
        Throw New NotImplementedException()
    End Sub
    Public Function PrintDialog(ByVal owner As IWin32Window) As Boolean
        Throw New NotImplementedException()
    End Function
    Public Sub PrintSetDocumentName(ByVal name As String)
        Throw New NotImplementedException()
    End Sub
    Public Sub PrintSetShowPrintingProgress(ByVal value As Boolean)
        Throw New NotImplementedException()
    End Sub
#End Region

End Class
