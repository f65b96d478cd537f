' Reads and rewrites rows of the scan-page table named by dbTableName through a DataGen instance.
' Each SQL statement is built by joining text from ScanHelpers.DecryptLookupString and
' DlgAnnotationParam.ReadResourceString with numeric arguments and id lists. The ordering methods
' load rows into the shared dt field with dbGen.getTable under ModuleName, change index cells in
' place, then call UpdateChange, so each of them overwrites whatever dt held before. Most removals
' go through remove, which sends five statements before the final statement on dbTableName.
' initCacheTable alone bypasses dbGen and opens its own SQLite connection from the stored
' connection string.
Imports System.Text
Imports System.Data.SQLite
Imports App.Views

Public Class DataScanPage
    ''' <summary>
    ''' Working table shared by every method that loads rows, and each of them replaces it. The
    ''' editing methods change dt's rows and then call UpdateChange with the same ModuleName that
    ''' getTable received, so another load between those two steps would leave dt holding different
    ''' rows.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Table name spliced into most statements below; as a public field it can be reassigned, and
    ''' statements built afterwards use the new value.
    ''' </summary>
    Public dbTableName As String = DlgAnnotationParam.ReadResourceString(2051597097)
    ''' <summary>
    ''' Key passed to dbGen.getTable, UpdateChange and RejectChange, so every load and commit in
    ''' this class uses one and the same key.
    ''' </summary>
    Dim ModuleName As String = ScanHelpers.DecryptLookupString(987059793)

    ''' <summary>
    ''' Kept only for initCacheTable, which opens its own SQLiteConnection instead of going through
    ''' dbGen.
    ''' </summary>
    Dim DbConnectionString As String
    Dim dbGen As DataGen

    ''' <summary>
    ''' Both fields get the same connection string, so dbGen queries and initCacheTable's direct
    ''' reads go to the same database.
    ''' </summary>
    Sub New(ByVal ConnectionString As String)
        DbConnectionString = ConnectionString
        dbGen = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' Releases dt and then dbGen and sets both to Nothing. The null checks let it run twice
    ''' without error, but every query method depends on dbGen, so this must be the last call made
    ''' on the instance.
    ''' </summary>
    Sub dispose()
        If IsNothing(dt) = False Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        If IsNothing(dbGen) = False Then
            dbGen.dispose()
            dbGen = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Counts through dbGen.getInt; the Integer it yields is turned into a String by the declared
    ''' return type, unlike the Integer overloads below.
    ''' </summary>
    Function getNbScanPage() As String
        getNbScanPage = dbGen.getInt(ScanHelpers.DecryptLookupString(987059794) & dbTableName & DlgAnnotationParam.ReadResourceString(2051597082))
    End Function

    '$getNbScanPage(idTScanProjet : int) : int
    Function getNbScanPage(ByVal idTScanProjet As Integer) As Integer
        ' Count for one project. Its last two fragments are the ones the three-argument overload
        ' appends when withEmptyPages is True, but this overload never adds a side filter.
        Dim sSql As New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059795) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059804))
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        ' getInt's value goes through CInt with no substitution, so a -1 from getInt reaches the
        ' caller unchanged.
        getNbScanPage = CInt(dbGen.getInt(sSql.ToString))
    End Function

    '$getNbScanPage(idTScanProjet : int, codeRectoVerso : int, withEmptyPages : bool) : int
    Function getNbScanPage(ByVal idTScanProjet As Integer, ByVal codeRectoVerso As Integer, ByVal withEmptyPages As Boolean) As Integer
        Dim sSql As New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597096) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059792) & idTScanProjet)
        ' The side filter is added only for codeRectoVerso 1 or 2. Zero, negative values and 3 or
        ' more leave it out, so the count then covers both sides; for example 2 appends the filter
        ' with 2, while 0 counts every side.
        If codeRectoVerso > 0 And codeRectoVerso < 3 Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059805) & codeRectoVerso)
        End If
        ' withEmptyPages picks one of two alternative filter fragments, and exactly one of them is
        ' always appended.
        If withEmptyPages Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059804))
        Else
            sSql.Append(ScanHelpers.DecryptLookupString(987059806))
        End If
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        getNbScanPage = CInt(dbGen.getInt(sSql.ToString))
    End Function

    '$verifPages(idTScanProjet : int) : bool
    Function verifPages(ByVal idTScanProjet As Integer) As Boolean
        ' Loads the project's rows into dt and walks them as groups of consecutive rows that share
        ' one index value. For each group it remembers the state and id of the code-1 row and of
        ' the other row, then hands the finished group to insertOrRemoveSpecialScanPage, which
        ' either deletes the rows or adds a missing side. Grouping works only if rows with equal
        ' index are adjacent in dt. The result is always True, also for an empty table.
        Dim i As Integer
        Dim curIndView As Integer
        Dim stateRecto As Integer
        Dim stateVerso As Integer
        Dim idRecto As Integer
        Dim idVerso As Integer

        dt = dbGen.getTable(ModuleName, DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName & _
                            ScanHelpers.DecryptLookupString(987059792) & idTScanProjet & _
                            DlgAnnotationParam.ReadResourceString(2051597098))

        ' -1 marks that no group has started yet, so the first row does not flush an empty group.
        curIndView = -1
        For i = 0 To dt.Rows.Count - 1
            ' A change of index closes the previous group. Example: rows (index 1, code 1, state
            ' 0, id 10), (1, 2, 0, 11), (2, 1, 3, 12). At the third row group 1 is flushed with
            ' both states 0, so ids 10 and 11 are removed. The third row, being last, then flushes
            ' group 2 with stateVerso -1 and idVerso -1, so an empty code-2 row is inserted at
            ' index 2.
            If dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) <> curIndView Then
                If curIndView <> -1 Then
                    insertOrRemoveSpecialScanPage(idTScanProjet, curIndView, stateRecto, stateVerso, idRecto, idVerso)
                End If
                ' Resetting to -1 makes a side that is absent from the new group reach
                ' insertOrRemoveSpecialScanPage as state -1 and id -1, which that method reads as
                ' missing.
                stateRecto = -1
                stateVerso = -1
                idRecto = -1
                idVerso = -1
                curIndView = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)))
            End If
            ' Code 1 fills the recto fields, and every other code, not only 2, fills the verso
            ' fields. A later row of the same side in one group overwrites the earlier one.
            If dt.Rows(i)(ScanHelpers.DecryptLookupString(987059800)) = 1 Then
                stateRecto = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597100)))
                idRecto = CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059801)))
            Else
                stateVerso = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597100)))
                idVerso = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597103)))
            End If
            ' The final group has no following row to trigger the flush above, so it is flushed
            ' here with the last row's own index.
            If i = dt.Rows.Count - 1 Then
                insertOrRemoveSpecialScanPage(idTScanProjet, CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807))), stateRecto, stateVerso, idRecto, idVerso)
            End If
        Next
        Return True
    End Function

    '$verifGroupRow(idTScanProjet : int) : bool
    Function verifGroupRow(ByVal idTScanProjet As Integer) As Boolean
        ' Loads the project's rows into dt. For each row except the last whose two tested columns
        ' both equal 1, it looks in dt for three rows: code 2 at the same index with state 0, code
        ' 1 at the next index with state 0, and code 2 at the next index with state 1. When the
        ' first two are absent or in state 0 and the third exists, the first two are deleted if
        ' present. Returns True in every case.
        Dim i As Integer
        Dim idVersoEmpty As Integer
        Dim idRectoNext As Integer
        Dim idVersoNext As Integer

        dt = dbGen.getTable(ModuleName, ScanHelpers.DecryptLookupString(987059820) & dbTableName & _
                            DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet & _
                            ScanHelpers.DecryptLookupString(987059802))
        i = 0
        ' Stops one row short because each check reads index + 1. dt is not reloaded after the
        ' deletions, so later iterations still find rows already deleted from the database.
        While i < dt.Rows.Count - 1
            If dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597102)) = 1 And dt.Rows(i)(ScanHelpers.DecryptLookupString(987059803)) = 1 Then
                idVersoEmpty = findIdTScanPage(CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101))), 2, 0)
                idRectoNext = findIdTScanPage(CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) + 1), 1, 0)
                idVersoNext = findIdTScanPage(CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) + 1), 2, 1)
                ' findIdTScanPage returns -1 for no row and -2 for a row in another state, so > -2
                ' accepts absent or matching, and > -1 requires a match. Example: index 4 code 2
                ' state 0 id 40, index 5 code 1 state 0 id 41, index 5 code 2 state 1 id 42 give
                ' 40, 41 and 42, so ids 40 and 41 are deleted. If that last row had state 0,
                ' idVersoNext would be -2 and nothing would be deleted.
                If idVersoEmpty > -2 And idRectoNext > -2 And idVersoNext > -1 Then
                    If idVersoEmpty > -1 Then
                        remove(1, idTScanProjet, CStr(idVersoEmpty))
                    End If
                    If idRectoNext > -1 Then
                        remove(1, idTScanProjet, CStr(idRectoNext))
                    End If
                End If
            End If
            i = i + 1
        End While
        Return True
    End Function

    '$findIdTScanPage(indView, codeRectoVerso, state : int) : int (-1 : no page, -2 : other state)
    Private Function findIdTScanPage(ByVal indView As Integer, ByVal codeRectoVerso As Integer, ByVal state As Integer) As Integer
        ' Searches the rows already held in dt, not the database, so it only gives meaningful
        ' answers after a load such as the one in verifGroupRow. The filter requires both the
        ' index and the code to match. Only the first matching row is examined, and any further
        ' rows with the same index and code are ignored.
        Dim foundPage As DataRow()
        foundPage = dt.Select(DlgAnnotationParam.ReadResourceString(2051597105) & indView & ScanHelpers.DecryptLookupString(987059780) & codeRectoVerso)
        If foundPage.Length > 0 Then
            If foundPage(0)(DlgAnnotationParam.ReadResourceString(2051597100)) = state Then
                Return CInt(foundPage(0)(ScanHelpers.DecryptLookupString(987059801)))
            End If
            Return -2
        End If
        Return -1
    End Function

    '$convertToRectoVerso(idTScanProjet: int, newAllPages : ArrayList) : bool
    Function convertToRectoVerso(ByVal idTScanProjet As Integer, ByVal newAllPages As ArrayList) As Boolean
        ' Reassigns indices to the pages listed in newAllPages, in list order. A code-1 row always
        ' opens a new index, and a code-2 row opens one only when the previous processed row was
        ' also code 2, so a code-2 row after a code-1 row shares its index. Example: codes 1, 2,
        ' 2, 1, 1 get indices 1, 1, 2, 3, 4. An empty list changes nothing and still returns True.
        Dim i As Integer
        Dim cptIndView As Integer
        Dim lastCode As Integer
        Dim scanPages As DataRow()

        If newAllPages.Count > 0 Then
            ' This statement goes to the database at once, before dt is loaded; the edited indices
            ' are written only by UpdateChange at the end.
            dbGen.update(DlgAnnotationParam.ReadResourceString(2051597104) & dbTableName & _
                         ScanHelpers.DecryptLookupString(987059792) & idTScanProjet & _
                         DlgAnnotationParam.ReadResourceString(2051597107))

            dt = dbGen.getTable(ModuleName, ScanHelpers.DecryptLookupString(987059820) & dbTableName & _
                                DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet & _
                                ScanHelpers.DecryptLookupString(987059821))

            ' Starting lastCode at 2 makes a leading code-2 row open index 1 instead of sharing
            ' index 0.
            lastCode = 2
            cptIndView = 0
            For i = 0 To newAllPages.Count - 1
                ' Ids not found in dt are skipped without touching lastCode or the counter. A code
                ' other than 1 or 2 opens no index but still becomes lastCode, so a code-2 row
                ' right after it shares that index.
                scanPages = dt.Select(CStr(ScanHelpers.DecryptLookupString(987059826) & newAllPages(i)))
                If scanPages.Count() > 0 Then
                    If scanPages(0)(DlgAnnotationParam.ReadResourceString(2051597102)) = 1 Then
                        cptIndView = cptIndView + 1
                    ElseIf scanPages(0)(DlgAnnotationParam.ReadResourceString(2051597102)) = 2 Then
                        'verso after verso : new page
                        If lastCode = 2 Then
                            cptIndView = cptIndView + 1
                        End If
                    End If
                    lastCode = CInt(scanPages(0)(DlgAnnotationParam.ReadResourceString(2051597102)))
                    ' Only the row in dt changes here; the new index reaches the database when
                    ' UpdateChange runs after the loop.
                    scanPages(0)(DlgAnnotationParam.ReadResourceString(2051597101)) = cptIndView
                End If
            Next
            UpdateChange()
        End If
        Return True
    End Function

    '$insertOrRemoveSpecialScanPage(idTScanProjet, indView, stateRecto, stateVerso, idRecto, idVerso : int)
    Private Sub insertOrRemoveSpecialScanPage(ByVal idTScanProjet As Integer, ByVal indView As Integer, ByVal stateRecto As Integer, ByVal stateVerso As Integer, ByVal idRecto As Integer, ByVal idVerso As Integer)
        ' When both states are 0 or below (-1 for missing, or 0), the index is treated as empty:
        ' each side with an id of 0 or more is deleted through remove with code 1. Otherwise each
        ' side whose id is -1 gets a new row with State 0, idTScanDoc -1, indDocPage 0 and no
        ' blobs, so the index ends up with both sides. Sides that already exist are left as they
        ' are in that branch.
        If stateRecto <= 0 And stateVerso <= 0 Then
            'recto and verso empty
            If idRecto >= 0 Then
                remove(1, idTScanProjet, CStr(idRecto))
            End If
            If idVerso >= 0 Then
                remove(1, idTScanProjet, CStr(idVerso))
            End If
        Else
            If idRecto = -1 Then
                insertScanPage(idTScanProjet, -1, 0, indView, 0, 1, Nothing, Nothing, Nothing)
            End If
            If idVerso = -1 Then
                insertScanPage(idTScanProjet, -1, 0, indView, 0, 2, Nothing, Nothing, Nothing)
            End If
        End If
    End Sub

    '$orderIndView(idTScanProjet : int) : bool
    Function orderIndView(ByVal idTScanProjet As Integer) As Boolean
        ' Renumbers the project's rows in two passes whose queries differ only in their third
        ' fragment. Each pass numbers its rows 1, 2, 3 and so on in the order the query returns
        ' them, then commits with UpdateChange. Example: a pass returning rows with indices 2, 5,
        ' 9 rewrites them as 1, 2, 3. A pass that returns Nothing or no rows is skipped, and dt
        ' afterwards holds the second pass's rows.
        Dim i As Integer
        Dim cpt As Integer
        Dim sSql As New StringBuilder

        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059792) & idTScanProjet)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597106))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597108))
        dt = dbGen.getTable(ModuleName, sSql.ToString)

        If IsNothing(dt) = False Then
            If dt.Rows.Count > 0 Then
                cpt = 0
                For i = 0 To dt.Rows.Count - 1
                    cpt = cpt + 1
                    dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = cpt
                Next
                UpdateChange()
            End If
        End If

        ' A fresh builder is required because StringBuilder only appends; reusing sSql would glue
        ' the second query onto the first.
        sSql = New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059792) & idTScanProjet)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597111))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597108))
        dt = dbGen.getTable(ModuleName, sSql.ToString)

        If IsNothing(dt) = False Then
            If dt.Rows.Count > 0 Then
                cpt = 0
                For i = 0 To dt.Rows.Count - 1
                    cpt = cpt + 1
                    dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = cpt
                Next
                UpdateChange()
            End If
        End If
        Return True
    End Function

    '$decalIndView(idTScanProjet, idTScanPAge, codeRectoVerso, indViewDeb, NbPages, beforeIdTScanPage : int) : bool
    Function decalIndView(ByVal idTScanProjet As Integer, ByVal idTScanPAge As Integer, ByVal codeRectoVerso As Integer, ByVal indViewDeb As Integer, ByVal NbPages As Integer, ByVal beforeIdTScanPage As Integer) As Boolean
        ' Adds a shift to the index of selected rows, using one of two algorithms chosen by
        ' GlobalState.PageViewMode. In both branches the edits are committed with UpdateChange,
        ' and the method returns True in every case.
        Dim isAfter As Boolean
        Dim sSql As StringBuilder
        Dim decal As Integer
        Dim i As Integer
        Dim indView As Integer
        Dim isEmptyPage As Boolean
        Dim selectPages As ArrayList

        selectPages = Nothing
        ' GlobalState.PageViewMode selects one of two shift modes.
        If GlobalState.PageViewMode = 1 Then
            ' Mode 1 filters rows by side, indViewDeb and beforeIdTScanPage. A leading run of at
            ' most NbPages rows whose tested column is 0 is collected for deletion, each one
            ' reducing the shift by one. Every row from the first that breaks the run gets index +
            ' remaining shift. Example: NbPages 3 and tested values 0, 0, 5, 0 collect the first
            ' two rows, leave a shift of 1, and move the third and fourth rows up by 1.
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName)
            sSql.Append(ScanHelpers.DecryptLookupString(987059792) & idTScanProjet)
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597110) & codeRectoVerso)
            sSql.Append(ScanHelpers.DecryptLookupString(987059804))
            sSql.Append(ScanHelpers.DecryptLookupString(987059781) & indViewDeb)
            sSql.Append(ScanHelpers.DecryptLookupString(987059782) & beforeIdTScanPage)
            sSql.Append(ScanHelpers.DecryptLookupString(987059783))
            dt = dbGen.getTable(ModuleName, sSql.ToString)
            If IsNothing(dt) = False Then
                If dt.Rows.Count > 0 Then
                    selectPages = New ArrayList
                    isEmptyPage = True
                    decal = NbPages
                    For i = 0 To dt.Rows.Count - 1
                        ' Once isEmptyPage turns False it stays False, so only the leading run can
                        ' be collected and a later 0 row is shifted like the others.
                        If isEmptyPage And dt.Rows(i)(ScanHelpers.DecryptLookupString(987059803)) = 0 And i < NbPages Then
                            'empty page to remove
                            selectPages.Add(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597103)))
                            decal = decal - 1
                        Else
                            isEmptyPage = False
                            indView = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)))
                            dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = indView + decal
                        End If
                    Next
                    ' Index edits are committed before the collected rows are deleted through
                    ' removeScanPage, which sends nothing when the list is empty.
                    UpdateChange()
                    removeScanPage(idTScanProjet, selectPages)
                    selectPages = Nothing
                End If
            End If
        Else
            ' Other modes filter with indViewDeb - 1 and beforeIdTScanPage, and the shift is
            ' always NbPages. isAfter starts True when idTScanPAge is -1 or 0, so every row except
            ' one whose id equals it is shifted. Otherwise only rows after the row with that id
            ' are shifted, and that row keeps its own index.
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName)
            sSql.Append(ScanHelpers.DecryptLookupString(987059792) & idTScanProjet)
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597113) & (indViewDeb - 1))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597112) & beforeIdTScanPage)
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597115))
            dt = dbGen.getTable(ModuleName, sSql.ToString)
            If IsNothing(dt) = False Then
                If dt.Rows.Count > 0 Then
                    decal = NbPages
                    If idTScanPAge = -1 Then
                        isAfter = True
                    Else
                        isAfter = False
                    End If
                    If idTScanPAge = 0 Then
                        isAfter = True
                    End If
                    ' Example: idTScanPAge 57, rows with ids 50, 57, 60 at indices 4, 5, 6,
                    ' NbPages 2. Row 50 comes before the match and stays 4, row 57 matches and
                    ' stays 5, and row 60 becomes 8.
                    For i = 0 To dt.Rows.Count - 1
                        If dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597114)) = idTScanPAge Then
                            isAfter = True
                        ElseIf isAfter Then
                            indView = CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)))
                            dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)) = indView + decal
                        End If
                    Next
                    UpdateChange()
                End If
            End If
        End If
        Return True
    End Function

    '$decalRemove(idTScanProjet, codeRectoVerso, endIndViewRecto, nbPages : int)
    Sub decalRemove(ByVal idTScanProjet As Integer, ByVal codeRectoVerso As Integer, ByVal endIndViewRecto As Integer, ByVal nbPages As Integer)
        Dim sSql As StringBuilder
        ' An endIndViewRecto below 0 sends no statement. Otherwise a single update carrying
        ' nbPages, the project, the side and endIndViewRecto runs directly on the database, and dt
        ' is neither loaded nor changed.
        If endIndViewRecto > -1 Then
            sSql = New StringBuilder
            sSql.Append(ScanHelpers.DecryptLookupString(987059776) & dbTableName & DlgAnnotationParam.ReadResourceString(2051597117) & nbPages)
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet)
            sSql.Append(ScanHelpers.DecryptLookupString(987059805) & codeRectoVerso)
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597116) & endIndViewRecto)
            sSql.Append(ScanHelpers.DecryptLookupString(987059821))
            dbGen.update(sSql.ToString)
        End If
    End Sub

    '$inverseLastIndViewPages(idTScanProjet, codeRectoVerso, nbPages : int) : bool
    Function inverseLastIndViewPages(ByVal idTScanProjet As Integer, ByVal codeRectoVerso As Integer, ByVal nbPages As Integer) As Boolean
        Dim decal As Integer
        Dim i As Integer
        Dim NbRecto As Integer
        Dim oldIndView As Integer

        If NbRecto = -1 Then
            Return False
        End If
        ' Loads rows filtered by side and nbPages; a Nothing or empty result returns False with
        ' nothing changed.
        Dim sSql As New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597099) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059777) & codeRectoVerso)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597119) & nbPages & ScanHelpers.DecryptLookupString(987059821))

        dt = dbGen.getTable(ModuleName, sSql.ToString)
        If IsNothing(dt) = True Then
            Return False
        End If
        If dt.Rows.Count <= 0 Then
            Return False
        End If

        ' For n rows, row i gets its index shifted by 2i - (n - 1), so the shifts run from -(n-1)
        ' to n-1 in steps of 2 and sum to zero. Example: three rows at indices 10, 11, 12 get
        ' shifts -2, 0 and +2 and become 8, 11 and 14.
        decal = dt.Rows.Count - 1
        For i = 0 To dt.Rows.Count - 1
            oldIndView = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)))
            dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)) = oldIndView - decal
            decal = decal - 2
        Next
        UpdateChange()
        Return True
    End Function

    '$getNextPageToOcr() : int
    Function getNextPageToOcr() As Integer
        ' A Nothing result from getObj is reported as -1; any other value goes through CInt.
        Dim idTScanPage As Object
        Dim sSql As New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597118) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059778))
        sSql.Append(ScanHelpers.DecryptLookupString(987059779))
        idTScanPage = dbGen.getObj(sSql.ToString)
        If IsNothing(idTScanPage) Then
            Return -1
        Else
            Return CInt(idTScanPage)
        End If
    End Function

    '$getNbPageToOcr(sListIdTScanPage : String) : int
    Function getNbPageToOcr(ByVal sListIdTScanPage As String) As Integer
        Dim nbPage As Object
        Dim sSql As New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059788) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597121))
        ' The id-list filter is added only when sListIdTScanPage sorts after the text from
        ' ReadResourceString(2051597079) under VB string comparison. The list is spliced into the
        ' statement exactly as given.
        If sListIdTScanPage > DlgAnnotationParam.ReadResourceString(2051597079) Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059789) & sListIdTScanPage & ScanHelpers.DecryptLookupString(987059790))
        End If
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))

        nbPage = dbGen.getInt(sSql.ToString)
        ' A -1 from getInt is reported as a count of 0.
        If nbPage = -1 Then
            getNbPageToOcr = 0
        Else
            getNbPageToOcr = CInt(nbPage)
        End If
    End Function

    '$getRotation(idTScanPage : int) : int
    Function getRotation(ByVal idTScanPage As Integer) As Integer
        ' getInt's value is returned through CInt with no substitution, so a -1 reaches the
        ' caller, unlike getIndView, which maps -1 to 0.
        getRotation = CInt(dbGen.getInt(DlgAnnotationParam.ReadResourceString(2051597120) & dbTableName & _
                                        ScanHelpers.DecryptLookupString(987059791) & idTScanPage & _
                                        DlgAnnotationParam.ReadResourceString(2051597082)))
    End Function

    '$getRotationOcr(idTScanPage : int) : int
    Function getRotationOcr(ByVal idTScanPage As Integer) As Integer
        ' Same pattern as getRotation with other fragments; the raw getInt value is returned.
        getRotationOcr = CInt(dbGen.getInt(ScanHelpers.DecryptLookupString(987059784) & dbTableName & _
                                           DlgAnnotationParam.ReadResourceString(2051597123) & idTScanPage & _
                                           ScanHelpers.DecryptLookupString(987059821)))
    End Function

    '$getPdfImg(idTScanPage : int, bPdfImg : byte[]) : bool
    Function getPdfImg(ByVal idTScanPage As Integer, ByRef bPdfImg As Byte()) As Boolean
        ' The query uses only fragments and the id, not dbTableName. The result is cast with
        ' CType, so a Nothing result leaves bPdfImg Nothing while the method still returns True.
        ' Callers must therefore test the array rather than the return value.
        bPdfImg = CType(dbGen.getObj(DlgAnnotationParam.ReadResourceString(2051597122) & idTScanPage & ScanHelpers.DecryptLookupString(987059821)), Byte())
        Return True
    End Function

    '$getAnnotImg(idTScanPage : int, bPdfImg : byte[]) : bool
    Function getAnnotImg(ByVal idTScanPage As Integer, ByRef bPdfImg As Byte()) As Boolean
        ' Same rule as getPdfImg: True is returned even when bPdfImg comes back Nothing.
        bPdfImg = CType(dbGen.getObj(ScanHelpers.DecryptLookupString(987059785) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082)), Byte())
        Return True
    End Function

    '$getPdfText(idTScanPage : int, bPdfText : byte[]) : bool
    Function getPdfText(ByVal idTScanPage As Integer, ByRef bPdfText As Byte()) As Boolean
        ' Clearing the output first guarantees that a False return leaves bPdfText as Nothing.
        bPdfText = Nothing
        Dim withPdfText As Integer = CInt(dbGen.getInt(ScanHelpers.DecryptLookupString(987059786) & dbTableName & _
                                                       DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & _
                                                       ScanHelpers.DecryptLookupString(987059821)))

        ' The blob is fetched only when the first query yields exactly 1. Any other value,
        ' including -1, returns False.
        If withPdfText = 1 Then
            bPdfText = CType(dbGen.getObj(ScanHelpers.DecryptLookupString(987059787) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082)), Byte())
            Return True
        Else
            Return False
        End If
    End Function

    '$getState(idTScanPage : int) : int
    Function getState(ByVal idTScanPage As Integer) As Integer
        ' Raw getInt value through CInt; a -1 is passed on unchanged.
        getState = CInt(dbGen.getInt(ScanHelpers.DecryptLookupString(987059786) & dbTableName & _
                                     DlgAnnotationParam.ReadResourceString(2051597123) & idTScanPage & _
                                     ScanHelpers.DecryptLookupString(987059821)))
    End Function

    '$setState(idTScanPage, State : int) : bool
    Function setState(ByVal idTScanPage As Integer, ByVal State As Integer) As Boolean
        ' Only -1 from dbGen.update counts as failure; any other result, 0 included, returns True.
        If dbGen.update(DlgAnnotationParam.ReadResourceString(2051597124) & dbTableName & _
                        ScanHelpers.DecryptLookupString(987059764) & State & _
                        DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & _
                        ScanHelpers.DecryptLookupString(987059821)) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    '$setState(alIdTScanPage : ArrayList, State : int) : bool
    Function setState(ByVal alIdTScanPage As ArrayList, ByVal State As Integer) As Boolean
        Dim i As Integer
        Dim sSql As New StringBuilder
        Dim sIn As String

        ' Joins the ids with the separator fragment; ids 7 and 9 become 7, separator, 9. An empty
        ' list puts no id text between the surrounding fragments, and the statement is still sent.
        For i = 0 To alIdTScanPage.Count - 1
            If i > 0 Then
                sSql.Append(ScanHelpers.DecryptLookupString(987059835))
            End If
            sSql.Append(alIdTScanPage(i))
        Next
        sIn = sSql.ToString

        If dbGen.update(ScanHelpers.DecryptLookupString(987059823) & dbTableName & _
                        DlgAnnotationParam.ReadResourceString(2051597127) & State & _
                        ScanHelpers.DecryptLookupString(987059765) & sIn & _
                        DlgAnnotationParam.ReadResourceString(2051597090)) = -1 Then
            setState = False
        Else
            setState = True
        End If
        sIn = Nothing
    End Function

    '$setOcr(idTScanPage : int, Ocr : int) : bool
    Function setOcr(ByVal idTScanPage As Integer, ByVal Ocr As Integer) As Boolean
        ' Same -1 failure rule as setState.
        If dbGen.update(DlgAnnotationParam.ReadResourceString(2051597124) & dbTableName & _
                        ScanHelpers.DecryptLookupString(987059766) & Ocr & _
                        DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & _
                        ScanHelpers.DecryptLookupString(987059821)) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    '$setPrio(listIdTScanPage : String, prio : int) : bool
    Function setPrio(ByVal listIdTScanPage As String, ByVal prio As Integer) As Boolean
        ' An unfiltered statement on the whole table runs first. If it returns -1, the method
        ' returns False and the prio statement is never sent. Unlike setState, the ids arrive as a
        ' ready string and are spliced in as given.
        If dbGen.update(DlgAnnotationParam.ReadResourceString(2051597124) & dbTableName & ScanHelpers.DecryptLookupString(987059767)) = -1 Then
            Return False
        End If
        If dbGen.update(DlgAnnotationParam.ReadResourceString(2051597124) & dbTableName & _
                        ScanHelpers.DecryptLookupString(987059760) & prio & _
                        DlgAnnotationParam.ReadResourceString(2051597126) & listIdTScanPage & _
                        DlgAnnotationParam.ReadResourceString(2051597090)) = -1 Then
            Return False
        End If
        Return True
    End Function

    '$setIdTScanDoc(alIdTScanPage : ArrayList, idTScanDoc : int) : bool
    Function setIdTScanDoc(ByVal alIdTScanPage As ArrayList, ByVal idTScanDoc As Integer) As Boolean
        Dim i As Integer
        Dim sSql As New StringBuilder
        Dim sIn As String
        Dim res As Boolean

        ' Joins the ids with a different separator fragment from the one setState's list overload
        ' uses; only -1 from the update gives False.
        For i = 0 To alIdTScanPage.Count - 1
            If i > 0 Then
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597129))
            End If
            sSql.Append(alIdTScanPage(i))
        Next
        sIn = sSql.ToString

        If dbGen.update(DlgAnnotationParam.ReadResourceString(2051597124) & dbTableName & _
                        ScanHelpers.DecryptLookupString(987059761) & idTScanDoc & _
                        DlgAnnotationParam.ReadResourceString(2051597126) & sIn & _
                        ScanHelpers.DecryptLookupString(987059813)) = -1 Then
            res = False
        Else
            res = True
        End If
        sIn = Nothing
        Return res
    End Function

    '$setPdfText(idTScanPage : int, bPdfText : byte[]) : bool
    Function setPdfText(ByVal idTScanPage As Integer, ByVal bPdfText As Byte()) As Boolean
        Dim sSql As New StringBuilder
        ' A getInt result other than -1 means a row already exists for this id, so the bytes are
        ' written with updateWithFile; -1 leads to insertWithFile instead. In both paths the bytes
        ' travel separately from the statement text, and only -1 counts as failure.
        If dbGen.getInt(DlgAnnotationParam.ReadResourceString(2051597128) & idTScanPage & ScanHelpers.DecryptLookupString(987059821)) <> -1 Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059762))
            sSql.Append(ScanHelpers.DecryptLookupString(987059763))
            sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
            If dbGen.updateWithFile(sSql.ToString, bPdfText) = -1 Then
                Return False
            Else
                Return True
            End If
        Else
            'no pdf text yet
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597131))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597070))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597073) & idTScanPage)
            sSql.Append(ScanHelpers.DecryptLookupString(987059796))
            If dbGen.insertWithFile(sSql.ToString, bPdfText) = -1 Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    '$setRotationOcr(idTScanPage, RotationOcr : int) : bool
    Function setRotationOcr(ByVal idTScanPage As Integer, ByVal RotationOcr As Integer) As Boolean
        ' Single update; only -1 is failure.
        If dbGen.update(DlgAnnotationParam.ReadResourceString(2051597124) & dbTableName & _
                        ScanHelpers.DecryptLookupString(987059773) & RotationOcr & _
                        DlgAnnotationParam.ReadResourceString(2051597123) & idTScanPage & _
                        ScanHelpers.DecryptLookupString(987059821)) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    '$insertScanPage(idTScanProjet, idTScanDoc, indDocPage, indView, State, rectoVerso : int; bPdfImg,bImg,bThumbnail : byte()) : int
    Function insertScanPage(ByVal idTScanProjet As Integer, ByVal idTScanDoc As Integer, ByVal indDocPage As Integer, ByVal indView As Integer, ByVal State As Integer, ByVal rectoVerso As Integer, ByVal bPdfImg As Byte(), ByVal bImg As Byte(), ByVal bThumbnail As Byte()) As Integer
        Dim res As Integer
        ' Stays -1 unless dbGen.insert returns a value, which is taken as the new row id.
        Dim idTScanPage As Integer = -1

        Dim sSql As New StringBuilder
        ' Values are appended in a fixed order: project, document, page within document, index,
        ' state, three copies of one fragment, rectoVerso, and one more copy. Any change here must
        ' stay in step with the leading fragments.
        sSql.Append(ScanHelpers.DecryptLookupString(987059774) & dbTableName & DlgAnnotationParam.ReadResourceString(2051597130))
        sSql.Append(ScanHelpers.DecryptLookupString(987059775))
        sSql.Append(ScanHelpers.DecryptLookupString(987059768) & idTScanProjet)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597129) & idTScanDoc)
        sSql.Append(ScanHelpers.DecryptLookupString(987059835) & indDocPage)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597129) & indView)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597129) & State)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597133))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597133))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597133))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597129) & rectoVerso)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597133))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597090))

        idTScanPage = dbGen.insert(sSql.ToString)
        ' A negative id skips every blob insert and is returned as it is. Each non-empty blob is
        ' inserted by its own statement keyed on the new id, while Nothing and zero-length arrays
        ' are both skipped. The return value depends only on the main insert, whatever the blob
        ' inserts return.
        If idTScanPage >= 0 Then
            'PDF Scan
            If IsNothing(bPdfImg) = False AndAlso bPdfImg.Length > 0 Then
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059769))
                sSql.Append(ScanHelpers.DecryptLookupString(987059770))
                sSql.Append(ScanHelpers.DecryptLookupString(987059771) & idTScanPage)
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597132))
                res = dbGen.insertWithFile(sSql.ToString, bPdfImg)
            End If

            'Image Scan
            If IsNothing(bImg) = False AndAlso bImg.Length > 0 Then
                sSql = New StringBuilder
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597135))
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597070))
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597073) & idTScanPage)
                sSql.Append(ScanHelpers.DecryptLookupString(987059796))
                res = dbGen.insertWithFile(sSql.ToString, bImg)
            End If

            'Thumbnail
            If IsNothing(bThumbnail) = False AndAlso bThumbnail.Length > 0 Then
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059748))
                sSql.Append(ScanHelpers.DecryptLookupString(987059770))
                sSql.Append(ScanHelpers.DecryptLookupString(987059771) & idTScanPage)
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597132))
                res = dbGen.insertWithFile(sSql.ToString, bThumbnail)
            End If
        End If
        Return idTScanPage
    End Function

    '$updateScanPage(idTScanPage, rotation : int, bPdfImg,bAnnotImg,bImg,bThumbnail : byte()) : bool
    Function updateScanPage(ByVal idTScanPage As Integer, ByVal rotation As Integer, ByRef bPdfImg As Byte(), ByRef bAnnotImg As Byte(), ByRef bImg As Byte(), ByRef bThumbnail As Byte()) As Boolean
        Dim sSql As StringBuilder
        Dim res As Integer
        Dim errPdfImg As Object
        Dim errImg As Object
        Dim errThumbnail As Object

        ' The rotation statement runs first and its result is ignored; the blob steps follow
        ' whatever it returned.
        sSql = New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597134) & dbTableName & ScanHelpers.DecryptLookupString(987059749) & rotation)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597123) & idTScanPage & ScanHelpers.DecryptLookupString(987059821))
        dbGen.update(sSql.ToString)
        '-----------------------------------------------------------------
        'PDF Scan
        If IsNothing(bPdfImg) = False AndAlso bPdfImg.Length > 0 Then
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597137))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597136))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & ScanHelpers.DecryptLookupString(987059821))
            If dbGen.updateWithFile(sSql.ToString, bPdfImg) = -1 Then
                errPdfImg = 1
            End If
        End If
        '-----------------------------------------------------------------
        'PDF Annotation
        If IsNothing(bAnnotImg) = False AndAlso bAnnotImg.Length > 0 Then
            ' Three outcomes here. Non-empty bytes update an existing row, or insert one when the
            ' existence check returns -1. No bytes with an existing row send the same statement
            ' updateScanPageAnnotImg sends when it gets no annotation. No bytes and no row do
            ' nothing.
            If dbGen.getInt(DlgAnnotationParam.ReadResourceString(2051597139) & idTScanPage & ScanHelpers.DecryptLookupString(987059821)) <> -1 Then
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059750))
                sSql.Append(ScanHelpers.DecryptLookupString(987059751))
                sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
                dbGen.updateWithFile(sSql.ToString, bAnnotImg)
            Else
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059744))
                sSql.Append(ScanHelpers.DecryptLookupString(987059770))
                sSql.Append(ScanHelpers.DecryptLookupString(987059771) & idTScanPage)
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597132))
                res = dbGen.insertWithFile(sSql.ToString, bAnnotImg)
            End If
        Else
            If dbGen.getInt(DlgAnnotationParam.ReadResourceString(2051597139) & idTScanPage & ScanHelpers.DecryptLookupString(987059821)) <> -1 Then
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059745))
                sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
                dbGen.update(sSql.ToString)
            End If
        End If
        '-----------------------------------------------------------------
        'Image Scan
        If IsNothing(bImg) = False AndAlso bImg.Length > 0 Then
            ' Image and thumbnail are update-only, like the PDF blob, and are skipped when their
            ' arrays are Nothing or empty.
            sSql = New StringBuilder
            sSql.Append(ScanHelpers.DecryptLookupString(987059746))
            sSql.Append(ScanHelpers.DecryptLookupString(987059747))
            sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
            If dbGen.updateWithFile(sSql.ToString, bImg) = -1 Then
                errImg = 1
            End If
        End If
        '-----------------------------------------------------------------
        'Thumbnail
        If IsNothing(bThumbnail) = False AndAlso bThumbnail.Length > 0 Then
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597138))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597141))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & ScanHelpers.DecryptLookupString(987059821))
            If dbGen.updateWithFile(sSql.ToString, bThumbnail) = -1 Then
                errThumbnail = 1
            End If
        End If
        ' True is returned whatever the individual statements returned, so a failed blob write
        ' cannot be seen from this method; the ByRef arrays are never reassigned.
        Return True
    End Function

    '$updateScanPagePdfImg(idTScanPage, rotation : int, bPdfImg : byte()) : bool
    Function updateScanPagePdfImg(ByVal idTScanPage As Integer, ByVal rotation As Integer, ByRef bPdfImg As Byte()) As Boolean
        Dim sSql As StringBuilder
        Dim IsUpdated As Boolean

        ' True only when the rotation update did not return -1 and a non-empty bPdfImg was then
        ' written without -1. Example: a successful rotation update with bPdfImg Nothing still
        ' returns False, although the rotation has changed.
        IsUpdated = False
        sSql = New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059776) & dbTableName & DlgAnnotationParam.ReadResourceString(2051597140) & rotation)
        sSql.Append(ScanHelpers.DecryptLookupString(987059791) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
        If dbGen.update(sSql.ToString) <> -1 Then
            If IsNothing(bPdfImg) = False AndAlso bPdfImg.Length > 0 Then
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059756))
                sSql.Append(ScanHelpers.DecryptLookupString(987059757))
                sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
                If dbGen.updateWithFile(sSql.ToString, bPdfImg) <> -1 Then
                    IsUpdated = True
                End If
            End If
        End If
        Return IsUpdated
    End Function

    '$updateScanPageAnnotImg(idTScanPage : int, bAnnotImg : byte()) : bool
    Function updateScanPageAnnotImg(ByVal idTScanPage As Integer, ByRef bAnnotImg As Byte()) As Boolean
        Dim sSql As StringBuilder
        Dim res As Integer
        Dim IsUpdated As Boolean

        ' With bytes, the existing row is updated, or a new one inserted when the check returns
        ' -1, and True is returned without checking either result. Without bytes, an existing row
        ' gets the statement shared with updateScanPage and True is returned. With no bytes and no
        ' row, the result is False.
        IsUpdated = False
        If IsNothing(bAnnotImg) = False AndAlso bAnnotImg.Length > 0 Then
            If dbGen.getInt(ScanHelpers.DecryptLookupString(987059758) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082)) <> -1 Then
                sSql = New StringBuilder
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597143))
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597142))
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & ScanHelpers.DecryptLookupString(987059821))
                res = dbGen.updateWithFile(sSql.ToString, bAnnotImg)
            Else
                sSql = New StringBuilder
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597145))
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597070))
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597073) & idTScanPage)
                sSql.Append(ScanHelpers.DecryptLookupString(987059796))
                res = dbGen.insertWithFile(sSql.ToString, bAnnotImg)
            End If
            IsUpdated = True
        Else
            If dbGen.getInt(DlgAnnotationParam.ReadResourceString(2051597139) & idTScanPage & ScanHelpers.DecryptLookupString(987059821)) <> -1 Then
                sSql = New StringBuilder
                sSql.Append(ScanHelpers.DecryptLookupString(987059745))
                sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
                res = dbGen.update(sSql.ToString)
                IsUpdated = True
            End If
        End If
        Return IsUpdated
    End Function

    '$updateScanPageImg(idTScanPage : int, bImg : byte[]) : bool
    Function updateScanPageImg(ByVal idTScanPage As Integer, ByRef bImg As Byte()) As Boolean
        Dim sSql As StringBuilder
        Dim IsUpdated As Boolean

        ' Update-only: no row is inserted when none exists, and True needs both non-empty bytes
        ' and a result other than -1.
        IsUpdated = False
        If IsNothing(bImg) = False AndAlso bImg.Length > 0 Then
            sSql = New StringBuilder
            sSql.Append(ScanHelpers.DecryptLookupString(987059746))
            sSql.Append(ScanHelpers.DecryptLookupString(987059747))
            sSql.Append(ScanHelpers.DecryptLookupString(987059772) & idTScanPage & DlgAnnotationParam.ReadResourceString(2051597082))
            If dbGen.updateWithFile(sSql.ToString, bImg) <> -1 Then
                IsUpdated = True
            End If
        End If
        Return IsUpdated
    End Function

    '$updateScanPageThumbnail(idTScanPage : int, bThumbnail : byte[]) : bool
    Function updateScanPageThumbnail(ByVal idTScanPage As Integer, ByRef bThumbnail As Byte()) As Boolean
        Dim sSql As StringBuilder
        Dim IsUpdated As Boolean

        ' Same rules as updateScanPageImg, using the thumbnail fragments from updateScanPage.
        IsUpdated = False
        If IsNothing(bThumbnail) = False AndAlso bThumbnail.Length > 0 Then
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597138))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597141))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597125) & idTScanPage & ScanHelpers.DecryptLookupString(987059821))
            If dbGen.updateWithFile(sSql.ToString, bThumbnail) <> -1 Then
                IsUpdated = True
            End If
        End If
        Return IsUpdated
    End Function

    '$MovePages(KeepEmpty, SelectEnCours, codeRectoVerso, codeAVantApres, idTScanProjet, indViewInsert, alSeletedPages) : int
    Function MovePages(ByVal KeepEmpty As Boolean, ByVal SelectEnCours As Integer, ByVal codeRectoVerso As Integer, ByVal codeAVantApres As Integer, ByVal idTScanProjet As Integer, ByVal indViewInsert As Integer, ByVal alSeletedPages As ArrayList) As Integer
        ' Moves the rows whose ids are in alSeletedPages, on one side of one project, so that they
        ' take consecutive indices from indViewInsert onward, and shifts some other rows by the
        ' selection count. Returns 0 only for an empty selection and 1 otherwise, even when the
        ' load fails or no row matches.
        Dim alIndView As ArrayList = Nothing
        Dim sSql As StringBuilder
        Dim i As Integer
        Dim nbSelected As Integer
        Dim nbMove As Integer
        Dim cpt As Integer
        Dim nbEmpty As Integer

        MovePages = 1
        ' Example: inserting after index 4 places the first moved row at 5.
        If codeAVantApres = 2 Then
            'after : indViewInsert starts at +1
            indViewInsert = indViewInsert + 1
        End If

        nbSelected = alSeletedPages.Count
        If nbSelected <= 0 Then
            MovePages = 0
            Return MovePages
        End If

        sSql = New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597144) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059817) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059805) & codeRectoVerso)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597147))

        dt = dbGen.getTable(ModuleName, sSql.ToString)
        If IsNothing(dt) = True Then
            Return MovePages
        End If
        If dt.Rows.Count <= 0 Then
            Return MovePages
        End If

        nbEmpty = 0
        alIndView = New ArrayList
        ' Gathers the index of each row whose id is in the selection. ArrayList.Contains uses
        ' Object.Equals, so the entries of alSeletedPages must have the same boxed type as the
        ' column values, or nothing matches.
        For i = 0 To dt.Rows.Count - 1
            If alSeletedPages.Contains(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059801))) Then
                alIndView.Add(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)))
            End If
        Next

        If alIndView.Count > 0 Then
            ' After sorting, alIndView(0) is the smallest selected index and the last element the
            ' largest. The branch taken depends on whether the target lies after the smallest one.
            alIndView.Sort()
            If indViewInsert > alIndView(0) Then
                nbMove = nbSelected
                cpt = 0
                ' Forward move. Row position i + 1 is compared with index values, so the loaded
                ' rows must be numbered 1, 2, 3 and so on in row order. Selected rows take
                ' consecutive indices from the target, in row order. An unselected row is shifted
                ' by nbMove only when its position is at or after the target and after the largest
                ' selected index. Example: indices 1 to 6, select index 2, target 4 gives 1, 4, 3,
                ' 5, 6, 7.
                For i = 0 To dt.Rows.Count - 1
                    If alIndView.Contains(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101))) Then
                        dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = indViewInsert + cpt
                        cpt = cpt + 1
                    ElseIf i + 1 >= indViewInsert Then
                        If i + 1 > alIndView(alIndView.Count - 1) Then
                            dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) + nbMove
                        End If
                    End If
                Next
            Else
                nbMove = nbSelected
                cpt = 0
                ' Backward move: selected rows take consecutive indices from the target, and each
                ' unselected row whose position is at or after the target is shifted by nbMove.
                ' Example: indices 1 to 5, select index 4, target 2 gives 1, 3, 4, 2, 6.
                For i = 0 To dt.Rows.Count - 1
                    If alIndView.Contains(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807))) Then
                        ' With KeepEmpty, a State 0 row without blobs is inserted at the moved
                        ' row's old index on the same side, directly in the database, before that
                        ' row's index in dt is changed.
                        If KeepEmpty And dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) < indViewInsert And dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)) <> indViewInsert + cpt Then
                            'keep an empty page at the old place
                            insertScanPage(idTScanProjet, -1, 0, CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101))), 0, codeRectoVerso, Nothing, Nothing, Nothing)
                        End If
                        dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = indViewInsert + cpt
                        cpt = cpt + 1
                    ElseIf i + 1 >= indViewInsert Then
                        dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) = dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) + nbMove
                    End If
                Next
            End If
            ' Commits only when at least one selected id was found; any rows inserted above were
            ' already written by insertScanPage.
            UpdateChange()
        End If
        alIndView = Nothing
        Return MovePages
    End Function

    '$getIndView(idTScanProjet, idTScanPage : int) : int
    Function getIndView(ByVal idTScanProjet As Integer, ByVal idTScanPage As Integer) As Integer
        Dim indView As Integer
        Dim sSql As New StringBuilder
        ' A -1 from getInt is reported as index 0.
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597146) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059817) & idTScanProjet)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597149) & idTScanPage)
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        indView = CInt(dbGen.getInt(sSql.ToString))
        If indView = -1 Then
            indView = 0
        End If
        Return indView
    End Function

    '$getRectoVerso(idTScanProjet, idTScanPage : int) : int
    Function getRectoVerso(ByVal idTScanProjet As Integer, ByVal idTScanPage As Integer) As Integer
        Dim codeRectoVerso As Integer
        Dim sSql As New StringBuilder
        ' A -1 from getInt falls back to code 1.
        sSql.Append(ScanHelpers.DecryptLookupString(987059759) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597148) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059752) & idTScanPage)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))
        codeRectoVerso = CInt(dbGen.getInt(sSql.ToString))
        If codeRectoVerso = -1 Then
            codeRectoVerso = 1
        End If
        Return codeRectoVerso
    End Function

    '$getIdVersoEmpty(idTScanProjet, indView : int) : int
    Function getIdVersoEmpty(ByVal idTScanProjet As Integer, ByVal indView As Integer) As Integer
        Dim idVersoEmpty As Integer
        Dim sSql As New StringBuilder
        ' The literal 0 is appended after its fragment as a fixed filter value. A -1 from getInt
        ' is returned unchanged, unlike getIndView.
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597151) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059817) & idTScanProjet)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597150) & indView)
        sSql.Append(ScanHelpers.DecryptLookupString(987059753) & 0)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))
        idVersoEmpty = CInt(dbGen.getInt(sSql.ToString))
        Return idVersoEmpty
    End Function

    '$getMinIndView(idTScanProjet : int, alIdTScanPage : ArrayList) : int
    Function getMinIndView(ByVal idTScanProjet As Integer, ByVal alIdTScanPage As ArrayList) As Integer
        Dim i As Integer
        Dim minIndView As Integer
        Dim sIn As String
        Dim sSql As New StringBuilder

        ' Joins the ids the same way setState's list overload does. There is no -1 substitution,
        ' so -1 reaches the caller.
        For i = 0 To alIdTScanPage.Count - 1
            If i > 0 Then
                sSql.Append(ScanHelpers.DecryptLookupString(987059835))
            End If
            sSql.Append(alIdTScanPage(i))
        Next
        sIn = sSql.ToString

        sSql = New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059754) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597148) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059755) & sIn & DlgAnnotationParam.ReadResourceString(2051597090))
        minIndView = CInt(dbGen.getInt(sSql.ToString))
        sIn = Nothing
        Return minIndView
    End Function

    '$getMaxIndView(idTScanProjet, codeRectoVerso : int) : int
    Function getMaxIndView(ByVal idTScanProjet As Integer, ByVal codeRectoVerso As Integer) As Integer
        Dim maxIndView As Integer
        Dim sSql As New StringBuilder
        ' A -1 from getInt becomes 0, so an empty side and a side whose largest index is 0 give
        ' the same answer.
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597153) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059817) & idTScanProjet)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597109))
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597110) & codeRectoVerso)
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        maxIndView = CInt(dbGen.getInt(sSql.ToString))
        If maxIndView = -1 Then
            maxIndView = 0
        End If
        Return maxIndView
    End Function

    '$getMaxIdTScanPage(idTScanProjet : int) : int
    Function getMaxIdTScanPage(ByVal idTScanProjet As Integer) As Integer
        Dim maxIdTScanPage As Integer
        Dim sSql As New StringBuilder
        ' A -1 from getInt becomes 0, so 0 also covers a project with no rows.
        sSql.Append(ScanHelpers.DecryptLookupString(987059732) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597148) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        maxIdTScanPage = CInt(dbGen.getInt(sSql.ToString))
        If maxIdTScanPage = -1 Then
            maxIdTScanPage = 0
        End If
        Return maxIdTScanPage
    End Function

    '$eraseScanPage(idTScanProjet : int, alIdTScanPage : ArrayList) : bool
    Function eraseScanPage(ByVal idTScanProjet As Integer, ByVal alIdTScanPage As ArrayList) As Boolean
        Dim sSql As StringBuilder
        Dim i As Integer
        Dim sIn As String
        Dim bool As Boolean

        ' Passes the joined ids to remove with code 2, the branch that does not use the code-1
        ' final statement. An empty list sends nothing and returns False.
        If alIdTScanPage.Count > 0 Then
            sSql = New StringBuilder
            For i = 0 To alIdTScanPage.Count - 1
                If i > 0 Then
                    sSql.Append(ScanHelpers.DecryptLookupString(987059835))
                End If
                sSql.Append(alIdTScanPage(i))
            Next
            sIn = sSql.ToString
            bool = remove(2, idTScanProjet, sIn)
        Else
            bool = False
        End If
        sIn = Nothing
        Return bool
    End Function

    '$removeScanPage() : bool
    Function removeScanPage() As Boolean
        ' With id -1 and no list, remove appends neither filter to any of its statements.
        Return remove(1, -1, Nothing)
    End Function

    '$removeScanPage(idTScanProjet : int) : bool
    Function removeScanPage(ByVal idTScanProjet As Integer) As Boolean
        ' Filters by project alone, since the list is Nothing.
        Return remove(1, idTScanProjet, Nothing)
    End Function

    '$removeScanPage(idTScanProjet : int, alIdTScanPage : ArrayList) : bool
    Function removeScanPage(ByVal idTScanProjet As Integer, ByVal alIdTScanPage As ArrayList) As Boolean
        Dim sSql As StringBuilder
        Dim i As Integer
        Dim sIn As String
        Dim bool As Boolean

        ' An empty list returns False without calling remove, so decalIndView and
        ' removeRectoVersoEmpty send nothing when they collected no ids. The ids are joined with
        ' the separator setIdTScanDoc uses.
        If alIdTScanPage.Count > 0 Then
            sSql = New StringBuilder
            For i = 0 To alIdTScanPage.Count - 1
                If i > 0 Then
                    sSql.Append(DlgAnnotationParam.ReadResourceString(2051597129))
                End If
                sSql.Append(alIdTScanPage(i))
            Next
            sIn = sSql.ToString
            bool = remove(1, idTScanProjet, sIn)
        Else
            bool = False
        End If
        sIn = Nothing
        Return bool
    End Function

    '$removeDocScanPage() : bool
    Function removeDocScanPage() As Boolean
        Dim i As Integer
        Dim sIn As String
        Dim bool As Boolean

        ' Loads the ids of the rows matched by fixed fragments, joins them and deletes them
        ' through remove with GlobalState.ProjectId. Because a list is given, remove filters by
        ' ids, and the project id has no effect. GlobalState.Initialized is set True only when
        ' rows were found; otherwise nothing is sent and False is returned.
        Dim sSql As New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597152) & dbTableName)
        sSql.Append(ScanHelpers.DecryptLookupString(987059733))
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        dt = dbGen.getTable(ModuleName, sSql.ToString)
        If dt.Rows.Count > 0 Then
            sSql = New StringBuilder
            For i = 0 To dt.Rows.Count - 1
                If i > 0 Then
                    sSql.Append(ScanHelpers.DecryptLookupString(987059835))
                End If
                sSql.Append(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597114)))
            Next
            sIn = sSql.ToString
            bool = remove(1, GlobalState.ProjectId, sIn)
            GlobalState.Initialized = True
        Else
            bool = False
        End If
        sIn = Nothing
        Return bool
    End Function

    '$removeDocScanPage(idTScanDoc : int) : bool
    Function removeDocScanPage(ByVal idTScanDoc As Integer) As Boolean
        Dim i As Integer
        Dim sIn As String
        Dim bool As Boolean

        ' Same steps as the parameterless overload, except that the rows are selected by
        ' idTScanDoc.
        Dim sSql As New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059734) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597155) & idTScanDoc)
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        dt = dbGen.getTable(ModuleName, sSql.ToString)
        If dt.Rows.Count > 0 Then
            sSql = New StringBuilder
            For i = 0 To dt.Rows.Count - 1
                If i > 0 Then
                    sSql.Append(ScanHelpers.DecryptLookupString(987059835))
                End If
                sSql.Append(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597114)))
            Next
            sIn = sSql.ToString
            bool = remove(1, GlobalState.ProjectId, sIn)
            GlobalState.Initialized = True
        Else
            bool = False
        End If
        sIn = Nothing
        Return bool
    End Function

    '$remove(code(1 : delete, 2 : mark), idTScanProjet : int, sListIdTScanPage : String) : bool
    Function remove(ByVal code As Integer, ByVal idTScanProjet As Integer, ByVal sListIdTScanPage As String) As Boolean
        Dim sSql As StringBuilder

        ' Sends five statements, each filtered by the id list when one is given, otherwise by the
        ' project when it is not -1, and otherwise unfiltered. Their results are ignored. Only the
        ' final statement on dbTableName decides the return value, which is False when that
        ' statement returns -1.
        sSql = New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597154))
        If IsNothing(sListIdTScanPage) = False Then
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597157) & sListIdTScanPage & DlgAnnotationParam.ReadResourceString(2051597094))
        ElseIf idTScanProjet <> -1 Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059735))
            sSql.Append(ScanHelpers.DecryptLookupString(987059728) & idTScanProjet & DlgAnnotationParam.ReadResourceString(2051597094))
        End If
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        dbGen.update(sSql.ToString)

        ' Statements two and four wrap the list and project filters in a different pair of
        ' fragments from statements one, three and five, so the two groups are built separately.
        sSql = New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059729))
        If IsNothing(sListIdTScanPage) = False Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059730) & sListIdTScanPage & ScanHelpers.DecryptLookupString(987059790))
        ElseIf idTScanProjet <> -1 Then
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597156))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597159) & idTScanProjet & ScanHelpers.DecryptLookupString(987059790))
        End If
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))
        dbGen.update(sSql.ToString)

        sSql = New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597158))
        If IsNothing(sListIdTScanPage) = False Then
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597157) & sListIdTScanPage & DlgAnnotationParam.ReadResourceString(2051597094))
        ElseIf idTScanProjet <> -1 Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059735))
            sSql.Append(ScanHelpers.DecryptLookupString(987059728) & idTScanProjet & DlgAnnotationParam.ReadResourceString(2051597094))
        End If
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        dbGen.update(sSql.ToString)

        sSql = New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059731))
        If IsNothing(sListIdTScanPage) = False Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059730) & sListIdTScanPage & ScanHelpers.DecryptLookupString(987059790))
        ElseIf idTScanProjet <> -1 Then
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597156))
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597159) & idTScanProjet & ScanHelpers.DecryptLookupString(987059790))
        End If
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))
        dbGen.update(sSql.ToString)

        sSql = New StringBuilder
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597161))
        If IsNothing(sListIdTScanPage) = False Then
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597157) & sListIdTScanPage & DlgAnnotationParam.ReadResourceString(2051597094))
        ElseIf idTScanProjet <> -1 Then
            sSql.Append(ScanHelpers.DecryptLookupString(987059735))
            sSql.Append(ScanHelpers.DecryptLookupString(987059728) & idTScanProjet & DlgAnnotationParam.ReadResourceString(2051597094))
        End If
        sSql.Append(ScanHelpers.DecryptLookupString(987059821))
        dbGen.update(sSql.ToString)

        ' Code 1 sends the final statement built from one fragment. Any other code sends the
        ' statement that begins with the same fragment as updateScanPage's rotation update. Both
        ' apply the same list-or-project filter rule.
        If code = 1 Then
            sSql = New StringBuilder
            sSql.Append(ScanHelpers.DecryptLookupString(987059799) & dbTableName)
            If IsNothing(sListIdTScanPage) = False Then
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597157) & sListIdTScanPage & DlgAnnotationParam.ReadResourceString(2051597094))
            ElseIf idTScanProjet <> -1 Then
                sSql.Append(ScanHelpers.DecryptLookupString(987059740) & idTScanProjet)
            End If
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))
            If dbGen.update(sSql.ToString) = -1 Then
                Return False
            Else
                Return True
            End If
        Else
            sSql = New StringBuilder
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597134) & dbTableName & ScanHelpers.DecryptLookupString(987059741))
            If IsNothing(sListIdTScanPage) = False Then
                sSql.Append(DlgAnnotationParam.ReadResourceString(2051597157) & sListIdTScanPage & DlgAnnotationParam.ReadResourceString(2051597094))
            ElseIf idTScanProjet <> -1 Then
                sSql.Append(ScanHelpers.DecryptLookupString(987059740) & idTScanProjet)
            End If
            sSql.Append(DlgAnnotationParam.ReadResourceString(2051597082))
            If dbGen.update(sSql.ToString) = -1 Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    '$RemoveLastVersoEmpty(idTScanProjet, lastIndViewDeb : int) : bool
    Function RemoveLastVersoEmpty(ByVal idTScanProjet As Integer, ByVal lastIndViewDeb As Integer) As Boolean
        Dim i As Integer
        Dim sSql As New StringBuilder
        ' Loads the project's rows and works from the top. Each leading row whose state column is
        ' 0 and whose index exceeds lastIndViewDeb is deleted by its own statement, and the first
        ' row failing either test ends the loop. An empty result returns False; otherwise the
        ' result is True.
        sSql.Append(ScanHelpers.DecryptLookupString(987059820) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597081) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059742))
        sSql.Append(ScanHelpers.DecryptLookupString(987059804))
        sSql.Append(ScanHelpers.DecryptLookupString(987059743))
        dt = dbGen.getTable(ModuleName, sSql.ToString)
        If dt.Rows.Count <= 0 Then
            Return False
        End If

        i = 0
        ' AndAlso stops before reading past the last row; the inner And evaluates both column
        ' tests.
        While i < dt.Rows.Count AndAlso (dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597100)) = 0 And dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)) > lastIndViewDeb)
            ' This deletes straight from dbTableName, so the five statements that remove sends
            ' first are not run for these rows.
            dbGen.update(CStr(ScanHelpers.DecryptLookupString(987059799) & dbTableName & ScanHelpers.DecryptLookupString(987059772) & dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597103))))
            i = i + 1
        End While
        Return True
    End Function

    '$removeRectoVersoEmpty(idTScanProjet : int) : bool
    Function removeRectoVersoEmpty(ByVal idTScanProjet As Integer) As Boolean
        ' Collects the rows to delete for each index group: both sides only when both exist and
        ' both have state 0, or a lone code-1 or lone code-2 row when its state is 0. Example:
        ' index 3 with code 1 state 0 and code 2 state 2 keeps both, while index 4 with only code
        ' 2 state 0 loses it. The list goes to removeScanPage, whose result is returned, so an
        ' empty list gives False.
        Dim selectPages As ArrayList = Nothing
        Dim isRecto As Boolean
        Dim isVerso As Boolean
        Dim i As Integer
        Dim idRecto As Integer
        Dim idVerso As Integer
        Dim curIndView As Integer
        Dim stateRecto As Integer
        Dim stateVerso As Integer
        Dim result As Boolean

        result = False
        Dim sSql As New StringBuilder
        sSql.Append(ScanHelpers.DecryptLookupString(987059820) & dbTableName)
        sSql.Append(DlgAnnotationParam.ReadResourceString(2051597148) & idTScanProjet)
        sSql.Append(ScanHelpers.DecryptLookupString(987059804))
        sSql.Append(ScanHelpers.DecryptLookupString(987059736))
        dt = dbGen.getTable(ModuleName, sSql.ToString)
        If IsNothing(dt) Then
            Return result
        End If
        If dt.Rows.Count <= 0 Then
            Return result
        End If

        isRecto = False
        isVerso = False
        ' Seeding curIndView from the first row keeps the first iteration from closing a group
        ' that does not exist.
        curIndView = CInt(dt.Rows(0)(DlgAnnotationParam.ReadResourceString(2051597101)))
        selectPages = New ArrayList
        For i = 0 To dt.Rows.Count - 1
            If curIndView <> dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597101)) Then
                'new page : empty recto and verso removed
                If isRecto And isVerso Then
                    If stateRecto = 0 And stateVerso = 0 Then
                        selectPages.Add(idRecto)
                        selectPages.Add(idVerso)
                    End If
                ElseIf isRecto And stateRecto = 0 Then
                    selectPages.Add(idRecto)
                ElseIf isVerso And stateVerso = 0 Then
                    selectPages.Add(idVerso)
                End If
                ' Only the flags are reset. Stale states and ids from the previous group cannot be
                ' used, because each is read only after its flag is set again.
                isRecto = False
                isVerso = False
                curIndView = CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059807)))
            End If

            ' Rows with a code other than 1 or 2 set neither flag and are never collected.
            If dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597102)) = 1 Then
                isRecto = True
                stateRecto = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597100)))
                idRecto = CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059801)))
            ElseIf dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597102)) = 2 Then
                isVerso = True
                stateVerso = CInt(dt.Rows(i)(DlgAnnotationParam.ReadResourceString(2051597100)))
                idVerso = CInt(dt.Rows(i)(ScanHelpers.DecryptLookupString(987059801)))
            End If

            ' The final group is closed here, because no later row reaches the check at the top of
            ' the loop.
            If i = dt.Rows.Count - 1 Then
                'last page
                If isRecto And isVerso Then
                    If stateRecto = 0 And stateVerso = 0 Then
                        selectPages.Add(idRecto)
                        selectPages.Add(idVerso)
                    End If
                ElseIf isRecto And stateRecto = 0 Then
                    selectPages.Add(idRecto)
                ElseIf isVerso And stateVerso = 0 Then
                    selectPages.Add(idVerso)
                End If
            End If
        Next

        result = removeScanPage(idTScanProjet, selectPages)
        selectPages = Nothing
        Return result
    End Function

    '$UpdateChange() : int
    Function UpdateChange() As Integer
        ' Forwards ModuleName and returns dbGen's integer result unchanged; the callers in this
        ' class do not check it.
        Return dbGen.UpdateChange(ModuleName)
    End Function

    '$RejectChange() : int
    Function RejectChange() As Integer
        ' Forwards ModuleName to dbGen.RejectChange and returns its result.
        Return dbGen.RejectChange(ModuleName)
    End Function
    '--------------------------------------------------------------------------------
    Sub initCache(ByVal progbar As ProgressBar, ByVal unitbar As Integer)
        ' Each initCache variant calls initCacheTable with its own table and field fragments,
        ' passing the progress arguments through unchanged.
        initCacheTable(ScanHelpers.DecryptLookupString(987059737), DlgAnnotationParam.ReadResourceString(2051597103), progbar, unitbar)
    End Sub

    Sub initCacheImg(ByVal progbar As ProgressBar, ByVal unitbar As Integer)
        initCacheTable(DlgAnnotationParam.ReadResourceString(2051597160), ScanHelpers.DecryptLookupString(987059801), progbar, unitbar)
    End Sub

    Sub initCacheThumbnail(ByVal progbar As ProgressBar, ByVal unitbar As Integer)
        initCacheTable(ScanHelpers.DecryptLookupString(987059738), DlgAnnotationParam.ReadResourceString(2051597103), progbar, unitbar)
    End Sub

    Sub initCachePdfImg(ByVal progbar As ProgressBar, ByVal unitbar As Integer)
        initCacheTable(DlgAnnotationParam.ReadResourceString(2051597163), ScanHelpers.DecryptLookupString(987059739), progbar, unitbar)
    End Sub

    Sub initCachePdfText(ByVal progbar As ProgressBar, ByVal unitbar As Integer)
        initCacheTable(ScanHelpers.DecryptLookupString(987059716), DlgAnnotationParam.ReadResourceString(2051597103), progbar, unitbar)
    End Sub

    ''' <summary>
    ''' Reads every row of nomTable over its own SQLiteConnection, fetches nomField from each row,
    ''' and advances progbar by one step every unitbar rows. Example: 230 rows with unitbar 50 give
    ''' four steps, at rows 50, 100, 150 and 200. A unitbar of 0 or less skips progress updates
    ''' entirely, which also keeps the Mod from dividing by zero.
    ''' </summary>
    Sub initCacheTable(ByVal nomTable As String, ByVal nomField As String, ByVal progbar As ProgressBar, ByVal unitbar As Integer)
        Dim cpt As Integer
        Dim idImg As Object
        Dim Conn As SQLiteConnection
        Dim cmd As SQLiteCommand
        Dim dataReader As SQLiteDataReader

        Conn = New SQLiteConnection
        Conn.ConnectionString = DbConnectionString
        Conn.Open()
        cmd = Conn.CreateCommand

        ' nomTable is inserted as raw text between two fragments.
        cmd.CommandText = ScanHelpers.DecryptLookupString(987059717) & nomTable & ScanHelpers.DecryptLookupString(987059821)
        dataReader = cmd.ExecuteReader
        cpt = 0

        While dataReader.Read
            cpt = cpt + 1
            idImg = dataReader(nomField)

            If unitbar > 0 Then
                If cpt Mod unitbar = 0 Then
                    progbar.PerformStep()
                    progbar.Refresh()
                    ' Application.DoEvents processes pending window messages inside the loop, so
                    ' other UI handlers can run while the reader is still open.
                    Application.DoEvents()
                End If
            End If
        End While
        cmd.Dispose()
        Conn.Close()
        Conn.Dispose()
    End Sub

    ''' <summary>
    ''' Attaches handler to the form's HelpButtonClicked event; being Shared, it needs no
    ''' DataScanPage instance.
    ''' </summary>
    Friend Shared Sub AddHelpButtonClickHandler(ByVal target As Form, ByVal handler As System.ComponentModel.CancelEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.HelpButtonClicked, handler
    End Sub
End Class
