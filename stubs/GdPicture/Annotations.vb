' Stand-in for the GdPicture imaging SDK: the annotations a GdViewer holds. Positions and sizes
' are in inches on the page; Left and Top give the centre of the annotation.
Public MustInherit Class Annotation
    Public Enum GdPictureAnnotationType
        AnnotationTypeText = 1
        AnnotationTypeRectangleHighlighter = 2
    End Enum

    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single
    Public Property Height As Single

    Public MustOverride Function GetAnnotationType() As GdPictureAnnotationType
End Class

Public Class AnnotationText
    Inherits Annotation

    Public Property Text As String
    Public Property FontName As String
    Public Property FontSize As Single
    Public Property FontStyle As FontStyle
    Public Property ForeColor As Color
    Public Property FillColor As Color
    Public Property StrokeColor As Color
    Public Property HasBorder As Boolean
    Public Property Stroke As Boolean
    Public Property BorderWidth As Single

    Public Overrides Function GetAnnotationType() As GdPictureAnnotationType
        Return GdPictureAnnotationType.AnnotationTypeText
    End Function
End Class

Public Class AnnotationRectangleHighlighter
    Inherits Annotation

    Public Property FillColor As Color

    Public Overrides Function GetAnnotationType() As GdPictureAnnotationType
        Return GdPictureAnnotationType.AnnotationTypeRectangleHighlighter
    End Function
End Class
