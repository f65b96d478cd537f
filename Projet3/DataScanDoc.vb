' Wraps the TScanDoc table and its TDocFile attachments by building SQL text and passing it to a
' DataGen created from the constructor's connection string. getScanDoc loads one project's rows
' into the public DocTable, and dispose releases that table and the DataGen. insertScanDoc adds a
' document row and, when bytes are given, a TDocFile row keyed by the new id. removeDocFile
' deletes matching TDocFile rows before the TScanDoc rows, either by an id list or by project.
' Integer ids are concatenated straight into the SQL, and string values have their single quotes
' doubled.
Imports System.Text

Public Class DataScanDoc
    Public DocTable As DataTable
    Public dbTableName As String = "TScanDoc"
    Private eqName_Prj As String = "Name_Prj" ' nom projet
    Private m_dataGen As DataGen
    Private ConnString As String
    Public Sub New(ByVal ConnectionString As String)
        ConnString = ConnectionString
        m_dataGen = New DataGen(ConnectionString)
    End Sub


    ''' <summary>
    ''' Both fields are set to Nothing after release, so a second call finds nothing to do.
    ''' </summary>
    Public Sub dispose()
        If IsNothing(DocTable) = False Then
            DocTable.Clear()
            DocTable.Dispose()

            DocTable = Nothing
        End If
        If IsNothing(m_dataGen) = False Then
            m_dataGen.dispose()
            m_dataGen = Nothing
        End If
    End Sub

#Region "Annotation Doc"
    Public Function getScanDoc(ByVal idTScanProjet As Integer) As Boolean
        ' DocTable keeps whatever getTable returns, including Nothing or an empty table, even when
        ' the function then reports False.
        DocTable = m_dataGen.getTable(eqName_Prj, "select * from " & dbTableName & " where fkScanPrj=" & idTScanProjet & " and objtypeDB=1")

        If IsNothing(DocTable) Then
            Return False
        End If
        If DocTable.Rows.Count <= 0 Then
            Return False
        End If
        Return True

    End Function


    ' get document pdf
    Public Function getPdfFile(ByVal idTScanDoc As Integer) As Byte()

        Return m_dataGen.getObj("select objFile from TDocFile where fkDocFile=" & idTScanDoc & " and objtypeDB=1")
    End Function


    Public Function getNameFile(ByVal idTScanDoc As Integer) As String
        Return m_dataGen.getObj("select nameDocAnote from " & dbTableName & " where fkDocFile=" & idTScanDoc & ";")
    End Function

    Public Function setNameFile(ByVal idTScanDoc As Integer, ByVal nameFile As String) As Boolean
        ' Only -1 from update counts as failure, so an update that matches no row still returns
        ' True.
        If m_dataGen.update("update " & dbTableName & " set nameDocAnote='" & Replace(nameFile, "'", "''") & "' where fkDocFile=" & idTScanDoc & " and objtypeDB=1") = -1 Then Return False
        Return True

    End Function
    Public Function getNbScanDoc(ByVal idTScanProjet As Integer) As String
        ' The count from getInt is converted to text by the String return type, so 3 becomes "3".
        Return m_dataGen.getInt("select count(id) from " & dbTableName & " where fkScanPrj=" & idTScanProjet & ";")
    End Function
#End Region

    ' Insert doc
    Public Function insertScanDoc(ByVal idTScanProjet As Integer, ByVal Name As String, ByVal ScanFile() As Byte) As Integer

        Dim sql As New StringBuilder
        sql.Append("insert into " & dbTableName & " (")
        sql.Append("fkScanPrj, nameDocAnote, dateCreate)")
        sql.Append(" values (" & idTScanProjet)
        sql.Append(", '" & Replace(Name, "'", "''") & "'")
        ' The insert and the select run as one command, and SQLite's last_insert_rowid gives the
        ' new row's id, which insert returns; a negative value means the insert failed.
        sql.Append(", datetime('now')); select last_insert_rowid()")
        Dim indexInsertedRow As Integer = m_dataGen.insert(sql.ToString())

        If indexInsertedRow < 0 Then
            Return indexInsertedRow
        End If

        ' With Nothing or zero bytes, the document row is kept without any TDocFile row.
        If IsNothing(ScanFile) = True Then
            Return indexInsertedRow
        End If
        If ScanFile.Length <= 0 Then
            Return indexInsertedRow
        End If

        sql = New StringBuilder
        sql.Append("insert into TDocFile")
        sql.Append(" (fkDocFile, objtypeDB, objFile)")
        sql.Append(" values (" & indexInsertedRow)
        sql.Append(", 1, @FileContent)")
        ' The bytes go through the @FileContent parameter, not into the SQL text. A record whose
        ' file could not be stored is removed again and -1 returned.
        Dim nrow As Integer = m_dataGen.insertWithFile(sql.ToString(), ScanFile)
        If nrow = -1 Then
            ' Passing -1 as the project and the new id alone as the list removes only this
            ' document row and any file row for it.
            removeDocFile(-1, CStr(indexInsertedRow))
            Return -1
        End If

        Return indexInsertedRow ' return id

    End Function

#Region "Remove Doc"
    Public Function removeDocFile(ByVal idTScanProjet As Integer, ByVal sListIdTScanDoc As String) As Boolean
        ' The id list is pasted into the IN clause, so it must hold only digits, commas and
        ' spaces; Nothing passes and selects the whole project, and with no project either
        ' nothing is removed.
        If IsIdList(sListIdTScanDoc) = False Then Return False
        ' Rejects the one call that would have no where clause, so the later " and objtypeDB=1"
        ' always follows a condition.
        If IsNothing(sListIdTScanDoc) And idTScanProjet = -1 Then Return False

        Dim sql As New StringBuilder
        sql.Append("delete from TDocFile")
        ' if listing element
        If IsNothing(sListIdTScanDoc) = False Then
            sql.Append(" where fkDocFile in (" & sListIdTScanDoc & ")")
        ElseIf idTScanProjet <> -1 Then ' remove all document
            sql.Append(" where fkDocFile in (select id from TScanDoc")
            sql.Append(" where fkScanPrj=" & idTScanProjet & ")")
        End If
        ' For the list "4,7", the SQL becomes "delete from TDocFile where fkDocFile in (4,7) and
        ' objtypeDB=1".
        sql.Append(" and objtypeDB=1")
        ' The result of the file delete is ignored; only the second delete decides the return
        ' value.
        m_dataGen.update(sql.ToString())

        sql = New StringBuilder
        sql.Append("delete from " & dbTableName)
        ' if listing element
        If IsNothing(sListIdTScanDoc) = False Then
            sql.Append(" where fkDocFile in (" & sListIdTScanDoc & ")")
        ElseIf idTScanProjet <> -1 Then ' remove all document
            sql.Append(" where fkScanPrj=" & CStr(idTScanProjet))
        End If
        sql.Append(";")
        ' File rows are removed first, so a failure here leaves documents whose files are already
        ' gone.
        If m_dataGen.update(sql.ToString()) = -1 Then
            Return False
        End If

        Return True

    End Function

    ' the list of ids may only hold digits, commas and spaces
    Private Shared Function IsIdList(ByVal sList As String) As Boolean
        ' Nothing is accepted so that removeDocFile can fall back to deleting by project.
        If IsNothing(sList) Then Return True
        For Each ch As Char In sList
            If Not (Char.IsDigit(ch) OrElse ch = ","c OrElse ch = " "c) Then Return False
        Next
        Return True
    End Function
#End Region



    Friend Shared Function ComputeObjectOperation(ByVal left As Object, ByVal right As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' Uses Visual Basic's object concatenation, so "ab" and 1 give "ab1".
        Return Microsoft.VisualBasic.CompilerServices.Operators.ConcatenateObject(left, right)
    End Function

    Friend Shared Function ConvertToBool(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' Converts with CBool, so any non-zero number gives True and 0 gives False.
        Return CBool(value)
    End Function
End Class
