Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports App.Views
Imports Projet3
Imports Xunit

''' <summary>
''' The main window's jobs, started on a database as My.MyApplication's Startup leaves it
''' once the database is chosen: the project's pages on it, project 1.
''' </summary>
Public Class MainWindowTests
    Inherits OnProgramDatabase

    Private Shared Function UiLanguage() As String
        Return CultureInfo.CurrentUICulture.TwoLetterISOLanguageName.ToUpperInvariant()
    End Function

    <Fact>
    Public Sub StartOpensTheMainWindowOnItsDatabase()
        ' The saved database's setting name is hidden: nothing is loaded, so the start asks for a
        ' file, and the path in use is left as it is.
        Assert.False(GlobalState.TryLoadSavedPdf())
        Assert.Equal(db.ConnectionString, GlobalState.PdfFilePath)

        ' Every start runs initDB again on the chosen database; what it holds stays.
        Dim data As New DataGen(db.ConnectionString)
        data.update("insert into TScanDoc (fkScanPrj, nameDocAnote) values (1, 'kept')")
        Dim tool As New SqlTool(db.ConnectionString)
        tool.initDB()
        Assert.Equal(1, data.getInt("select count(*) from TScanDoc"))

        Using main As New frmMain()
            main.Show()
            ' Load: the size and place kept in the settings, the language, the page counts.
            Assert.Equal(New Size(800, 600), main.Size)
            Assert.Equal(New Point(0, 0), main.Location)
            Assert.Equal(UiLanguage(), main.LbLang.Text)
            ' The count query is hidden, so there is no count and both labels stay empty.
            Assert.Equal("", main.LbPageRecto.Text)
            Assert.Equal("", main.lbPageVerso.Text)
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LanguageLabelShowsTheCultureTheStartApplies()
        Dim uiCulture As CultureInfo = Thread.CurrentThread.CurrentUICulture
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim rsx As New DataRsx(GetType(frmMain).Namespace, GetType(frmMain).Name, GetType(frmMain).Assembly, uiCulture)
        Try
            ' The start reads the saved culture under a hidden name and gets Nothing; that, or a
            ' name that is no culture, is refused and the culture stays.
            Assert.False(CBool(GlobalState.ApplyCulture(Nothing, Nothing, rsx)))
            Assert.False(CBool(GlobalState.ApplyCulture(Nothing, "xx-notaculture-123", rsx)))
            Assert.Equal(uiCulture.Name, CultureInfo.CurrentUICulture.Name)

            Assert.True(CBool(GlobalState.ApplyCulture(Nothing, "fr-FR", rsx)))
            Assert.Equal("fr-FR", CultureInfo.CurrentUICulture.Name)
            Assert.Equal("fr-FR", CultureInfo.CurrentCulture.Name)
            Using main As New frmMain()
                main.Show()
                Assert.Equal("FR", main.LbLang.Text)
                main.Close()
            End Using
        Finally
            Thread.CurrentThread.CurrentUICulture = uiCulture
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ScannedPageBecomesJpegAndIsCounted()
        ' RunScanSession first asks for the scan folder in a modal dialog; these are the steps it
        ' then takes for each page that is not blank.
        Dim page As Byte()
        Using bmp As New Bitmap(200, 300), ms As New MemoryStream()
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Black, 20, 20, 100, 50)
            End Using
            bmp.Save(ms, ImageFormat.Tiff)
            page = ms.ToArray()
        End Using
        Dim errCode As Integer
        Dim jpeg As Byte() = Nothing
        Assert.True(ScanHelpers.TryOpenImageDoc(Nothing, Nothing, errCode, page, 591, 836, jpeg))
        Assert.Equal(New Byte() {&HFF, &HD8}, jpeg.Take(2).ToArray())

        ' A page that cannot be read gives an empty JPEG, no page gives none: neither is stored.
        Assert.False(ScanHelpers.TryOpenImageDoc(Nothing, Nothing, errCode, New Byte() {1, 2, 3}, 591, 836, jpeg))
        Assert.False(ScanHelpers.TryOpenImageDoc(Nothing, Nothing, errCode, Nothing, 591, 836, jpeg))
        Assert.Null(jpeg)

        ' The page-count label follows the pages as they come; no page clears it.
        Dim label As New Label()
        GlobalState.SetPageCountLabel(label, " pages", 3)
        Assert.StartsWith("3", label.Text)
        Assert.EndsWith(" pages", label.Text)
        GlobalState.SetPageCountLabel(label, " pages", 1)
        Assert.StartsWith("1", label.Text)
        Assert.EndsWith(" pages", label.Text)
        GlobalState.SetPageCountLabel(label, " pages", 0)
        Assert.Equal("", label.Text)
    End Sub

    <Fact>
    Public Sub PageViewOpensOnTheProjectsData()
        Using main As New frmMain()
            main.Show()
            ' goViewPdf first checks the project's pages; that query is hidden, so the click stops
            ' there, before any viewer is made.
            Assert.Throws(Of NullReferenceException)(Sub() main.btnViewScan.PerformClick())
            Assert.Null(GlobalState.PageViewForm)
            main.Close()
        End Using

        ' The viewer as its Load handler (frmPageView_Open) opens it, raised here without Show:
        ' data on the program's database, the language label, the thumbnails. The page grid's
        ' query is hidden, so the loading stops in getScanView.
        Dim view As New frmPageView()
        Assert.Throws(Of NullReferenceException)(Sub() Raise(view, "OnLoad", EventArgs.Empty))
        Assert.Equal(UiLanguage(), view.lbLang.Text)
        Assert.NotNull(GlobalState.CurrentThumbnail.dt)
        ' Closing the viewer releases its data.
        view.Dispose()
        Assert.Null(GlobalState.CurrentThumbnail.dt)
    End Sub

    <Fact>
    Public Sub OcrWorkerRunsOnceAtATimeAndStopsWhenAsked()
        ' While a scan is in progress (ProcessingFlag) the worker keeps waiting for pages.
        GlobalState.ProcessingFlag = True
        GlobalState._workerIdle = True
        GlobalState.StartWorker()
        Assert.False(GlobalState._workerIdle)
        Dim worker As Thread = GlobalState._workerThread
        Assert.True(worker.IsBackground)
        Assert.Equal(ThreadPriority.BelowNormal, worker.Priority)
        Assert.Equal(ApartmentState.STA, worker.GetApartmentState())
        GlobalState.StartWorker()
        Assert.Same(worker, GlobalState._workerThread)
        Assert.False(worker.Join(1500))

        ' A stop request ends it; the request is then cleared and a next worker may start.
        GlobalState._isPdfDone = True
        Assert.True(worker.Join(10000))
        Assert.False(GlobalState._isPdfDone)
        Assert.True(GlobalState._workerIdle)

        ' With no scan going on, the worker ends by itself once no page waits for OCR (the
        ' query for the next page is hidden, so none is found).
        GlobalState.ProcessingFlag = Nothing
        GlobalState.StartWorker()
        Assert.NotSame(worker, GlobalState._workerThread)
        Assert.True(GlobalState._workerThread.Join(10000))
        Assert.True(GlobalState._workerIdle)
    End Sub

    <Fact>
    Public Sub RulesOfGlobalStateAndScanHelpers()
        ' Scan zoom: 70 less 0.6 per annotation, rounded; none gives 0.
        Assert.Equal(64, ScanHelpers.CalculatePdfCompress(10))
        Assert.Equal(69, ScanHelpers.CalculatePdfCompress(1))
        Assert.Equal(0, ScanHelpers.CalculatePdfCompress(0))
        Assert.Equal(0, ScanHelpers.CalculatePdfCompress(-5))

        ' Text over a colour: each channel weighs by its own share of brightness.
        Assert.Equal(Color.Black, GlobalState.GetContrastingColor(Color.White))
        Assert.Equal(Color.White, GlobalState.GetContrastingColor(Color.Black))
        Assert.Equal(Color.White, GlobalState.GetContrastingColor(Color.FromArgb(255, 0, 0)))
        Assert.Equal(Color.Black, GlobalState.GetContrastingColor(Color.FromArgb(0, 255, 0)))
        Assert.Equal(Color.White, GlobalState.GetContrastingColor(Color.FromArgb(0, 0, 255)))

        ' A page shrinks into the box keeping its proportions; no box or no page gives nothing.
        Dim png As Byte()
        Using bmp As New Bitmap(200, 300), ms As New MemoryStream()
            bmp.Save(ms, ImageFormat.Png)
            png = ms.ToArray()
        End Using
        Dim thumbnail As Image = Nothing
        Assert.True(ScanHelpers.TryResizeImage(png, 100, 100, thumbnail))
        Assert.Equal(New Size(67, 100), thumbnail.Size)
        Assert.False(ScanHelpers.TryResizeImage(png, 0, 100, thumbnail))
        Assert.False(ScanHelpers.TryResizeImage(Nothing, 100, 100, thumbnail))
    End Sub

End Class
