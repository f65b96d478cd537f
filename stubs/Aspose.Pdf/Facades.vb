' Stand-in for Aspose.Pdf: the formatted text of a stamp, measured with PDFsharp.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

Namespace Facades

    Public Enum FontStyle
        Bold = 5
    End Enum

    Public Enum EncodingType
        Winansi = 5
    End Enum

    Public Class FontColor
        Public Sub New(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer)
            Me.Red = red
            Me.Green = green
            Me.Blue = blue
        End Sub

        Friend ReadOnly Property Red As Integer
        Friend ReadOnly Property Green As Integer
        Friend ReadOnly Property Blue As Integer
    End Class

    Public Class FormattedText
        Public Sub New(ByVal text As String, ByVal color As FontColor, ByVal style As FontStyle, ByVal encoding As EncodingType, ByVal embed As Boolean, ByVal size As Single)
            DejaVuFonts.Register()
            Me.Text = If(text, String.Empty)
            Me.Color = color
            ' Always DejaVu Sans, bold or regular; the encoding and embed arguments are ignored
            ' here, whereas Aspose applies the encoding and embeds the font when embed is True.
            Font = New XFont("DejaVu Sans", size, If(style = FontStyle.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
            Dim measured As XSize = XGraphics.CreateMeasureContext(New XSize(1000, 1000), XGraphicsUnit.Point, XPageDirection.Downwards).MeasureString(Me.Text, Font)
            TextWidth = CSng(measured.Width)
            TextHeight = CSng(measured.Height)
        End Sub

        Friend ReadOnly Property Text As String
        Friend ReadOnly Property Color As FontColor
        Friend ReadOnly Property Font As XFont
        Public ReadOnly Property TextWidth As Single
        Public ReadOnly Property TextHeight As Single
    End Class

    ''' <summary>Gives PDFsharp the DejaVu Sans faces of Debian's fonts-dejavu-core.</summary>
    Friend Class DejaVuFonts
        Implements IFontResolver

        Private Const Folder As String = "/usr/share/fonts/truetype/dejavu/"

        Friend Shared Sub Register()
            If GlobalFontSettings.FontResolver Is Nothing Then
                GlobalFontSettings.FontResolver = New DejaVuFonts()
            End If
        End Sub

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(bold, "DejaVuSans-Bold", "DejaVuSans"))
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return IO.File.ReadAllBytes(Folder & faceName & ".ttf")
        End Function
    End Class

End Namespace
