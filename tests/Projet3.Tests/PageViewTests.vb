Imports System.IO
Imports System.Reflection
Imports App.Views
Imports Projet3
Imports Xunit

''' <summary>
''' The page view's document jobs, on a database the program's own code creates, with
''' frmPageView opened as frmMain.goViewPdf opens it.
''' </summary>
Public Class PageViewTests
    Inherits OnProgramDatabase

    Private ReadOnly pdf As Byte() = MakePdf()
    Private view As frmPageView

    Public Overrides Sub Dispose()
        If view IsNot Nothing Then view.Dispose()
        MyBase.Dispose()
    End Sub

    Private Shared Function MakePdf() As Byte()
        Using document As New PdfSharp.Pdf.PdfDocument(), ms As New MemoryStream()
            document.AddPage()
            document.Save(ms)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' goViewPdf's steps: a new page view, loaded as its Load handler (frmPageView_Open) loads it,
    ''' raised here without Show. Its page grid is read with hidden SQL, so the loading stops
    ''' there, after the documents list is filled.
    ''' </summary>
    Private Function OpenPageView() As frmPageView
        view = New frmPageView()
        view.Dock = DockStyle.Fill
        view.ActionCode = 0
        Assert.Throws(Of NullReferenceException)(Sub() Raise(view, "OnLoad", EventArgs.Empty))
        ' Mono's list keeps its selection once it has a window.
        Assert.NotEqual(IntPtr.Zero, view.lvDoc.Handle)
        Return view
    End Function

    Private Sub Export(ByVal fileName As String, ByVal idTScanDoc As Integer)
        GetType(frmPageView).GetMethod("ExportPdfPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(view, New Object() {fileName, idTScanDoc})
    End Sub

    Private Function Count(ByVal sql As String) As Integer
        Return CInt(New DataGen(db.ConnectionString).getInt(sql))
    End Function

    <Fact>
    Public Sub DocumentsListShowsWhatGroupingStored()
        Dim docs As New DataScanDoc(db.ConnectionString)
        Dim id As Integer = docs.insertScanDoc(1, "Facture d'eau", pdf)
        docs.insertScanDoc(2, "autre projet", pdf)
        Assert.Equal(pdf, docs.getPdfFile(id))
        Assert.Equal("Facture d'eau", docs.getNameFile(id))

        OpenPageView()
        Dim item As ListViewItem = Assert.Single(view.lvDoc.Items.Cast(Of ListViewItem)())
        Assert.Equal("Facture d'eau", item.Text)
        Assert.Equal(id, CInt(item.Tag))
    End Sub

    <Fact>
    Public Sub VisualiserShowsTheSelectedDocument()
        Call New DataScanDoc(db.ConnectionString).insertScanDoc(1, "Facture", pdf)
        OpenPageView()
        view.lvDoc.Items(0).Selected = True
        ' The viewer opens on the stored PDF, named after the document; the PDF extension is a
        ' hidden string.
        Dim shown As String = Nothing
        Using viewer As New WhenShown(Of CollectionHelper)(Sub(v)
                                                               ViewerTests.WaitFor(Function() v.lbNumPage.Text <> "Page")
                                                               shown = v.lbDoc.Text & " " & v.lbNumPage.Text
                                                               v.BtnClose.PerformClick()
                                                           End Sub)
            Raise(view.btnVisu, "OnClick", EventArgs.Empty)
            viewer.Check()
        End Using
        Assert.Equal("Facture 1 / 1", shown)
    End Sub

    <Fact>
    Public Sub DocumentRemovedInTheViewerIsRemovedOnceItCloses()
        Dim docs As New DataScanDoc(db.ConnectionString)
        docs.insertScanDoc(1, "garder", pdf)
        docs.insertScanDoc(1, "enlever", pdf)
        OpenPageView()
        view.lvDoc.Items(1).Selected = True
        Using viewer As New WhenShown(Of CollectionHelper)(Sub(v)
                                                               v.BtnDocRemove.PerformClick()
                                                               v.BtnClose.PerformClick()
                                                           End Sub)
            ' As the page view's own removal: the file and the record go, then the job stops at
            ' the hidden SQL of the document's pages, before the list is filled again.
            Assert.Throws(Of NullReferenceException)(Sub() Raise(view.btnVisu, "OnClick", EventArgs.Empty))
            viewer.Check()
        End Using
        Assert.Equal("garder", CStr(New DataGen(db.ConnectionString).getObj("select nameDocAnote from TScanDoc")))
        Assert.Equal(1, Count("select count(*) from TDocFile"))
    End Sub

    <Fact>
    Public Sub RemovedDocumentIsGoneWithItsFile()
        Dim docs As New DataScanDoc(db.ConnectionString)
        docs.insertScanDoc(1, "garder", pdf)
        docs.insertScanDoc(1, "enlever", pdf)
        OpenPageView()
        view.lvDoc.Items(1).Selected = True
        ' The file and the record go first; the document's pages are then found with hidden SQL,
        ' where the job stops.
        Assert.Throws(Of NullReferenceException)(Sub() Raise(view.btnDocRemove, "OnClick", EventArgs.Empty))
        Assert.Equal(1, Count("select count(*) from TScanDoc"))
        Assert.Equal("garder", CStr(New DataGen(db.ConnectionString).getObj("select nameDocAnote from TScanDoc")))
        Assert.Equal(1, Count("select count(*) from TDocFile"))
    End Sub

    <Fact>
    Public Sub ExportWritesTheStoredPdfUnlessTheFileIsHeld()
        Dim id As Integer = New DataScanDoc(db.ConnectionString).insertScanDoc(1, "Facture", pdf)
        OpenPageView()
        Dim target As String = Path.GetTempFileName()
        Try
            ' A file no one holds open is replaced.
            File.WriteAllBytes(target, New Byte(9999) {})
            Export(target, id)
            Assert.Equal(pdf, File.ReadAllBytes(target))

            ' One held open is left as it is, and the user is told.
            File.WriteAllBytes(target, New Byte() {1, 2, 3})
            Using held As New FileStream(target, FileMode.Open, FileAccess.Read, FileShare.None)
                Using question As New WhenShown(Of DlgQuestion)(Sub(d) d.Close())
                    Export(target, id)
                    Assert.True(question.Shown)
                End Using
            End Using
            Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(target))
        Finally
            File.Delete(target)
        End Try
    End Sub

    <Fact>
    Public Sub NothingSelectedDoesNothing()
        Call New DataScanDoc(db.ConnectionString).insertScanDoc(1, "Facture", pdf)
        OpenPageView()
        ' No document, no page: no dialog opens and nothing is removed.
        Using dialog As New WhenShown(Of Form)(Sub(d) d.Close())
            Raise(view.btnDocRemove, "OnClick", EventArgs.Empty)
            Raise(view.btnExport, "OnClick", EventArgs.Empty)
            Raise(view.btnGroup, "OnClick", EventArgs.Empty)
            Raise(view.btnMove, "OnClick", EventArgs.Empty)
            Raise(view.btnRemove, "OnClick", EventArgs.Empty)
            Raise(view.btnImgView, "OnClick", EventArgs.Empty)
            Assert.False(dialog.Shown)
        End Using
        Assert.Equal(1, Count("select count(*) from TScanDoc"))
        Assert.Equal(1, Count("select count(*) from TDocFile"))
    End Sub

    <Fact>
    Public Sub MoveConfirmationTellsCancelFromOk()
        ' The move reads OK and whether empty pages stay behind.
        Using dlg As New DlgMoveConfirm()
            Using dialog As New WhenShown(Of DlgMoveConfirm)(Sub(d)
                                                                     d.chkEmpty.Checked = True
                                                                     d.btnOk.PerformClick()
                                                                 End Sub)
                Assert.Equal(DialogResult.OK, dlg.ShowDialog())
            End Using
            Assert.True(dlg.replaceEmptyPages)
        End Using
        Using dlg As New DlgMoveConfirm()
            Using dialog As New WhenShown(Of DlgMoveConfirm)(Sub(d) d.btnCancel.PerformClick())
                Assert.Equal(DialogResult.Cancel, dlg.ShowDialog())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RenamedDocumentKeepsItsFile()
        Dim docs As New DataScanDoc(db.ConnectionString)
        Dim id As Integer = docs.insertScanDoc(1, "Facture", pdf)
        OpenPageView()
        view.lvDoc.Items(0).Selected = True
        ' The name box opens on the document's name; OK keeps what the user typed.
        Dim shown As String = Nothing
        Using dialog As New WhenShown(Of DlgNameInput)(Sub(d)
                                                               shown = d.NameTextBox.Text
                                                               d.NameTextBox.Text = "Facture d'eau"
                                                               d.btnOk.PerformClick()
                                                           End Sub)
            ' The list is filled again, then the refresh stops at the pages' hidden SQL.
            Assert.Throws(Of NullReferenceException)(Sub() view.Cms4Item1.PerformClick())
        End Using
        Assert.Equal("Facture", shown)
        Assert.Equal("Facture d'eau", docs.getNameFile(id))
        Assert.Equal("Facture d'eau", view.lvDoc.Items(0).Text)
        Assert.Equal(pdf, docs.getPdfFile(id))

        ' Cancel leaves the name.
        view.lvDoc.Items(0).Selected = True
        Using dialog As New WhenShown(Of DlgNameInput)(Sub(d) d.btnCancel.PerformClick())
            view.Cms4Item1.PerformClick()
        End Using
        Assert.Equal("Facture d'eau", docs.getNameFile(id))
    End Sub

    <Fact>
    Public Sub ProcessedDocumentIsAddedAsItsPdfA()
        Dim docs As New DataScanDoc(db.ConnectionString)
        Dim id As Integer = docs.insertScanDoc(1, "Facture", pdf)
        OpenPageView()
        view.lvDoc.Items(0).Selected = True
        ' DlgWaitPdfOcr makes the PDF/A page by page, then closes by itself; the refresh stops at
        ' the pages' hidden SQL once the list is filled again.
        Assert.Throws(Of NullReferenceException)(Sub() view.cms4Item5.PerformClick())
        Assert.Equal(2, view.lvDoc.Items.Count)
        Assert.All(view.lvDoc.Items.Cast(Of ListViewItem)(), Sub(item) Assert.Equal("Facture", item.Text))
        Dim made As Byte() = docs.getPdfFile(CInt(view.lvDoc.Items(1).Tag))
        Using document = PdfSharp.Pdf.IO.PdfReader.Open(New MemoryStream(made), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(1, document.PageCount)
        End Using
        Assert.Equal(pdf, docs.getPdfFile(id))
    End Sub

    <Fact>
    Public Sub PageGridScrollsAtItsOwnBottomEdgeAndTakesKeysWithoutRows()
        Using form As New Form() With {.ClientSize = New Size(400, 500)}
            Dim grid As New DragDataGridView() With {.Location = New Point(0, 100), .Size = New Size(300, 300)}
            form.Controls.Add(grid)
            form.Show()
            ' With no row there is no current cell: the arrows and Shift do nothing.
            For Each key As Keys In {Keys.Right, Keys.Left, Keys.ShiftKey}
                Raise(grid, "OnKeyDown", New KeyEventArgs(key))
            Next

            ' Dragging scrolls at the grid's own bottom edge, wherever the grid stands in its
            ' window, and not above it. (Mono's grid has no FirstDisplayedCell, so it never
            ' scrolls up.)
            grid.Columns.Add("c", "c")
            grid.Rows.Add(30)
            grid.SelectedToDrag = True
            Raise(grid, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 50, 285, 0))
            Assert.Equal(2, grid.ScrollUpDown)
            Raise(grid, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 50, 150, 0))
            Assert.Equal(0, grid.ScrollUpDown)
        End Using
    End Sub

    <Fact>
    Public Sub RightButtonOpensTheMenuOfItsGroup()
        OpenPageView()
        Dim right As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)
        Raise(view.btnExport, "OnMouseDown", right)
        Assert.True(view.cms4.Visible)
        Assert.False(view.cms6.Visible)
        view.cms4.Close()
        Raise(view.btnRemove, "OnMouseDown", right)
        Assert.True(view.cms6.Visible)
        view.cms6.Close()
        ' The left button opens none.
        Raise(view.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.False(view.cms6.Visible)
    End Sub

End Class
