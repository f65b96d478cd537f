' Reads the stored image bytes of one scanned page from T_SCANPAGEIMG through a DataGen helper
' built from the connection string given to the constructor. The class holds that helper and an
' optional DataTable, and dispose releases both.
Imports Projet2LibUtil
Public Class DataScanPageImg

    Public dt As DataTable
    Public dbTableName As String = "T_SCANPAGEIMG"
    Private mydbTableName As String = "Scan"
    Private m_dataGen As DataGen
    Private ConnectionString As String

    Public Sub New(ByVal ConnectionString As String)
        Me.ConnectionString = ConnectionString
        m_dataGen = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' Each field is checked and then set to Nothing after release, so calling dispose twice does
    ''' no further work; after it runs, getScanPageImg has no helper to query with.
    ''' </summary>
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

    '/ ===================================================================================
    '/ Get SCANPAGEIMG
    '/ ===================================================================================
    Function getScanPageImg(idTScanPage As Integer, ByRef bScanImg As Byte()) As Boolean
        ' The result of getObj goes straight into the caller's ByRef array. The function returns
        ' True whatever the query finds, so callers must check bScanImg itself for Nothing or
        ' emptiness.
        bScanImg = m_dataGen.getObj("Select SCANIMG from " + dbTableName + " Where ID_T_SCANPAGE = " + idTScanPage.ToString + ";")
        Return True
    End Function


    Friend Shared Sub SetButtonFlatStyle(ByVal button As Button, ByVal style As FlatStyle, ByVal key1 As Integer, ByVal key2 As Integer)
        button.FlatStyle = style
    End Sub

    Friend Shared Sub DisposeComponent(ByVal target As IDisposable, ByVal key1 As Integer, ByVal key2 As Integer)
        target.Dispose()
    End Sub
End Class
