Imports System.IO
Imports System.Reflection
Imports App.Views
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports Projet2LibScan
Imports Projet3
Imports Xunit

''' <summary>
''' The document viewer's jobs: CollectionHelper opened as frmPageView.ViewDocument opens
''' it, on a PDF made here with known words on each page.
''' </summary>
Public Class ViewerTests
    Implements IDisposable

    ' "harbour" twice on page 1 and once on page 3.
    Private Shared ReadOnly Words As String() = {"harbour one harbour", "lighthouse", "harbour again", "pier"}
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "Projet3Viewer_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly viewers As New List(Of CollectionHelper)

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    ''' <summary>Each viewer is closed as its user closes it, which releases it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each viewer As CollectionHelper In viewers.Where(Function(v) Not v.IsDisposed)
            viewer.Close()
        Next
        Directory.Delete(folder, True)
    End Sub

#Region "Helpers"
    ''' <summary>A PDF of Letter pages, each with its line of text (PDFsharp, DejaVu Sans).</summary>
    Private Shared Function TextPdf(ParamArray pages() As String) As Byte()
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

    Private Class DejaVuFonts
        Implements IFontResolver
        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("DejaVuSans")
        End Function
        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf")
        End Function
    End Class

    ''' <summary>Each page's text, and its /Rotate, as "lighthouse@90".</summary>
    Private Shared Function Pages(ByVal pdf As Byte()) As String()
        Using document As PdfDocument = PdfReader.Open(New MemoryStream(pdf), PdfDocumentOpenMode.Import)
            Return Enumerable.Range(0, document.PageCount).Select(Function(i) PageText(pdf, i + 1) & "@" & document.Pages(i).Rotate).ToArray()
        End Using
    End Function

    Private Shared Function PageText(ByVal pdf As Byte(), ByVal page As Integer) As String
        Dim file As String = Path.GetTempFileName()
        Try
            System.IO.File.WriteAllBytes(file, pdf)
            Dim info As New ProcessStartInfo("pdftotext", "-q -f " & page & " -l " & page & " """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using tool As Process = Process.Start(info)
                Dim text As String = tool.StandardOutput.ReadToEnd()
                tool.WaitForExit()
                Return text.Trim()
            End Using
        Finally
            System.IO.File.Delete(file)
        End Try
    End Function

    ''' <summary>The viewer as ViewDocument opens it: view option 0, the licence pair (read under
    ''' hidden names: Nothing), the PDF, the page box's size and the document's name (the PDF
    ''' extension after it is hidden: none); shown, and left until its thumbnails are all there.</summary>
    Private Function OpenViewer(ByVal pdf As Byte()) As CollectionHelper
        Dim viewer As New CollectionHelper(0, Nothing, Nothing, pdf, 380, 616, "Invoice")
        viewers.Add(viewer)
        viewer.Show()
        WaitFor(Function() viewer.lbNumPage.Text <> "Page" AndAlso Not viewer.lbWait.Visible)
        Return viewer
    End Function

    Friend Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
        Assert.True(done())
    End Sub

    Private Shared Function Doc(ByVal viewer As CollectionHelper) As ViewDoc
        Return viewer.Controls.OfType(Of ViewDoc)().Single()
    End Function

    ''' <summary>Answers, once, the first window that opens from now on for which answer picks a
    ''' button (Nothing: not this one), and tells whether one did.</summary>
    Private Shared Function AnswerDialog(ByVal answer As Func(Of Form, Button)) As Func(Of Boolean)
        Dim answered As Boolean = False
        Dim timer As New Timer With {.Interval = 100}
        Dim owners As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not owners.Contains(f)).ToArray()
                                       Dim button As Button = answer(dialog)
                                       If button IsNot Nothing Then
                                           answered = True
                                           button.PerformClick()
                                           Return
                                       End If
                                   Next
                                   timer.Start()
                               End Sub
        timer.Start()
        Return Function()
                   timer.Dispose()
                   Return answered
               End Function
    End Function

    ''' <summary>Exports as the button does, typing fileName into the save dialog; the file's bytes,
    ''' or Nothing when no dialog opened.</summary>
    Private Shared Function Export(ByVal viewer As CollectionHelper, ByVal fileName As String) As Byte()
        Dim opened As Func(Of Boolean) = AnswerDialog(Function(dialog)
                                                          Dim name As ComboBox = dialog.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Text = "Invoice")
                                                          If name Is Nothing Then Return Nothing
                                                          name.Text = fileName
                                                          Return CType(dialog.AcceptButton, Button)
                                                      End Function)
        ' A file already there: the dialog asks whether to replace it, and the answer is yes.
        Dim replace As Func(Of Boolean) = AnswerDialog(Function(dialog) If(dialog.GetType().Name = "MessageBoxForm", CType(dialog.AcceptButton, Button), Nothing))
        viewer.BtnExport.PerformClick()
        replace()
        If Not opened() Then Return Nothing
        Return File.ReadAllBytes(fileName)
    End Function

#End Region

    <Fact>
    Public Sub ViewerShowsTheDocumentWithItsThumbnails()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        Assert.Equal("1 / 4", viewer.lbNumPage.Text)
        Assert.Equal("Invoice", viewer.lbDoc.Text)
        Assert.Equal(4, viewer.dgr1.RowCount)
        Assert.True(viewer.dgr1.Rows(0).Selected)
        ' Each thumbnail is the page on a gray ground (a blank slot until it is made).
        Assert.Equal(4, viewer.ImageList1.Images.Count)
        For i As Integer = 0 To 3
            Using thumbnail As Bitmap = CType(viewer.ImageList1.Images(i), Bitmap)
                Assert.Equal(Color.Gray.ToArgb(), thumbnail.GetPixel(2, 60).ToArgb())
                Assert.Equal(Color.White.ToArgb(), thumbnail.GetPixel(60, 100).ToArgb())
            End Using
        Next
        ' The viewer fills the window right of the thumbnails.
        Dim view As ViewDoc = Doc(viewer)
        Assert.Equal(viewer.ClientSize.Width - 12, view.Right)
        Assert.Equal(viewer.ClientSize.Height - 12, view.Bottom)
    End Sub

    <Fact>
    Public Sub NavigationLandsOnThePageAsked()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        viewer.BtnDown.PerformClick()
        Assert.Equal("2 / 4", viewer.lbNumPage.Text)
        viewer.btnLast.PerformClick()
        Assert.Equal("4 / 4", viewer.lbNumPage.Text)
        viewer.btnUp.PerformClick()
        Assert.Equal("3 / 4", viewer.lbNumPage.Text)
        viewer.BtnFirst.PerformClick()
        Assert.Equal("1 / 4", viewer.lbNumPage.Text)
        ' A thumbnail clicked, the wheel over the thumbnails; the grid follows the page.
        Raise(viewer.dgr1, "OnCellClick", New DataGridViewCellEventArgs(0, 2))
        Assert.Equal("3 / 4", viewer.lbNumPage.Text)
        Raise(viewer.dgr1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120))
        Assert.Equal("4 / 4", viewer.lbNumPage.Text)
        Assert.Equal(3, viewer.dgr1.CurrentRow.Index)
        Raise(viewer.dgr1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
        Assert.Equal("3 / 4", viewer.lbNumPage.Text)
    End Sub

    <Fact>
    Public Sub ZoomButtonsChangeTheZoom()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        Dim view As ViewDoc = Doc(viewer)
        viewer.BtnZoom100.PerformClick()
        Assert.Equal(1.0, view.getZoom())
        viewer.BtnZoomPlus.PerformClick()
        Assert.Equal(1.2, view.getZoom(), 6)
        viewer.BtnZoomMinus.PerformClick()
        Assert.Equal(1.0, view.getZoom(), 6)
        ' Best fit: the whole page (Letter, rendered at 150 dpi) in the viewer.
        viewer.BtnZoomBestFit.PerformClick()
        Assert.Equal(Math.Min(view.Width / 1275.0, view.Height / 1650.0), view.getZoom(), 3)
    End Sub

    <Fact>
    Public Sub TextSearchFindsThePagesHoldingTheWord()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        viewer.btnLast.PerformClick()
        viewer.tbSearchText.Text = "harbour"
        ' Enter searches from the start, wherever the view stands.
        Raise(viewer.tbSearchText, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("1 / 4", viewer.lbNumPage.Text)
        ' Forward: page 1's second match, then page 3, then no more.
        viewer.BtnSearchNextText.PerformClick()
        Assert.Equal("1 / 4", viewer.lbNumPage.Text)
        viewer.BtnSearchNextText.PerformClick()
        Assert.Equal("3 / 4", viewer.lbNumPage.Text)
        viewer.BtnSearchNextText.PerformClick()
        Assert.Equal("3 / 4", viewer.lbNumPage.Text)
        ' Back: onto page 1's last match.
        viewer.BtnSearchPrevText.PerformClick()
        Assert.Equal("1 / 4", viewer.lbNumPage.Text)
        ' Another word, then one that is nowhere: the view stays.
        viewer.tbSearchText.Text = "lighthouse"
        Raise(viewer.tbSearchText, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("2 / 4", viewer.lbNumPage.Text)
        viewer.tbSearchText.Text = "pelican"
        Raise(viewer.tbSearchText, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        viewer.BtnSearchNextText.PerformClick()
        Assert.Equal("2 / 4", viewer.lbNumPage.Text)
        ' Whole words only: "harbo" is no word of the document.
        viewer.chkEntireW.Checked = True
        viewer.tbSearchText.Text = "harbo"
        Raise(viewer.tbSearchText, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("2 / 4", viewer.lbNumPage.Text)
    End Sub

    <Fact>
    Public Sub RotationTurnsTheViewOrTheSheet()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        ' Pivoter turns the page on the screen only.
        Dim screen As GdPicture.GdViewer = Doc(viewer).Controls.OfType(Of GdPicture.GdViewer)().Single()
        viewer.BtnZoom100.PerformClick()
        Dim upright As Size = screen.AutoScrollMinSize
        viewer.BtnRotate.PerformClick()
        Assert.Equal(New Size(upright.Height, upright.Width), screen.AutoScrollMinSize)

        ' Rotation offers the angles; the one chosen turns the selected sheet in the PDF.
        Raise(viewer.dgr1, "OnCellClick", New DataGridViewCellEventArgs(0, 1))
        viewer.BtnRotation.PerformClick()
        Assert.True(viewer.cms2.Visible)
        viewer.cms2Item1.PerformClick()
        viewer.cms2.Close()
        Dim pdf As Byte() = Export(viewer, Path.Combine(folder, "turned.pdf"))
        Assert.Equal({"harbour one harbour@0", "lighthouse@90", "harbour again@0", "pier@0"}, Pages(pdf))
    End Sub

    <Fact>
    Public Sub SheetRemovedThenExportedLeavesOnePageLess()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        Raise(viewer.dgr1, "OnCellClick", New DataGridViewCellEventArgs(0, 1))
        viewer.BtnRemove.PerformClick()
        Assert.Equal(3, viewer.dgr1.RowCount)
        Assert.Equal(3, viewer.ImageList1.Images.Count)
        Assert.Equal("2 / 3", viewer.lbNumPage.Text)
        Dim file As String = Path.Combine(folder, "Invoice.pdf")
        Assert.Equal({"harbour one harbour@0", "harbour again@0", "pier@0"}, Pages(Export(viewer, file)))
    End Sub

    <Fact>
    Public Sub ClosingReleasesTheViewer()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        Dim view As ViewDoc = Doc(viewer)
        Dim copy As String = CStr(GetType(CollectionHelper).GetField("newFileName", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(viewer))
        Assert.True(File.Exists(copy))
        viewer.BtnClose.PerformClick()
        Assert.True(view.IsDisposed)
        Assert.Equal(0, viewer.ImageList1.Images.Count)
        Assert.False(File.Exists(copy))
    End Sub

    <Fact>
    Public Sub PrintingGoesThroughThePrintDialog()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        ' The dialog lists the printers (none here) and prints on OK; cancelled, nothing prints.
        Dim opened As Func(Of Boolean) = AnswerDialog(Function(dialog) CType(dialog.CancelButton, Button))
        viewer.BtnSetupPrint.PerformClick()
        Assert.True(opened())
    End Sub

    <Fact>
    Public Sub RulesOfTheHeldDocument()
        Dim viewer As CollectionHelper = OpenViewer(TextPdf(Words))
        ' A right click selects the sheet under the mouse and opens the sheets' menu; several
        ' sheets selected go together, whatever the order they were picked in.
        Raise(viewer.dgr1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 20, 2 * 126 + 60, 0))
        Assert.True(viewer.cms6.Visible)
        Assert.Equal({2}, viewer.dgr1.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index))
        viewer.dgr1.Rows(3).Selected = True
        viewer.cms6Item1.PerformClick()
        viewer.cms6.Close()
        Assert.Equal("1 / 2", viewer.lbNumPage.Text)

        ' A file already there is replaced; one held open by another is left, with a message.
        Dim file As String = Path.Combine(folder, "Invoice.pdf")
        System.IO.File.WriteAllBytes(file, {1, 2, 3})
        Assert.Equal({"harbour one harbour@0", "lighthouse@0"}, Pages(Export(viewer, file)))
        Using holder As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim message As Func(Of Boolean) = AnswerDialog(Function(dialog) If(TypeOf dialog Is DlgQuestion, CType(dialog.AcceptButton, Button), Nothing))
            Export(viewer, file)
            Assert.True(message())
        End Using

        ' Convertir recompresses the PDF once and shows it again in a new viewer.
        Dim view As ViewDoc = Doc(viewer)
        viewer.BtnConv.PerformClick()
        WaitFor(Function() Not viewer.lbWait.Visible)
        Assert.True(view.IsDisposed)
        Assert.Equal("1 / 2", viewer.lbNumPage.Text)
        view = Doc(viewer)
        viewer.BtnConv.PerformClick()
        Assert.Same(view, Doc(viewer))

        ' The document taken out of the window: nothing is shown, exported or shown again.
        viewer.BtnDocRemove.PerformClick()
        Assert.Equal(0, viewer.dgr1.RowCount)
        Assert.Equal(0, view.getPageCount())
        Assert.Null(Export(viewer, Path.Combine(folder, "none.pdf")))
        viewer.BtnVisu.PerformClick()
        Assert.Same(view, Doc(viewer))
    End Sub

End Class
