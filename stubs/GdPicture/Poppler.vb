' Stand-in for the GdPicture imaging SDK: page text, word positions and page images of a PDF,
' handed on to Debian's poppler-utils (pdftotext, pdftoppm, pdfimages).
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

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
        Return Encoding.UTF8.GetString(Run("pdftotext", String.Format("-q -enc UTF-8 -nopgbrk -f {0} -l {0}", page), pdf, "-"))
    End Function

    ''' <summary>The words of one page (1-based) in reading order, from pdftotext -bbox.</summary>
    Friend Function PageWords(ByVal pdf As Byte(), ByVal page As Integer) As List(Of PdfWord)
        Dim html As String = Encoding.UTF8.GetString(Run("pdftotext", String.Format("-q -bbox -enc UTF-8 -f {0} -l {0}", page), pdf, "-"))
        Dim words As New List(Of PdfWord)
        For Each m As Match In Regex.Matches(html, "<word xMin=""([^""]+)"" yMin=""([^""]+)"" xMax=""([^""]+)"" yMax=""([^""]+)"">(.*?)</word>")
            words.Add(New PdfWord With {
                .Left = Single.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture),
                .Top = Single.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture),
                .Right = Single.Parse(m.Groups(3).Value, CultureInfo.InvariantCulture),
                .Bottom = Single.Parse(m.Groups(4).Value, CultureInfo.InvariantCulture),
                .Text = WebUtility.HtmlDecode(m.Groups(5).Value)})
        Next
        Return words
    End Function

    ''' <summary>One page (1-based) rendered by pdftoppm at the given resolution; the bitmap
    ''' carries that resolution.</summary>
    Friend Function RenderPage(ByVal pdf As Byte(), ByVal page As Integer, ByVal dpi As Single) As Bitmap
        Dim png As Byte() = Run("pdftoppm", String.Format(CultureInfo.InvariantCulture, "-q -png -singlefile -r {0:0.##} -f {1} -l {1}", dpi, page), pdf)
        If png.Length = 0 Then Return Nothing
        Dim bmp As New Bitmap(New MemoryStream(png))
        bmp.SetResolution(dpi, dpi)
        Return bmp
    End Function

    ''' <summary>The image XObject with the given object number, as one page (1-based) draws it,
    ''' decoded by pdfimages; Nothing when the page does not draw it.</summary>
    Friend Function PageImage(ByVal pdf As Byte(), ByVal page As Integer, ByVal objectNumber As Integer) As Bitmap
        Dim pages As String = String.Format("-q -f {0} -l {0}", page)
        ' pdfimages -list columns: page num type width height color comp bpc enc interp object ID ...
        Dim num As String = Nothing
        For Each line As String In Encoding.UTF8.GetString(Run("pdfimages", pages & " -list", pdf)).Split(ChrW(10)).Skip(2)
            Dim cells As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If cells.Length > 10 AndAlso (cells(2) = "image" OrElse cells(2) = "stencil") AndAlso cells(10) = CStr(objectNumber) Then
                num = cells(1)
                Exit For
            End If
        Next
        If num Is Nothing Then Return Nothing
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Try
            Run("pdfimages", pages & " -png", pdf, """" & Path.Combine(folder, "img") & """")
            Dim file As String = Path.Combine(folder, "img-" & num.PadLeft(3, "0"c) & ".png")
            If Not IO.File.Exists(file) Then Return Nothing
            Return New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Function

    ''' <summary>Runs a poppler tool on the PDF written to a temporary file, followed by output;
    ''' returns what the tool writes to its standard output.</summary>
    Private Function Run(ByVal tool As String, ByVal options As String, ByVal pdf As Byte(), Optional ByVal output As String = "") As Byte()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
        IO.File.WriteAllBytes(file, pdf)
        Try
            Dim info As New ProcessStartInfo(tool, options & " """ & file & """ " & output)
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            info.CreateNoWindow = True
            Using process As Process = Process.Start(info), result As New MemoryStream()
                process.StandardOutput.BaseStream.CopyTo(result)
                process.WaitForExit()
                Return result.ToArray()
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Function

End Module
