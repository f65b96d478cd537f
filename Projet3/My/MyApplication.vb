Imports Microsoft.VisualBasic.ApplicationServices

Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(AuthenticationMode.ApplicationDefined)
            ' A second launch hands its arguments to this instance, then exits.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>
        ''' Before the main window opens: the database (the saved one, else one the user picks) is
        ''' created if needed and opened for the project's pages, the OCR worker may start, and the
        ''' saved culture is applied.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup
            If Not App.Views.GlobalState.TryLoadSavedPdf() Then
                App.Views.GlobalState.BrowseForPdf()
            End If
            Try
                Dim tool As New SqlTool(App.Views.GlobalState.PdfFilePath)
                tool.initDB()
                tool.dispose()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
            App.Views.GlobalState.ScanDocument = New DataScanPage(App.Views.GlobalState.PdfFilePath)
            ' The database holds the pages of one project.
            App.Views.GlobalState.ProjectId = 1
            ' No worker has run yet, so the first StartWorker may start one.
            App.Views.GlobalState._workerIdle = True
            App.Views.GlobalState.ApplyCulture(Me, CStr(App.Views.GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), App.Views.ScanHelpers.DecryptLookupString(987060063), DlgAnnotationParam.ReadResourceString(2051596831))), _
                New DataRsx(GetType(frmMain).Namespace, GetType(frmMain).Name, GetType(frmMain).Assembly, Globalization.CultureInfo.CurrentUICulture))
        End Sub

        ''' <summary>
        ''' An error that no code caught is shown in DlgErr, its message and its details, and the
        ''' program goes on.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Using dlg As New DlgErr(e.Exception.Message, e.Exception.ToString())
                dlg.ShowDialog()
            End Using
            e.ExitApplication = False
        End Sub

        Friend Shared Sub AddFormClosingHandler(ByVal target As Form, ByVal handler As FormClosingEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
            AddHandler target.FormClosing, handler
        End Sub
    End Class
End Namespace
