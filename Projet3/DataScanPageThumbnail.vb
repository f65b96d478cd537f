' Loads the thumbnail index rows of one scan project from T_SCANPAGETHUMBNAIL into the public dt
' table, using a DataGen helper built from the constructor's connection string. The rows hold the
' ids, the project, the page and the page number. Callers call getScanPageThumbnail and then read
' dt; dispose releases both the table and the helper.
Imports Projet2LibUtil
Public Class DataScanPageThumbnail

    Public dt As DataTable
    Public dbTableName As String = "T_SCANPAGETHUMBNAIL"
    Private mydbTableName As String = "Scan"
    Private m_dataGen As DataGen
    Private ConnectionString As String

    Public Sub New(ByVal ConnectionString As String)
        Me.ConnectionString = ConnectionString
        m_dataGen = New DataGen(ConnectionString)
    End Sub

    Sub dispose()
        If IsNothing(dt) = False Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        If IsNothing(m_dataGen) = False Then
            m_dataGen.dispose()
            m_dataGen = Nothing
        End If
    End Sub

    Function getScanPageThumbnail(ByVal idTScanProjet As Integer) As Boolean
        Dim sql As New System.Text.StringBuilder
        Dim nSCANPAGETHUMBNAIL As Integer
        ' Old rows are cleared first, and dt is then replaced by whatever getTable returns, which
        ' may be Nothing.
        If IsNothing(dt) = False Then
            dt.Clear()
        End If
        Do While nSCANPAGETHUMBNAIL >= 0
            sql.Append("SELECT ID_T_SCANPAGE_THUMBNAIL, ID_T_SCANPROJET, ID_T_SCANPAGE, NUM_PAGE from " + dbTableName)
            sql.Append(" Where ")
            sql.Append("ID_T_SCANPROJET = " + idTScanProjet.ToString)
            sql.Append(" Order BY NUM_PAGE")
            sql.Append(" ASC;")
            ' getTable loads the result under the table name Scan. For a project whose pages are
            ' numbered 3, 1, 2, the rows come back in order 1, 2, 3 and the function returns True.
            ' With no matching rows it returns False, and dt still holds the empty table.
            dt = m_dataGen.getTable(mydbTableName, sql.ToString)
            If IsNothing(dt) = False Then
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Loop
        Return False
    End Function

    Friend Shared Sub CloseForm(ByVal target As Form, ByVal key1 As Integer, ByVal key2 As Integer)
        target.Close()
    End Sub

    Friend Shared Sub SetAllowFullOpen(ByVal dialog As ColorDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        dialog.AllowFullOpen = value
    End Sub
End Class
