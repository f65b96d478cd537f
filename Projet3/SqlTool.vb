Imports System.Data.Odbc

''' <summary>
''' Each vdb method, exeTransact, exeInsert and deleteTransact opens and closes its own
''' connection. Two groups of state outlive a call. oConnection and oDataAdapter serve
''' vdbGetDataSet, the dataset updates, exeOpenConnection and exeQuery. oBeginConnection and
''' oTransaction serve beginTransact, exeInTransact and endTransact. dispose releases both
''' groups.
''' </summary>
Public Class SqlTool

    ''' <summary>
    ''' WithEvents lets OnRowUpdatedOld handle RowUpdated for whichever adapter vdbGetDataSet
    ''' last created.
    ''' </summary>
    Private WithEvents oDataAdapter As System.Data.SQLite.SQLiteDataAdapter

    'par defaut pas connecté à la DB
    Private oConnection As System.Data.SQLite.SQLiteConnection
    Private _ConnectionString As String = """"
    Private oTransaction As System.Data.SQLite.SQLiteTransaction

    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property
    Public Sub New()
    End Sub
    Public Sub New(ByVal ConnectionString As String)
        _ConnectionString = ConnectionString
    End Sub

    Public Sub dispose()
        'verifier si connexion ouverte
        CloseConnection(oConnection)

        ' Each step skips a field left Nothing, so dispose works whether or not vdbGetDataSet
        ' or beginTransact was used. The transaction is disposed before oBeginConnection is
        ' closed.
        ' The WithEvents field is cleared first: clearing it unhooks RowUpdated, which a disposed
        ' adapter refuses.
        If Not oDataAdapter Is Nothing Then
            Dim adapter As System.Data.SQLite.SQLiteDataAdapter = oDataAdapter
            oDataAdapter = Nothing
            adapter.Dispose()
        End If

        If Not oTransaction Is Nothing Then
            oTransaction.Dispose()
            oTransaction = Nothing
        End If

        'verifier si connexion ouverte
        CloseConnection(oBeginConnection)

    End Sub

#Region "creer et assigner connection"

    ''' <summary>
    ''' Open the connection to the SQLite database
    ''' </summary>
    ''' <remarks></remarks>
    Private Function OpenConnection() As System.Data.SQLite.SQLiteConnection
        Dim connection As New System.Data.SQLite.SQLiteConnection(ConnectionString)
        connection.Open()

        OpenConnection = connection
    End Function

    ''' <summary>
    ''' Close connection to the SQLite database
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseConnection(ByVal connection As System.Data.SQLite.SQLiteConnection)
        ' Accepts Nothing and already closed connections. Any connection that is not Nothing
        ' is disposed.
        If Not connection Is Nothing Then
            If connection.State <> ConnectionState.Closed Then
                connection.Close()
            End If
            connection.Dispose()

        End If

    End Sub


#End Region

#Region "creation des tables de la db"

    ' '' <summary>
    ' '' creation des tables de la db
    ' '' </summary>
    ' '' <remarks></remarks>
    Public Sub initDB()
        Dim cmd As System.Data.SQLite.SQLiteCommand
        Dim initialisationConnection As System.Data.SQLite.SQLiteConnection = Nothing
        Dim icount As Object
        Dim iresult As Integer

        Try
            ' Form1.CreateScanPageImgTable, Form1.CreateScanPageThumbnailTable and Form1.CreateScanDocTables run in turn on one connection. Any failure closes it and
            ' rethrows.
            initialisationConnection = OpenConnection()

            'creation de la table PageImg
            cmd = New System.Data.SQLite.SQLiteCommand(Form1.CreateScanPageImgTable, initialisationConnection)

            icount = cmd.ExecuteScalar()

            'creation de la table Thumbnail
            cmd = New System.Data.SQLite.SQLiteCommand(Form1.CreateScanPageThumbnailTable, initialisationConnection)

            icount = cmd.ExecuteScalar()

            'creation des tables des documents
            cmd = New System.Data.SQLite.SQLiteCommand(Form1.CreateScanDocTables, initialisationConnection)

            icount = cmd.ExecuteScalar()
            cmd.Dispose()

            initialisationConnection.Close()
            initialisationConnection.Dispose()

        Catch emyExc As Exception
            iresult = -1
            CloseConnection(initialisationConnection)

            Throw

        End Try
    End Sub

#End Region


#Region "fonctions d'insertion de record avec ou sans blob"

    ''' <summary>
    ''' fonction d'insertion de record sans blob
    ''' </summary>
    ''' <param name="commandLine">commande Insert complete sans les valeurs à mettre dans les champs</param>
    ''' <returns>renvoie l'ID du séquence du récod inséré, NWGNB = -1Si erreur</returns>
    ''' <remarks></remarks>
    Public Function vdbInsert(ByVal commandLine As String) As Object
        Dim cmd As System.Data.SQLite.SQLiteCommand

        Dim icount As Object = -1 'int32
        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing

        Try

            myDBConnection = OpenConnection()
            cmd = New System.Data.SQLite.SQLiteCommand(commandLine & ";", myDBConnection)

            ' ExecuteScalar returns the first column of the first row. A plain Insert yields
            ' no row, so for an id to come back commandLine must end with a select such as
            ' last_insert_rowid(). Errors are rethrown, so -1 is never returned.
            icount = cmd.ExecuteScalar()

            cmd.Dispose()

            myDBConnection.Close()
            myDBConnection.Dispose()

        Catch myException As Exception
            'terminaison de la tache par défaut
            CloseConnection(myDBConnection)
            Throw
        End Try

        vdbInsert = icount

    End Function


    ''' <summary>
    ''' fonction d'insertion d'un fichier image dans une table
    ''' </summary>
    ''' <param name="commandLine">commande Insert complete sans la valeur du fichier à  à insérer ou reference d'une valeur mise en paramètre </param>
    ''' <param name="bFile">tableau de byte correspondant au fichier image à insérer dans la table, ou contenu d'un parametre de commande</param>
    ''' <returns>renvoie l'ID du séquence du record inséré, ou NWGNB = -1Si erreur</returns>
    ''' <remarks></remarks>
    Public Function vdbInsertWithFile(ByVal commandLine As String, ByVal bFile As Byte()) As Object
        Dim cmd As System.Data.SQLite.SQLiteCommand
        Dim param As System.Data.SQLite.SQLiteParameter

        Dim icount As Object
        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing
        Dim valColInsert As String = "@FileContent"

        Try

            myDBConnection = OpenConnection()

            'creer la requete d'insertion du fichier si le fichie n'est pas une reference de parametre
            cmd = New System.Data.SQLite.SQLiteCommand(Replace(commandLine, valColInsert, valColInsert) & ";", myDBConnection)

            param = cmd.CreateParameter()
            param.ParameterName = valColInsert
            param.Value = bFile

            cmd.Parameters.Add(param)
            icount = cmd.ExecuteScalar()

            cmd.Dispose()
            myDBConnection.Close()
            myDBConnection.Dispose()

        Catch emyExc As Exception
            icount = -1
            CloseConnection(myDBConnection)

            Throw

        End Try

        vdbInsertWithFile = icount

    End Function

    ' '' <summary>
    ' '' fonction de mise à jour d'un fichier image dans une table
    ' '' </summary>
    ' '' <param name="commandLine">commande Insert complete sans la valeur du fichier à  à insérer ou reference d'une valeur mise en paramètre </param>
    ' '' <param name="bFile">tableau de byte correspondant au fichier image à insérer dans la table, ou contenu d'un parametre de commande</param>
    ' '' <returns>renvoie l'ID du séquence du record inséré, ou NWGNB = -1Si erreur</returns>
    ' '' <remarks></remarks>
    Public Function vdbUpdatetWithFile(ByVal commandLine As String, ByVal bFile As Byte()) As Object
        Dim cmd As System.Data.SQLite.SQLiteCommand
        Dim param As System.Data.SQLite.SQLiteParameter

        Dim icount As Object
        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing
        Dim valColInsert As String = "@FileContent"

        Try

            myDBConnection = OpenConnection()

            'creer la requete d'insertion du fichier si le fichie n'est pas une reference de parametre
            cmd = New System.Data.SQLite.SQLiteCommand(Replace(commandLine, valColInsert, valColInsert), myDBConnection)

            param = cmd.CreateParameter()
            param.ParameterName = valColInsert
            param.Value = bFile

            cmd.Parameters.Add(param)
            icount = cmd.ExecuteNonQuery()

            cmd.Dispose()
            myDBConnection.Close()
            myDBConnection.Dispose()

        Catch emyExc As Exception
            icount = -1
            CloseConnection(myDBConnection)
            Throw

        End Try

        vdbUpdatetWithFile = icount

    End Function

#End Region


#Region "mise à  jour d'un fichier d'une table"

    ''' <summary>
    ''' Update les valeurs d'un record de la table en replacant l'image existant par une nouvelle
    ''' </summary>
    ''' <param name="DbTableName">Nom de la table dans laquelle on effectue la mise à jour </param>
    ''' <param name="DbColumnName">Nom de la colonne de type Blob que l'on veut mettre à jour</param>
    ''' <param name="whereCommand">Clause where permettant de déterminer record à modifier</param>
    ''' <param name="bFile">Tableau de Byte correspondant au file à  mettre à  jour </param>
    ''' <returns>retourne le nombre de records insérés</returns>
    ''' <remarks></remarks>

    Public Function vdbUpdateFile(ByVal DbTableName As String, ByVal DbColumnName As String, ByVal whereCommand As String, ByVal bFile As Byte()) As Integer
        Dim updateCmd As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim cmd As System.Data.SQLite.SQLiteCommand
        Dim idbImage As System.Data.SQLite.SQLiteParameter
        Const valColUpD As String = "@FileContent"

        Dim icount As Integer

        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing

        Try

            'ajout de la commande de mise à jour du document
            myDBConnection = OpenConnection()

            ' Only the bytes are bound; table, column and where text go into the command as
            ' written. Example: "T", "Img" and "id = 5" give "Update T set Img = @FileContent
            ' where id = 5;".
            updateCmd.Append("Update " & DbTableName & " set " & DbColumnName & " = " & valColUpD)

            updateCmd.Append(" where " & whereCommand & ";")
            cmd = New System.Data.SQLite.SQLiteCommand(updateCmd.ToString, myDBConnection)

            idbImage = cmd.CreateParameter()
            idbImage.ParameterName = valColUpD

            idbImage.Value = bFile
            cmd.Parameters.Add(idbImage)

            'appel final à la DB
            icount = cmd.ExecuteNonQuery()
            cmd.Dispose()

            myDBConnection.Close()
            myDBConnection.Dispose()

        Catch emyExc As Exception
            icount = -1
            CloseConnection(myDBConnection)
            Throw
        End Try

        vdbUpdateFile = icount

    End Function

#End Region


#Region "fonction d'execution de commande non query de la db"

    ''' <summary>
    ''' fonction d'execution de commande de mise à  jour de la base de donnée
    ''' </summary>
    ''' <param name="commandLine">commande à lancer</param>
    ''' <returns>retourne le nombre d'enregistremnet affecté ou à affecter par la commande</returns>
    ''' <remarks></remarks>
    Public Function vdbExecute(ByVal commandLine As String) As Integer

        Dim cmd As System.Data.SQLite.SQLiteCommand
        Dim icount As Integer

        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing

        Try

            myDBConnection = OpenConnection()

            'ajout de la commande de mise à jour du document
            cmd = New System.Data.SQLite.SQLiteCommand(commandLine, myDBConnection)
            ' Returns the affected-row count. Errors are rethrown after the connection is
            ' closed.
            icount = cmd.ExecuteNonQuery()

            cmd.Dispose()
            myDBConnection.Close()
            myDBConnection.Dispose()

        Catch emyExc As Exception

            CloseConnection(myDBConnection)
            Throw

        End Try

        vdbExecute = icount

    End Function

#End Region


#Region "Fonctions d'execution de commande select  de la DB"

#Region "fonction d'execution de commande select returning Object getDataObj(ByVal commandLine As String) As Object"
    ''' <summary>
    ''' fonction d'execution de commande select returning Object
    ''' </summary>
    ''' <param name="commandLine">commande à lancer</param>
    ''' <returns>renvoie un object DataSet contenant Le resultat de la commande executée </returns>
    ''' <remarks>l'object DataSet peut être NULL à la sortie si aucun enregistrement trouvé par la commande executée</remarks>
    Public Function getDataObj(ByVal commandLine As String) As Object

        Dim cmd As System.Data.SQLite.SQLiteCommand
        getDataObj = Nothing

        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing

        Try
            myDBConnection = OpenConnection()
            'ajout de la commande de recuperation des documents
            cmd = New System.Data.SQLite.SQLiteCommand(commandLine, myDBConnection)

            getDataObj = cmd.ExecuteScalar

            ' SQL NULL (DBNull) and no row both come back as Nothing, so callers test only for
            ' Nothing.
            If getDataObj Is DBNull.Value Or getDataObj Is Nothing Then
                getDataObj = Nothing
            End If

            cmd.Dispose()

            myDBConnection.Close()
            myDBConnection.Dispose()

        Catch emyExc As Exception
            getDataObj = Nothing

            CloseConnection(myDBConnection)
            Throw

        End Try
    End Function
#End Region


    ''' <summary>
    ''' fonction d'execution de création de dataset à partir d'une commande de selection
    ''' </summary>
    ''' <param name="commandLine">commande de selection à lancer</param>
    ''' <param name="datasetname">nom du dataset à retourner</param>
    ''' <returns>renvoie un dataset de non datasetname contenant le resultat de la commande executée</returns>
    ''' <remarks></remarks>

    Public Function vdbGetDataSet(ByVal commandLine As String, ByVal datasetname As String) As DataSet
        Dim result As New DataSet(datasetname)
        Dim builder As System.Data.SQLite.SQLiteCommandBuilder
        Try

            ' The connection and adapter stay in fields and are not closed here. Fill opens
            ' and closes the connection itself, and vdbUpdateDataset, vdbUpdateDatasetSpeed
            ' and the RowUpdated handler use them later. Each call replaces both, so updates
            ' go through the query of the latest call.
            oConnection = New System.Data.SQLite.SQLiteConnection(ConnectionString)
            oDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(commandLine, oConnection)

            ' The builder gives the adapter Insert, Update and Delete commands derived from
            ' the select. This needs a single-table select that returns a primary key or
            ' unique column.
            builder = New System.Data.SQLite.SQLiteCommandBuilder(oDataAdapter)

            ' The new table takes the name given, which the caller passes again to
            ' vdbUpdateDataset.
            oDataAdapter.Fill(result, datasetname)

            result.DataSetName = datasetname
        Catch ex As Exception
            CloseConnection(oConnection)
            Throw
        End Try

        vdbGetDataSet = result

    End Function

#End Region

#Region "fonctions de mise à  jour d'une table par un dataset"

    ''' <summary>
    ''' appel au table adapter pour mise à jour de la table selon le dataset
    ''' </summary>
    ''' <param name="lastdataset"></param>
    ''' <returns>0 si erreur dans la mise à jour de la table</returns>
    ''' <remarks>passe par un tableadapter pour mettre à jour les données des tables</remarks>
    Public Function vdbUpdateDatasetSpeed(ByVal lastdataset As DataSet, ByVal tablename As String) As Integer

        Try
            ' Needs a prior vdbGetDataSet on this instance, or oDataAdapter is Nothing and
            ' this throws. Returns the number of rows the adapter wrote.
            vdbUpdateDatasetSpeed = oDataAdapter.Update(lastdataset, tablename)
        Catch emyExc As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' appel au table adapter pour mise à jour de la table selon le dataset
    ''' </summary>
    ''' <param name="lastdataset"></param>
    ''' <returns>0 si erreur dans la mise à jour de la table</returns>
    ''' <remarks>passe par un tableadapter pour mettre à jour les données des tables</remarks>
    Public Function vdbUpdateDataset(ByVal lastdataset As DataSet, ByVal tablename As String) As Integer

        Try
            ' Same as vdbUpdateDatasetSpeed: needs a prior vdbGetDataSet and returns the count
            ' of rows written.
            vdbUpdateDataset = oDataAdapter.Update(lastdataset, tablename)
        Catch emyExc As Exception
            Throw

        End Try
    End Function

    'function declenchee à  chaque ligne nouvelle insérée dans la table afin de récupérer le nouveau id inséré
    Private Sub OnRowUpdatedOld(ByVal sender As Object, ByVal args As System.Data.Common.RowUpdatedEventArgs) Handles oDataAdapter.RowUpdated
        ' last_insert_rowid is read on oConnection, so it gives the row just inserted only
        ' while oConnection is still the connection vdbGetDataSet gave the adapter. The id is
        ' written into column 0, which must hold the table's id. CInt throws OverflowException
        ' once a rowid exceeds 2147483647.
        If args.StatementType = StatementType.Insert Then
            Dim rowIdCmd As New System.Data.SQLite.SQLiteCommand("select last_insert_rowid()", oConnection)
            args.Row(0) = CInt(rowIdCmd.ExecuteScalar())
            args.Status = UpdateStatus.SkipCurrentRow
        End If
    End Sub


#End Region

#Region "fonction d'execution de transaction sqlcommand"
    Public Function exeTransact(ByVal tCommandText As ArrayList) As Integer
        Dim cmd As System.Data.SQLite.SQLiteCommand
        Dim myDBConnection As System.Data.SQLite.SQLiteConnection = Nothing

        Dim myTran As System.Data.SQLite.SQLiteTransaction

        ' Opened before the Try, so a failure to open propagates instead of returning -1.
        myDBConnection = OpenConnection()
        cmd = New System.Data.SQLite.SQLiteCommand
        cmd.Connection = myDBConnection

        myTran = myDBConnection.BeginTransaction(IsolationLevel.ReadCommitted)

        cmd.Transaction = myTran

        Try

            ' All commands run in one transaction. Any failure rolls all of them back and
            ' returns -1; success returns 1. An empty list commits nothing and returns 1.
            ' Items must be Strings, or the cast fails and counts as a failure.
            For Each cdeName As String In tCommandText
                cmd.CommandText = cdeName
                cmd.ExecuteNonQuery()
            Next
            myTran.Commit()
            exeTransact = 1

        Catch emyExc As Exception
            Try
                myTran.Rollback()
            Catch nyExc As Data.Odbc.OdbcException
            End Try
            exeTransact = -1
        Finally
            cmd.Dispose()
            myDBConnection.Close()
            myDBConnection.Dispose()
        End Try

        Return exeTransact

    End Function

#End Region

#Region "function pour executer insert ou update en transact reader dans le dtgrdview"

    Public Function exeInsert(ByVal dtName As String, ByVal dbTableName As String, ByVal dt As DataTable _
                              , ByVal withId As Boolean) As Boolean
        Dim mySqlCmd As System.Data.SQLite.SQLiteCommand

        Dim indexCol As Integer
        Dim insertSql As New System.Text.StringBuilder
        Dim sqlCmdNoParm(dt.Columns.Count - 1) As String
        Dim columnList As System.Text.StringBuilder
        Dim valueList As System.Text.StringBuilder
        Dim PrmGet As System.Data.SQLite.SQLiteParameter
        Dim myDBConnection As System.Data.SQLite.SQLiteConnection
        Dim colId As Integer
        Dim idRow As Integer

        If withId Then
            colId = 0
        Else
            colId = 1
        End If

        columnList = New System.Text.StringBuilder
        valueList = New System.Text.StringBuilder

        ' With withId False the loop starts at column 1, so column 0 is left out and the
        ' database supplies its value. sqlCmdNoParm stays indexed by column number and slot 0
        ' is then unused. Example: columns Id, Name, Img with withId False give "Insert into T
        ' ( Name,Img  ) VALUES ( @Name,@Img ) ".
        For indexCol = colId To dt.Columns.Count - 1

            ' A comma goes before every name but the first.
            If columnList.Length > 0 Then
                columnList.Append(",")
                valueList.Append(",")
            End If

            'etablir la commande insert
            columnList.Append(dt.Columns(indexCol).ColumnName)

            sqlCmdNoParm(indexCol) = "@" & dt.Columns(indexCol).ColumnName

            'les valeurs de retour
            valueList.Append(sqlCmdNoParm(indexCol))
        Next

        insertSql.Append("Insert into " & dbTableName & " ( " & columnList.ToString & " ")
        insertSql.Append(" ) VALUES ( " & valueList.ToString & " ) ")

        ' Opened before the Try, so a failure to open throws instead of returning False.
        myDBConnection = OpenConnection()

        Try
            mySqlCmd = New System.Data.SQLite.SQLiteCommand(insertSql.ToString, myDBConnection)

            ' Parameters are created once and only their values change for each row.
            For indexCol = colId To dt.Columns.Count - 1
                PrmGet = mySqlCmd.CreateParameter()
                PrmGet.ParameterName = sqlCmdNoParm(indexCol)
                mySqlCmd.Parameters.Add(PrmGet)
            Next indexCol

            For idRow = 0 To dt.Rows.Count - 1

                ' Only rows in Added state are sent. No transaction is used, so rows inserted
                ' before a failure stay. Row states are left as they are, so a second call
                ' with the same table inserts the same rows again.
                If dt.Rows(idRow).RowState = DataRowState.Added Then

                    For indexCol = colId To dt.Columns.Count - 1
                        mySqlCmd.Parameters(sqlCmdNoParm(indexCol)).Value = dt.Rows(idRow).Item(indexCol)
                    Next indexCol

                    mySqlCmd.ExecuteNonQuery()

                End If

            Next idRow

            mySqlCmd.Dispose()

            Return True

        Catch emyExc As Exception
            ' Any failure is reduced to False and the exception is dropped.
            Return False
        Finally
            myDBConnection.Close()
            myDBConnection.Dispose()
            mySqlCmd = Nothing
        End Try

    End Function


    Public Function deleteTransact(ByVal dtName As String, ByVal dbTableName As String, ByVal dt As DataTable _
                              , ByVal columnId As String) As Boolean
        Dim mySqlCmd As System.Data.SQLite.SQLiteCommand
        Dim idRow As Integer
        Dim myTran As System.Data.SQLite.SQLiteTransaction
        Dim sqlCmd As New System.Text.StringBuilder
        Dim myDBConnection As System.Data.SQLite.SQLiteConnection

        sqlCmd.Append("Delete from " & dbTableName & " where " & columnId & "=@id")

        myDBConnection = OpenConnection()

        Try

            ' All deletes share one transaction, committed only after the last one. Any
            ' failure returns False without committing.
            myTran = myDBConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            mySqlCmd = New System.Data.SQLite.SQLiteCommand(sqlCmd.ToString, myDBConnection)
            mySqlCmd.Transaction = myTran

            For idRow = 0 To dt.Rows.Count - 1
                If dt.Rows(idRow).RowState = DataRowState.Deleted Then
                    mySqlCmd.CommandText = sqlCmd.ToString & ";"
                    mySqlCmd.Parameters.Clear()
                    ' A Deleted row only exposes its Original version. Reading the current
                    ' value would throw DeletedRowInaccessibleException.
                    mySqlCmd.Parameters.AddWithValue("@id", dt.Rows(idRow).Item(columnId, Data.DataRowVersion.Original))
                    mySqlCmd.ExecuteNonQuery()
                End If
            Next idRow

            myTran.Commit()

            mySqlCmd.Dispose()

            deleteTransact = True

        Catch emyExc As Exception
            deleteTransact = False
        Finally

            myDBConnection.Close()

            myDBConnection.Dispose()

            mySqlCmd = Nothing
        End Try

    End Function


#End Region


#Region "transaction de bd"

    Private oBeginConnection As System.Data.SQLite.SQLiteConnection


    Public Function beginTransact() As Integer

        ' oBeginConnection is held across calls. exeInTransact runs on it and endTransact
        ' commits. After a commit it stays open until dispose or the next beginTransact, which
        ' closes it first.
        CloseConnection(oBeginConnection)
        oBeginConnection = OpenConnection()

        Try
            oTransaction = oBeginConnection.BeginTransaction(IsolationLevel.ReadCommitted)
            Return 1

        Catch exSql As Exception
            Return -1
        End Try

    End Function

    Public Function endTransact() As Integer
        Try
            ' A commit failure, including one caused by no prior beginTransact, closes
            ' oBeginConnection when present and returns -1.
            oTransaction.Commit()
            Return 1

        Catch exSql As Exception

            Try
                oBeginConnection.Close()
            Catch exSql2 As Exception
            End Try
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' mise en transact d'une commande sql
    ''' </summary>
    ''' <param name="sqlCmd">commande sql à executer sous forme de String</param>
    ''' <returns>-1 si erreur</returns>
    ''' <remarks></remarks>
    Public Function exeInTransact(ByVal sqlCmd As String) As Integer
        Dim exeTransactOk As Boolean = True
        Try

            ' Errors from the command are caught, so later commands still run and endTransact
            ' still commits the ones that succeeded.
            Using cmd As System.Data.SQLite.SQLiteCommand = oBeginConnection.CreateCommand()
                cmd.Transaction = oTransaction
                cmd.CommandText = sqlCmd
                cmd.ExecuteNonQuery()
            End Using

            exeTransactOk = True

        Catch exSql As Exception
            exeTransactOk = False
        End Try

        Return If(exeTransactOk, 1, -1)

    End Function

#End Region


#Region "fonction d'insertion"

    Public Function exeOpenConnection() As Boolean

        Try
            ' This replaces the same oConnection the adapter and the RowUpdated handler use, after
            ' closing the one before. After this call, last_insert_rowid is read on the new
            ' connection.
            If Not oConnection Is Nothing Then oConnection.Close()
            oConnection = New System.Data.SQLite.SQLiteConnection(ConnectionString)
            oConnection.Open()
            Return True
        Catch emyExc As Exception
            Return False
        End Try
    End Function

    Public Function exeCloseConnection() As Boolean

        Try
            ' Closes without disposing. With no prior exeOpenConnection, oConnection is
            ' Nothing and the call returns False.
            If oConnection.State <> ConnectionState.Closed Then
                oConnection.Close()
            End If

        Catch emyExc As Exception
            Return False

        End Try
        Return True
    End Function

    ''' <summary>
    ''' executer une requete d'Insert ou assimile
    ''' </summary>
    ''' <param name="commandLine">commande Insert sous frome d'une String</param>
    ''' <returns>le nombre de records mis à jour</returns>
    ''' <remarks></remarks>
    Public Function exeQuery(ByVal commandLine As String) As Integer
        Dim cmd As System.Data.SQLite.SQLiteCommand

        Try

            ' Runs on the connection from exeOpenConnection. Without it, or on any SQL error,
            ' the exception becomes -1.
            cmd = New System.Data.SQLite.SQLiteCommand(commandLine, oConnection)

            exeQuery = cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch emyExc As Exception
            exeQuery = -1
        End Try

    End Function

    Public Function setPwd(ByVal pwd As String) As Boolean

        Dim oConnection2 As System.Data.SQLite.SQLiteConnection = Nothing

        Try
            'commande de validation de la confidentialite

            oConnection2 = OpenConnection()
            ' ChangePassword re-keys the database file, but ConnectionString is not updated.
            ' Later calls on this instance still open with the old settings, so the caller
            ' must supply a connection string with the new password.
            oConnection2.ChangePassword(pwd)

            If Not oConnection2 Is Nothing Then
                If oConnection2.State <> ConnectionState.Closed Then
                    oConnection2.Close()
                    oConnection2.Dispose()
                End If
            End If

            Return True

        Catch emyExc As Exception
            CloseConnection(oConnection2)
            Return False
        End Try

    End Function
#End Region


    Friend Shared Function CompareStrings(ByVal left As String, ByVal right As String, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(left, right, textCompare)
    End Function

    Friend Shared Function IsGreater(ByVal left As Object, ByVal right As Object, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectGreater(left, right, textCompare)
    End Function
End Class
