Imports System.Text

''' <summary>
''' Classe permetant de mettre a jour la base de donnee pour gerer les differentes version de la BD
''' </summary>
''' <remarks></remarks>
Public Class DatabaseUpdate


    ' variable utiliser pour acceder a la table
    Public Table As DataTable

    ' nom de la table pour les operations
    Public dbTableName As String

    ' Connection a la base de donne
    Private dbConnectionStr As String

    Private dg As DataGen

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    ''' <param name="ConnectionString"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ConnectionString As String)

        dg = New DataGen(ConnectionString)

    End Sub


    ''' <summary>
    ''' Disposition
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub dispose()

        If (Table IsNot Nothing) Then
            Table.Clear()
            Table.Dispose()
        End If

        Table = Nothing

        ' dg is set to Nothing, so no other method can be called after dispose.
        dg.dispose()
        dg = Nothing

    End Sub

    ''' <summary>
    ''' determine si la table est deja creee ou non
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function existTableTVersion() As Boolean

        Try

            ' Any exception counts as a missing table, whatever its cause; the count itself is not
            ' used.
            dg.getIntWithException("select count(*) from TVersion")

        Catch ex As Exception

            Return False

        End Try

        ' si la table est cree sans erreur, on retourne true
        Return True

    End Function

    ''' <summary>
    ''' Creation de la table des versions
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function creaTableTVersion() As Boolean

        Dim sb As StringBuilder = New StringBuilder()

        sb.Append("create table TVersion (")
        sb.Append("id INTEGER PRIMARY KEY AUTOINCREMENT ")

        sb.Append(", mainVersion numeric ")
        sb.Append(", secondVersion numeric ")
        sb.Append(", comment text )")

        ' A result below zero from update means the statement failed; zero or more is success.
        If dg.update(sb.ToString()) < 0 Then

            Return False

        End If

        ' tout a fonctione
        Return True

    End Function

    ''' <summary>
    ''' ajout de la version dans la table
    ''' </summary>
    ''' <param name="mainVersion"></param>
    ''' <param name="secondVersion"></param>
    ''' <param name="comment"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function addVersion(ByVal mainVersion As Integer, ByVal secondVersion As Integer, ByVal comment As String) As Boolean

        Dim sb As StringBuilder = New StringBuilder()

        sb.Append("insert into TVersion (")
        sb.Append("mainVersion")

        sb.Append(", secondVersion, comment) ")

        sb.Append("Values (" & mainVersion)
        sb.Append(", " & secondVersion)

        ' Single quotes are doubled so the comment stays inside the SQL string literal; the two
        ' versions are Integers and are concatenated as they are.
        sb.Append(", '" & Replace(comment, "'", "''", 1, -1, CompareMethod.Binary) & "'")

        sb.Append(")")

        ' ajoutge
        Dim id As Integer = dg.insert(sb.ToString())

        ' The insert result is the new id; any value of -1 or less means failure, so 0 still
        ' counts as success.
        If id > -1 Then
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' retourne les valeurs de la base de donnee
    ''' </summary>
    ''' <param name="mainVersion"></param>
    ''' <param name="secondVersion"></param>
    ''' <param name="comment"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVersion(ByRef mainVersion As Integer, ByRef secondVersion As Integer, ByRef comment As String) As Boolean

        Dim result As Boolean
        Dim dt As DataTable

        ' on recupere la commande dans la base de donne
        dt = dg.getTable("TVersion", "select * from TVersion")

        If dt Is Nothing Then

            result = False

        ElseIf dt.Rows.Count <= 0 Then

            ' aucun enregistrement
            result = False

        Else

            ' Only the first row returned is read, and the query sets no order.
            mainVersion = CInt(dt.Rows(0)("mainVersion"))
            secondVersion = CInt(dt.Rows(0)("secondVersion"))
            comment = CStr(dt.Rows(0)("comment"))

            result = True

        End If

        ' The table is only cleared here, not disposed.
        If dt IsNot Nothing Then
            dt.Clear()
        End If
        dt = Nothing

        Return result

    End Function


    ''' <summary>
    ''' Libere l'espace disque en compactant et supprimant les espaces libre dans la base de donnee.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DbVacuum() As Boolean

        ' VACUUM rebuilds the whole file; SQLite refuses it inside an open transaction.
        If dg.update("Vacuum;") < 0 Then

            Return False

        End If

        Return True

    End Function


    Friend Shared Function GetRedComponent(ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return color.R
    End Function
End Class
