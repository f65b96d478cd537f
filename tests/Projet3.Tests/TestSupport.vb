Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports App.Views
Imports Projet3

' GlobalState is shared by every job, so the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A database file created by the program's own code, as its start creates it (SqlTool.initDB).
''' </summary>
Friend Class ProgramDatabase
    Implements IDisposable

    Public ReadOnly FilePath As String = Path.Combine(Path.GetTempPath(), "Projet3Tests_" & Guid.NewGuid().ToString("N") & ".db")
    Public ReadOnly ConnectionString As String = "Data Source=" & FilePath

    Public Sub New()
        Dim tool As New SqlTool(ConnectionString)
        tool.initDB()
        tool.dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(FilePath)
    End Sub
End Class

''' <summary>
''' Jobs started on a database as My.MyApplication's Startup leaves it once the database is chosen:
''' the project's pages on it, project 1, no page view yet.
''' </summary>
Public MustInherit Class OnProgramDatabase
    Implements IDisposable

    Friend ReadOnly db As New ProgramDatabase()

    Protected Sub New()
        GlobalState.PdfFilePath = db.ConnectionString
        GlobalState.ScanDocument = New DataScanPage(db.ConnectionString)
        GlobalState.ProjectId = 1
        GlobalState.PageViewForm = Nothing
        GlobalState.ProcessingFlag = Nothing
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        GlobalState.ScanDocument = Nothing
        db.Dispose()
    End Sub
End Class

''' <summary>
''' The user at a modal dialog: once a visible window of type T is up, use runs on it from the
''' dialog's own message loop. An error there closes the dialog and is thrown again by Check.
''' Disposing it stops the watch for a dialog that did not come.
''' </summary>
Friend Class WhenShown(Of T As Form)
    Implements IDisposable

    Private ReadOnly timer As New Timer() With {.Interval = 50}
    Private failure As Exception
    Public Shown As Boolean

    Public Sub New(ByVal use As Action(Of T))
        AddHandler timer.Tick,
            Sub()
                Dim dlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If dlg Is Nothing Then Return
                timer.Dispose()
                Shown = True
                Try
                    use(dlg)
                Catch ex As Exception
                    failure = ex
                    dlg.Close()
                End Try
            End Sub
        timer.Start()
    End Sub

    Public Sub Check()
        If failure IsNot Nothing Then Throw New Exception("in the dialog", failure)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class

Friend Module ControlEvents
    ''' <summary>
    ''' Raises a control's event through its protected On… method, as its window would, also on a
    ''' window that is not shown; what a handler throws comes out as it is.
    ''' </summary>
    Friend Sub Raise(ByVal target As Control, ByVal onEvent As String, ByVal args As EventArgs)
        Try
            target.GetType().GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub
End Module
