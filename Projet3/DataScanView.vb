' Builds and searches an in-memory DataTable of rows for one project identifier. The constructor
' creates a DataGen on the given connection string. getScanView replaces Table with a fresh table
' from DataGen and fills it from one or two further queries, chosen by GlobalState.PageViewMode.
' getFirstRow searches Table, so it needs getScanView to have run first. dispose clears and
' releases both Table and the DataGen.
Imports System.Text
Imports App.Views

Public Class DataScanView
    ''' <summary>
    ''' Public and filled only by getScanView, so it stays Nothing until the first call, and callers
    ''' may read it directly.
    ''' </summary>
    Public Table As DataTable
    Public dbTableName As String = DlgAnnotationParam.ReadResourceString(2051597166)
    Dim viewTableName As String = ScanHelpers.DecryptLookupString(987059715)
    Dim csProjet As String
    Dim myDatagen As DataGen

    Public Sub New(ConnectionString As String)

        csProjet = ConnectionString

        myDatagen = New DataGen(ConnectionString)

    End Sub

    ''' <summary>
    ''' Each release is guarded by a Nothing check, so a repeated call does no more work. Afterwards
    ''' myDatagen is Nothing, so getScanView cannot refill this instance.
    ''' </summary>
    Public Sub dispose()

        If IsNothing(Table) = False Then

            Table.Clear()

            Table.Dispose()

        End If

        Table = Nothing

        If IsNothing(myDatagen) = False Then

            myDatagen.dispose()
            myDatagen = Nothing

        End If

    End Sub

    Public Function getScanView(idTScanProjet As Integer) As Boolean

        Dim sql As StringBuilder
        Dim dr As DataRow
        Dim dtBase As DataTable
        Dim dtComplement As DataTable
        Dim idx As Integer
        Dim NbrScanBase As Integer
        Dim NbrScanAdded As Integer

        ' Clears the old table's rows before the reference is replaced by the new table from
        ' getTable. The rows added below go into the new table.
        If IsNothing(Table) = False Then
            Table.Clear()
        End If

        Table = myDatagen.getTable(viewTableName, DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName &
                    ScanHelpers.DecryptLookupString(987059724))

        ' A PageViewMode of 1 builds the table by merging two queries; any other value uses the
        ' filtered single query.
        If GlobalState.PageViewMode = 1 Then

            sql = New StringBuilder
            sql.Append(ScanHelpers.DecryptLookupString(987059725))
            sql.Append(ScanHelpers.DecryptLookupString(987059792) & idTScanProjet)
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597106))
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597108))

            dtBase = myDatagen.getTable(ScanHelpers.DecryptLookupString(987059726), sql.ToString)

            NbrScanBase = dtBase.Rows.Count

            sql = New StringBuilder
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597169))
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet)
            sql.Append(ScanHelpers.DecryptLookupString(987059742))
            sql.Append(ScanHelpers.DecryptLookupString(987059804))
            sql.Append(ScanHelpers.DecryptLookupString(987059783))

            dtComplement = myDatagen.getTable(DlgAnnotationParam.ReadResourceString(2051597168), sql.ToString)

            ' Base rows set the row count, and the complement row at the same index fills the
            ' second column. With 3 base rows and 2 complement rows, row 2 keeps its second column
            ' unset, and complement rows past the base count are never read.
            For idx = 0 To NbrScanBase - 1

                dr = Table.NewRow
                dr(DlgAnnotationParam.ReadResourceString(2051597063)) = dtBase.Rows(idx)(DlgAnnotationParam.ReadResourceString(2051597103))

                If dtComplement.Rows.Count > 0 Then

                    If idx <= dtComplement.Rows.Count - 1 Then

                        dr(DlgAnnotationParam.ReadResourceString(2051597060)) = dtComplement.Rows(idx)(DlgAnnotationParam.ReadResourceString(2051597103))

                    End If

                End If

                Table.Rows.Add(dr)

            Next

        Else

            sql = New StringBuilder
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597169))
            sql.Append(DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet)
            sql.Append(ScanHelpers.DecryptLookupString(987059804))
            sql.Append(ScanHelpers.DecryptLookupString(987059727))

            dtBase = myDatagen.getTable(DlgAnnotationParam.ReadResourceString(2051597171), sql.ToString)

            NbrScanBase = dtBase.Rows.Count

            NbrScanAdded = 0

            ' Only base rows whose flag column equals 1 become rows of Table, in query order. Five
            ' query rows flagged 1, 0, 1, 1, 0 give 3 rows.
            For idx = 0 To NbrScanBase - 1

                If dtBase.Rows(idx)(ScanHelpers.DecryptLookupString(987059803)) = 1 Then

                    NbrScanAdded += 1
                    dr = Table.NewRow
                    dr(DlgAnnotationParam.ReadResourceString(2051597063)) = dtBase.Rows(idx)(DlgAnnotationParam.ReadResourceString(2051597103))

                    Table.Rows.Add(dr)

                End If

            Next

        End If

        ' The result is True on every path that reaches a return.
        Return True

    End Function

    ''' <summary>
    ''' Returns the smallest index in Table of any row matching an identifier in the list, or -1.
    ''' </summary>
    Public Function getFirstRow(alIdTScanPage As ArrayList) As Integer

        Dim idxPage As Integer
        Dim tmp As Integer

        Dim retval As Integer

        Try

            idxPage = 0
            retval = -1

            While idxPage < alIdTScanPage.Count

                ' FirstOrDefault gives Nothing when the filter matches no row, and IndexOf then
                ' yields -1. If Table is Nothing, the exception is caught below.
                tmp = Table.Rows.IndexOf(Table.Select(ScanHelpers.DecryptLookupString(987059720) & alIdTScanPage(idxPage)).FirstOrDefault())

                ' -1 means no row found yet, so the first match is always taken and later
                ' matches replace it only when smaller. For identifiers at rows 5, 2 and 7 the
                ' result is 2. An identifier that matches no row is passed over, and an empty
                ' list returns -1.
                If tmp <> -1 And (tmp < retval Or retval = -1) Then

                    retval = tmp

                End If

                idxPage += 1

            End While

        Catch ex As Exception
            ' Any exception returns -1 and discards a minimum found so far.
            retval = -1

        End Try

        Return retval

    End Function


    ''' <summary>
    ''' Blocks the calling thread for the given time, so a call on the UI thread freezes the
    ''' interface for that long.
    ''' </summary>
    Friend Shared Sub Pause(ByVal milliseconds As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        System.Threading.Thread.Sleep(milliseconds)
    End Sub

    ''' <summary>
    ''' Passes the colour directly to the view's setHighlightBackColor.
    ''' </summary>
    Friend Shared Sub SetHighlightColor(ByVal view As Projet2LibScan.ViewImage, ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        view.setHighlightBackColor(color)
    End Sub
End Class
