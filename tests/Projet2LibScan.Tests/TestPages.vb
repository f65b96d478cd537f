Imports System.Drawing.Imaging
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports Xunit

' Windows, the shared image table and the feeder variable are process-wide: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test inputs made here: page images with words drawn at 200 dpi, blank pages, PDFs with text
''' (PDFsharp), and what a PDF holds (pdftotext, page sizes and rotations).
''' </summary>
Friend Module TestPages

    Friend Const Dpi As Single = 200

    ''' <summary>A new folder under the temp folder; the caller deletes it.</summary>
    Friend Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "p2ls-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A white page with the words in black, DejaVu Sans 40 pt.</summary>
    Friend Function WordsPage(ByVal words As String, Optional ByVal width As Integer = 1400, Optional ByVal height As Integer = 600) As Bitmap
        Dim page As Bitmap = BlankPage(width, height)
        Using g As Graphics = Graphics.FromImage(page), font As New Font("DejaVu Sans", 40)
            g.DrawString(words, font, Brushes.Black, 60, height \ 3)
        End Using
        Return page
    End Function

    Friend Function BlankPage(ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim page As New Bitmap(width, height, PixelFormat.Format24bppRgb)
        page.SetResolution(Dpi, Dpi)
        Using g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
        End Using
        Return page
    End Function

    ''' <summary>The page as TIFF bytes that keep its resolution (libgdiplus would drop it).</summary>
    Friend Function TiffBytes(ByVal page As Bitmap) As Byte()
        Using imaging As New GdPicture.GdPictureImaging()
            Dim id As Integer = imaging.CreateGdPictureImageFromBitmap(page)
            Dim bytes As Byte() = Nothing
            imaging.SaveAsByteArray(id, bytes, 0, GdPicture.DocumentFormat.DocumentFormatTIFF, 65536)
            imaging.ReleaseGdPictureImage(id)
            Return bytes
        End Using
    End Function

    Friend Function Decode(ByVal bytes As Byte()) As Bitmap
        Return New Bitmap(New MemoryStream(bytes))
    End Function

    ''' <summary>Share of the pixels that are ink: darker than three quarters of white.</summary>
    Friend Function Ink(ByVal image As Bitmap) As Double
        Dim px As Integer() = Pixels(image)
        Return px.Count(Function(p) Color.FromArgb(p).GetBrightness() < 0.75) / px.Length
    End Function

    ''' <summary>Bits a pixel needs: 1 for black and white only, 8 for grays, 24 for colour.</summary>
    Friend Function Depth(ByVal image As Bitmap) As Integer
        Dim colours As Color() = Pixels(image).Distinct().Select(Function(p) Color.FromArgb(p)).ToArray()
        If colours.Any(Function(c) c.R <> c.G OrElse c.R <> c.B) Then Return 24
        Return If(colours.All(Function(c) c.R = 0 OrElse c.R = 255), 1, 8)
    End Function

    Private Function Pixels(ByVal image As Bitmap) As Integer()
        Using copy As New Bitmap(image.Width, image.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(copy)
                g.DrawImage(image, 0, 0, image.Width, image.Height)
            End Using
            Dim bits As BitmapData = copy.LockBits(New Rectangle(Point.Empty, copy.Size), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim px(copy.Width * copy.Height - 1) As Integer
            Runtime.InteropServices.Marshal.Copy(bits.Scan0, px, 0, px.Length)
            copy.UnlockBits(bits)
            Return px
        End Using
    End Function

    ''' <summary>A PDF of Letter pages, each with its line of text near the top (PDFsharp).</summary>
    Friend Function TextPdf(ParamArray pages() As String) As Byte()
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DejaVuFonts()
        Using document As New PdfDocument()
            For Each text As String In pages
                Dim page As PdfPage = document.AddPage()
                page.Size = PdfSharp.PageSize.Letter
                Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                    gfx.DrawString(text, New XFont("DejaVu Sans", 20), XBrushes.Black, 72, 144)
                End Using
            Next
            Using stream As New MemoryStream()
                document.Save(stream, False)
                Return stream.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>The text of every page, as pdftotext reads it.</summary>
    Friend Function PdfText(ByVal pdf As Byte()) As String
        Dim file As String = Path.GetTempFileName()
        Try
            System.IO.File.WriteAllBytes(file, pdf)
            Dim info As New ProcessStartInfo("pdftotext", "-q """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using tool As Process = Process.Start(info)
                Dim text As String = tool.StandardOutput.ReadToEnd()
                tool.WaitForExit()
                Return text
            End Using
        Finally
            System.IO.File.Delete(file)
        End Try
    End Function

    ''' <summary>Each page's size in points, width x height, and its /Rotate, as "612x792@90".</summary>
    Friend Function PageShapes(ByVal pdf As Byte()) As String()
        Using document As PdfDocument = PdfReader.Open(New MemoryStream(pdf), PdfDocumentOpenMode.Import)
            Return document.Pages.Cast(Of PdfPage)().Select(Function(p) CInt(p.MediaBox.Width) & "x" & CInt(p.MediaBox.Height) & "@" & p.Rotate).ToArray()
        End Using
    End Function

    ''' <summary>PDFsharp's text needs fonts on Linux: DejaVu Sans from fonts-dejavu-core.</summary>
    Private Class DejaVuFonts
        Implements IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("DejaVuSans")
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf")
        End Function
    End Class

End Module
