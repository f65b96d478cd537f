' Stand-in for Aspose.Pdf: only what ScanHelpers.ApplyPdfTextStamp and the proxies use, a text
' stamp put on each page of a PDF, handed on to PDFsharp. Text is set in DejaVu Sans
' (Debian's fonts-dejavu-core).
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Public Class Document
    Implements IDisposable

    Private ReadOnly _pdf As PdfDocument

    Public Sub New(ByVal stream As Stream)
        _pdf = PdfReader.Open(stream, PdfDocumentOpenMode.Modify)
    End Sub

    Public ReadOnly Property Pages As IEnumerable(Of Page)
        Get
            ' Each read gives a fresh list of new wrappers, not Aspose's 1-based page collection.
            Return _pdf.Pages.Cast(Of PdfPage)().Select(Function(p) New Page(p)).ToList()
        End Get
    End Property

    Public Sub Optimize()
        _pdf.Options.CompressContentStreams = True
    End Sub

    Public Sub Save(ByVal stream As Stream)
        _pdf.Save(stream, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _pdf.Dispose()
    End Sub
End Class

Public Class Page
    Private ReadOnly _page As PdfPage

    Friend Sub New(ByVal page As PdfPage)
        _page = page
    End Sub

    Public ReadOnly Property Rect As Rectangle
        Get
            Return New Rectangle(_page.Width.Point, _page.Height.Point)
        End Get
    End Property

    ''' <summary>Draws the stamp's text at the centre of the page, turned by RotateAngle degrees
    ''' and scaled by Zoom, with its colour and opacity.</summary>
    Public Sub AddStamp(ByVal stamp As TextStamp)
        Dim text As Facades.FormattedText = stamp.FormattedText
        Using gfx As XGraphics = XGraphics.FromPdfPage(_page, XGraphicsPdfPageOptions.Append)
            Dim c As Facades.FontColor = text.Color
            Dim brush As New XSolidBrush(XColor.FromArgb(CInt(stamp.Opacity * 255), c.Red, c.Green, c.Blue))
            ' The stamp is always centred: its alignment properties are never read here, whereas
            ' Aspose places the stamp by them.
            gfx.TranslateTransform(_page.Width.Point / 2, _page.Height.Point / 2)
            gfx.RotateTransform(-stamp.RotateAngle)
            gfx.ScaleTransform(stamp.Zoom)
            gfx.DrawString(text.Text, text.Font, brush, New XPoint(0, 0), XStringFormats.Center)
        End Using
    End Sub
End Class

Public Class Rectangle
    Public Sub New(ByVal width As Double, ByVal height As Double)
        Me.Width = width
        Me.Height = height
    End Sub

    Public ReadOnly Property Width As Double
    Public ReadOnly Property Height As Double
End Class

Public Enum HorizontalAlignment
    Center = 2
End Enum

Public Enum VerticalAlignment
    Center = 2
End Enum

Public MustInherit Class Stamp
    Public Property Opacity As Double = 1
    Public Property RotateAngle As Double
    Public Property Zoom As Double = 1
    Public Property HorizontalAlignment As HorizontalAlignment = HorizontalAlignment.Center
    Public Property VerticalAlignment As VerticalAlignment = VerticalAlignment.Center
End Class

Public Class TextStamp
    Inherits Stamp

    Public Sub New(ByVal text As Facades.FormattedText)
        FormattedText = text
    End Sub

    Friend ReadOnly Property FormattedText As Facades.FormattedText
End Class
