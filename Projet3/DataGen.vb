''' <summary>
''' Wraps a lazily built SqlTool so that most calls report failure as -1, Nothing or False instead
''' of throwing, while getObjThrow, getIntWithException and the exe* methods let exceptions reach
''' the caller. Tables loaded by getTable are merged into one shared DataSet under their names.
''' UpdateChange, UpdateChangeGetId, RejectChange and exeInTransaction later act on that same named
''' table, so getTable must have loaded a name before these are used on it. After a save that does
''' not report -1, the table's changes are accepted, so the saved rows count as unchanged. The
''' transaction* and exe* calls pass straight to the tool, and callers pair the begin and end calls
''' themselves.
''' </summary>
Public Class DataGen

    ''' <summary>
    ''' Holds every table fetched by getTable. dispose sets it to Nothing, so the instance must not
    ''' be reused afterwards, because getTable reads it before its Try.
    ''' </summary>
    Dim myDs As New DataSet("myDs")
    Dim DtName As String = "dTable"
    ''' <summary>
    ''' Read only when the tool is first built by mySqlTool, or pushed to an existing tool by
    ''' setConnection.
    ''' </summary>
    Private connString As String
    Dim sqlTool As SqlTool

    Public Sub New(ByVal ConnectionString As String)
        ' Only stores the string. No tool or connection exists until the first call that goes
        ' through mySqlTool.
        connString = ConnectionString

    End Sub

    ''' <summary>
    ''' Each field is checked and then set to Nothing, so a second call does nothing.
    ''' </summary>
    Public Sub dispose()
        If Not IsNothing(myDs) Then
            myDs.Clear()
            myDs.Dispose()
            myDs = Nothing
        End If

        If Not IsNothing(sqlTool) Then
            sqlTool.dispose()
            sqlTool = Nothing
        End If

    End Sub


    ''' <summary>
    ''' The tool is built once, from the connection string current at first use. A later
    ''' setConnection also points a tool that already exists at the new connection.
    ''' </summary>
    Private ReadOnly Property mySqlTool() As SqlTool
        Get
            If sqlTool Is Nothing Then
                sqlTool = New SqlTool(connString)
            End If
            Return sqlTool
        End Get
    End Property

    Public Sub setConnection(ByVal ConnectionString As String)
        connString = ConnectionString
        If Not IsNothing(sqlTool) Then sqlTool.ConnectionString = ConnectionString
    End Sub

    Public Function getTable(ByVal dtName As String, ByVal sqlCommand As String) As DataTable

        ' Clearing first stops Merge from keeping stale rows. For example, if the table holds ids
        ' 1, 2 and 3 and the new query returns only 2 and 3, row 1 would otherwise remain. The
        ' clear happens even when the query then fails, which leaves an empty table and returns
        ' Nothing.
        If myDs.Tables.IndexOf(dtName) >= 0 Then
            myDs.Tables(dtName).Clear()
        End If

        Try

            myDs.Merge(mySqlTool.vdbGetDataSet(sqlCommand, dtName))

            ' Returns the table held inside myDs, so edits the caller makes to it are what
            ' UpdateChange later saves.
            Return myDs.Tables(dtName)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns Nothing on any exception. getObjThrow is the variant that lets the exception reach
    ''' the caller.
    ''' </summary>
    Public Function getObj(ByVal sqlCommand As String) As Object

        Try
            Return mySqlTool.getDataObj(sqlCommand)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Function getObjThrow(ByVal sqlCommand As String) As Object

        Try
            Return mySqlTool.getDataObj(sqlCommand)
        Catch ex As Exception
            ' Rethrows the caught exception with its original stack trace.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Gives -1 for Nothing, a non-numeric value or any exception, so -1 cannot be told apart from
    ''' a stored -1. CInt rounds half to even, so 2.5 gives 2, and a value beyond the Integer range
    ''' raises OverflowException, which is caught as -1.
    ''' </summary>
    Public Function getInt(ByVal sqlCommand As String) As Object
        Dim res As Object
        Try
            res = mySqlTool.getDataObj(sqlCommand)
            If IsNothing(res) Then
                Return -1
            ElseIf IsNumeric(res) Then
                Return CInt(res)
            Else
                Return -1
            End If

        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Has no Try, so query errors and CInt overflow propagate. DBNull and non-numeric results give
    ''' -1.
    ''' </summary>
    Public Function getIntWithException(ByVal sqlCommand As String) As Object
        Dim result As Integer
        Dim res As Object

        res = mySqlTool.getDataObj(sqlCommand)
        If IsDBNull(res) Then
            result = -1

        ElseIf IsNumeric(res) Then
            result = CInt(res)

        Else
            result = -1

        End If

        Return result
    End Function

    Public Function insert(ByVal sqlCommand As String) As Integer

        Try

            ' A result that CInt cannot convert is caught and also yields -1.
            Return CInt(mySqlTool.vdbInsert(sqlCommand))
        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function insertAddedRows(ByVal dtName As String, ByVal dbTableName As String, ByVal dt As DataTable, ByVal withId As Boolean) As Integer

        Try

            ' The rows of dt are accepted once they are written, so they are not inserted again.
            If Not mySqlTool.exeInsert(dtName, dbTableName, dt, withId) Then Return -1
            dt.AcceptChanges()
            Return 1

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function exeInTransaction(ByVal dtName As String, ByVal TCommand As ArrayList) As Integer

        Try

            ' The result is assigned to the function name and returned as it stands unless an
            ' exception replaces it with -1.
            exeInTransaction = mySqlTool.exeTransact(TCommand)
            ' The string indexer yields Nothing for an unknown table name, and ?. then skips the
            ' accept, so a name never loaded is not an error.
            If exeInTransaction <> -1 Then myDs.Tables(dtName)?.AcceptChanges()

        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Starts a sequence of transactionBegin, transactionCmd calls and transactionEnd. The
    ''' transaction state lives in the tool, and each step reports -1 on an exception.
    ''' </summary>
    Public Function transactionBegin() As Integer

        Try

            Return mySqlTool.beginTransact()

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function transactionCmd(ByVal sqlCommand As String) As Integer

        Try

            Return mySqlTool.exeInTransact(sqlCommand)

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function transactionEnd() As Integer

        Try

            Return mySqlTool.endTransact()

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function update(ByVal sqlCommand As String) As Integer

        Try

            Return mySqlTool.vdbExecute(sqlCommand)

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function insertWithFile(ByVal sqlCommand As String, ByVal bFile As Byte()) As Integer

        Try

            Return CInt(mySqlTool.vdbInsertWithFile(sqlCommand, bFile))

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function updateWithFile(ByVal sqlCommand As String, ByVal bFile As Byte()) As Integer

        Try

            Return CInt(mySqlTool.vdbUpdatetWithFile(sqlCommand, bFile))

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function updateFile(ByVal DbTableName As String, ByVal DbColumnName As String, ByVal whereCommand As String, ByVal bFile As Byte()) As Integer

        Try

            Return mySqlTool.vdbUpdateFile(DbTableName, DbColumnName, whereCommand, bFile)

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function UpdateChange(ByVal dtName As String) As Integer

        Try

            ' After a failed save the pending changes stay tracked, so they can be retried or
            ' rejected.
            If mySqlTool.vdbUpdateDatasetSpeed(myDs, dtName) = -1 Then

                Return -1
            Else
                ' Marks rows as unchanged and drops deleted ones, so the next save does not send
                ' them again.
                myDs.Tables(dtName).AcceptChanges()
                Return 1
            End If


        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Both branches make the same call. A failed save returns -1 and leaves the changes pending.
    ''' </summary>
    Public Function UpdateChange(ByVal dtName As String, ByVal withSetDtId As Boolean) As Integer

        Try
            If withSetDtId Then

                If mySqlTool.vdbUpdateDatasetSpeed(myDs, dtName) = -1 Then Return -1

            Else


                If mySqlTool.vdbUpdateDatasetSpeed(myDs, dtName) = -1 Then Return -1
            End If

            myDs.Tables(dtName).AcceptChanges()

            Return 1

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function UpdateChangeGetId(ByVal dtName As String) As Integer

        Try

            ' Uses vdbUpdateDataset rather than vdbUpdateDatasetSpeed, with the same
            ' accept-on-success rule.
            If mySqlTool.vdbUpdateDataset(myDs, dtName) = -1 Then Return -1

            myDs.Tables(dtName).AcceptChanges()
            Return 1

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function RejectChange(ByVal dtName As String) As Integer

        Try

            ' Restores original values and removes added rows. A table name not in myDs raises an
            ' exception, which is returned as -1.
            myDs.Tables(dtName).RejectChanges()
            Return 1

        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' exeBegin, exeQuery and exeEnd have no Try, so callers must handle exceptions and close the
    ''' connection themselves.
    ''' </summary>
    Public Function exeBegin() As Boolean

        Return mySqlTool.exeOpenConnection()

    End Function

    Public Function exeQuery(ByVal sqlCommand As String) As Integer

        Return mySqlTool.exeQuery(sqlCommand)

    End Function

    Public Function exeEnd() As Boolean

        Return mySqlTool.exeCloseConnection()

    End Function

    Public Function ChangePwd(ByVal pwd As String) As Boolean

        Try

            ' Any exception from the tool is reported as False.
            Return mySqlTool.setPwd(pwd)

        Catch ex As Exception
            Return False
        End Try

    End Function


    Friend Shared Sub SetThreadPriority(ByVal thread As System.Threading.Thread, ByVal priority As System.Threading.ThreadPriority, ByVal key1 As Integer, ByVal key2 As Integer)
        thread.Priority = priority
    End Sub

    ''' <summary>
    ''' The case is chosen by key2 Xor key1. For example, key1 = 5 and key2 = 104 give 109, which
    ''' subscribes to Load. Any result other than 109, 110 or 111 adds no handler.
    ''' </summary>
    Friend Shared Sub SubscribeFormEvent(ByVal target As Form, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        ' 109 subscribes to Load, 110 to Shown, 111 to ResizeEnd.
        Select Case key2 Xor key1
            Case 109
                AddHandler target.Load, handler
            Case 110
                AddHandler target.Shown, handler
            Case 111
                AddHandler target.ResizeEnd, handler
        End Select
    End Sub

    Friend Shared Function ConcatFour(ByVal first As String, ByVal second As String, ByVal third As String, ByVal fourth As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' Joins the four strings in order. VB's & treats a Nothing argument as an empty string.
        Return first & second & third & fourth
    End Function

    Friend Shared Sub DisposeDocument(ByVal document As Projet2LibScan.ImgDoc, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Delegates directly to the document's own dispose.
        document.dispose()
    End Sub
End Class
