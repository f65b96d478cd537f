' A DataGridView subclass that extends a selection with Shift, the arrow keys and the mouse wheel,
' lets a selected block be dragged, and draws an insert bar on the boundary above or below the row
' under the mouse. The mouse and key handlers share an anchor (iCurOVer) and a moving end
' (iLastCurOver), and a SelectedToDrag flag decides whether a click reaches the base selection
' logic. OnMouseMove records the hovered row and its upper or lower half, invalidates the rows
' around it, and OnCellPainting then draws the bar through drawInsertCursor. When the pointer
' nears the top or bottom edge during a drag, a BackgroundWorker loop marshals set_scroll_Dgv onto
' the UI thread every 600 ms. ImagePainting draws thumbnails looked up in a shared DataTable, and
' the shared members at the end each forward to one library member.
Imports System.IO
Imports App.Views

'Custom Control. It's a subclass of System.Windows.Forms.DataGridView
Public Class DragDataGridView : Inherits System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Armed by a left-button release over an already selected cell when DragDropAllowed is set,
    ''' and by releasing Shift. While it is True, pressing on a selected cell skips the base handler
    ''' so the selection survives for dragging, and left-button edge scrolling in OnMouseMove is
    ''' enabled.
    ''' </summary>
    Public SelectedToDrag As Boolean
    ''' <summary>
    ''' Values tested are 1, 2 and 3: 3 tracks the whole row and paints the bar across every cell, 1
    ''' tracks column 0 only and 2 tracks column 1 only.
    ''' </summary>
    Public SelectedRectoVerso As Integer            'Determine the RectoVerso mode of the Control.
    ''' <summary>
    ''' -1 means no row is hovered; OnMouseEnter and OnMouseLeave reset it, and OnMouseMove sets it
    ''' from the hit test.
    ''' </summary>
    Public RowOver As Integer                       'Current MouseOver Row
    Public ColOver As Integer                       'Current MouseOver Column

    ''' <summary>
    ''' 0 means no bar, 1 means the pointer is in the upper half of the hovered row, and 2 means the
    ''' lower half; OnCellPainting turns this into where the bar is drawn.
    ''' </summary>
    Public CursorUpDown As Integer

    ''' <summary>
    ''' Gate for ImagePainting; while False the cells are painted only by the base grid.
    ''' </summary>
    Public enableDrawPicture As Boolean

    ''' <summary>
    ''' When True, the insert bar follows the mouse in any column and edge scrolling runs even
    ''' without a pressed button.
    ''' </summary>
    Public CursorInsertbyDef As Boolean

    ''' <summary>
    ''' Required for a release over a selected cell to arm SelectedToDrag.
    ''' </summary>
    Public DragDropAllowed As Boolean

    ''' <summary>
    ''' Created lazily when edge scrolling starts, then cancelled, disposed and set to Nothing when
    ''' it stops, so each scroll episode gets a fresh worker.
    ''' </summary>
    Private WithEvents bw As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' 0 means no scrolling, 1 scroll up and 2 scroll down; set on the UI thread and polled by the
    ''' worker loop.
    ''' </summary>
    Public ScrollUpDown As Integer

    ''' <summary>
    ''' Passed to Invoke by the worker so that set_scroll_Dgv runs on the UI thread.
    ''' </summary>
    Public scroll_Dgv As New scroll_Dgv_Handler(AddressOf set_scroll_Dgv)

    ''' <summary>
    ''' Row just above the hovered row; together with newrow_bot (row below) and newrow_selected
    ''' (hovered row) it tells OnCellPainting which cells carry the bar. -1 means no row.
    ''' </summary>
    Dim newrow As Integer
    Dim newrow_bot As Integer
    Dim newrow_selected As Integer
    Dim newcol As Integer
    Dim newcol_bot As Integer
    Dim newcol_selected As Integer
    ''' <summary>
    ''' Anchor row of a Shift or left-button selection, -1 when none is in progress; iLastCurOver is
    ''' the end that the mouse wheel moves.
    ''' </summary>
    Dim iCurOVer As Integer
    Dim iCurOVer_Column As Integer
    Dim iLastCurOver As Integer
    Dim iLastCurOver_Column As Integer

    ''' <summary>
    ''' True from the first Shift KeyDown until Shift is released.
    ''' </summary>
    Private SelectProperty As Boolean

    ''' <summary>
    ''' Starting at -1 means no hovered cell and no selection anchor.
    ''' </summary>
    Public Sub New()
        RowOver = -1
        ColOver = -1
        iCurOVer = -1
        iCurOVer_Column = -1
    End Sub


    ''' <summary>
    ''' Right in one named column moves the current cell to the other named column of the next row,
    ''' and Left does the reverse, so the arrows step across rows between the two columns. A first
    ''' Shift press records the selection anchor; the base handler always runs afterwards.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim colName As String
        Dim l As Integer
        Dim newsel As Object
        Dim nbSel As Integer
        Dim selCell As Object

        If e.KeyCode = Keys.Right Then

            ' Excludes the last row so that RowIndex + 1 is always a valid row, and a grid with no
            ' current cell.
            If Not IsNothing(Me.CurrentCell) AndAlso (Me.CurrentCell.RowIndex >= 0 And Me.CurrentCell.RowIndex < Me.Rows.Count - 1) Then

                'method : move the current cell to the next row
                colName = Me.Columns(Me.CurrentCell.ColumnIndex).Name

                If colName = ScanHelpers.DecryptLookupString(987059831) Then

                    ' Kept so that with Shift held, every cell it lists is selected again after
                    ' the current cell moves.
                    newsel = Me.SelectedCells
                    Me.CurrentCell = Me.Rows(Me.CurrentCell.RowIndex + 1).Cells(ScanHelpers.DecryptLookupString(987059824))

                    If e.Shift Then
                        'method: keep the previous selection
                        nbSel = CInt(CallByName(newsel, DlgAnnotationParam.ReadResourceString(2051597056), CallType.Get) - 1)
                        For l = 0 To nbSel
                            ' Each listed cell is found again by the row and column values read
                            ' from it, and its selection property is set through late binding.
                            selCell = CallByName(Me.Rows(CInt(CallByName(newsel(l), ScanHelpers.DecryptLookupString(987059825), CallType.Get))).Cells, DlgAnnotationParam.ReadResourceString(2051597059), CallType.Get, CallByName(newsel(l), DlgAnnotationParam.ReadResourceString(2051597058), CallType.Get))
                            CallByName(selCell, DlgAnnotationParam.ReadResourceString(2051597061), CallType.Let, True)
                        Next
                    End If

                    ' Marked handled so the grid's own arrow processing does not move the current
                    ' cell a second time.
                    e.Handled = True

                End If

            End If

        ElseIf e.KeyCode = Keys.Left Then

            ' Excludes row 0 so that RowIndex - 1 is always a valid row, and a grid with no
            ' current cell.
            If Not IsNothing(Me.CurrentCell) AndAlso Me.CurrentCell.RowIndex > 0 Then

                'method : move the current cell to the previous row
                colName = Me.Columns(Me.CurrentCell.ColumnIndex).Name

                If colName = ScanHelpers.DecryptLookupString(987059824) Then

                    newsel = Me.SelectedCells
                    Me.CurrentCell = Me.Rows(Me.CurrentCell.RowIndex - 1).Cells(ScanHelpers.DecryptLookupString(987059831))

                    If e.Shift Then
                        'method: keep the previous selection
                        nbSel = CInt(CallByName(newsel, DlgAnnotationParam.ReadResourceString(2051597056), CallType.Get) - 1)
                        For l = 0 To nbSel
                            selCell = CallByName(Me.Rows(CInt(CallByName(newsel(l), ScanHelpers.DecryptLookupString(987059825), CallType.Get))).Cells, DlgAnnotationParam.ReadResourceString(2051597059), CallType.Get, CallByName(newsel(l), DlgAnnotationParam.ReadResourceString(2051597058), CallType.Get))
                            CallByName(selCell, DlgAnnotationParam.ReadResourceString(2051597061), CallType.Let, True)
                        Next
                    End If

                    e.Handled = True

                End If

            End If

        ElseIf e.KeyCode = Keys.ShiftKey And Not SelectProperty And Not IsNothing(Me.CurrentCell) Then

            ' The anchor is taken on the first Shift KeyDown only, on a grid with a current cell.
            ' SelectProperty stops key auto-repeat from moving the anchor.
            iCurOVer = Me.CurrentCell.RowIndex
            iCurOVer_Column = Me.CurrentCell.ColumnIndex
            iLastCurOver = iCurOVer
            iLastCurOver_Column = iCurOVer_Column

            ' A Shift selection disarms dragging until Shift is released.
            SelectedToDrag = False
            SelectProperty = True

        End If

        MyBase.OnKeyDown(e)

    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Releasing Shift clears the anchor, which stops OnMouseWheel from extending, and arms
        ' dragging of the block just selected.
        If e.KeyCode = Keys.ShiftKey Then
            iCurOVer = -1
            iCurOVer_Column = -1
            SelectedToDrag = True
            SelectProperty = False
        End If

        MyBase.OnKeyUp(e)

    End Sub

    ''' <summary>
    ''' Clears any hover and scrolling state left from an earlier pass of the mouse.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)


        'method : Initialize Properties

        RowOver = -1
        ColOver = -1
        CursorUpDown = 0

        ScrollUpDown = 0

        MyBase.OnMouseEnter(e)

    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)


        'method : Initialize Properties

        RowOver = -1
        ColOver = -1
        CursorUpDown = 0

        ' Repainting with CursorUpDown at 0 makes the cells paint without the insert bar.
        Me.Refresh()

        MyBase.OnMouseLeave(e)

    End Sub

    ''' <summary>
    ''' A left press stores the hit cell as both anchor and moving end; header or empty-area hits
    ''' store -1 and go to the base grid.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim hitTestInfo As DataGridView.HitTestInfo

        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then

            hitTestInfo = Me.HitTest(e.X, e.Y)

            'Set cursor position
            iCurOVer = hitTestInfo.RowIndex
            iCurOVer_Column = hitTestInfo.ColumnIndex
            iLastCurOver = iCurOVer
            iLastCurOver_Column = iCurOVer_Column

            If Not (hitTestInfo.RowIndex = -1 Or hitTestInfo.ColumnIndex = -1) Then

                If Me.Rows(hitTestInfo.RowIndex).Cells(hitTestInfo.ColumnIndex).Selected Then

                    ' A second press on an armed selection skips the base handler, so the selected
                    ' cells stay selected for the drag.
                    If Not SelectedToDrag Then
                        MyBase.OnMouseDown(e)
                    End If

                Else

                    ' A press on an unselected cell disarms dragging and lets the base grid select
                    ' it.
                    SelectedToDrag = False
                    MyBase.OnMouseDown(e)

                End If

            Else

                MyBase.OnMouseDown(e)

            End If

        Else

            SelectedToDrag = False
            MyBase.OnMouseDown(e)

        End If

    End Sub

    ''' <summary>
    ''' A release over a selected cell toggles the drag flag: click an unselected cell and it is
    ''' selected and then armed on release; press it again and the base handler is skipped, then the
    ''' release disarms it.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim hitTestInfo As DataGridView.HitTestInfo

        If e.Button = MouseButtons.Left Then

            hitTestInfo = Me.HitTest(e.X, e.Y)
            ' Clearing the anchor ends wheel extension once the button is up.
            iCurOVer = -1
            iCurOVer_Column = -1

            If Not (hitTestInfo.RowIndex = -1 Or hitTestInfo.ColumnIndex = -1) Then

                If Me.Rows(hitTestInfo.RowIndex).Cells(hitTestInfo.ColumnIndex).Selected Then

                    If SelectedToDrag Then
                        SelectedToDrag = False
                    ElseIf DragDropAllowed Then
                        SelectedToDrag = True
                    End If

                Else

                    SelectedToDrag = False

                End If

            End If

        End If

        MyBase.OnMouseUp(e)

    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        'Ini

        Dim CursorOverColum As Boolean
        Dim CursorOverRow As Boolean
        Dim CursorOver As Boolean

        Dim drawsel As Boolean
        Dim MouseNextIsSelected As Boolean

        Dim CellSel As Boolean

        Dim hitTestInfo As DataGridView.HitTestInfo


        drawsel = False
        CursorOverRow = False
        CursorOverColum = False

        ' prevScrollUpDown keeps the previous scroll state so the code can tell when edge scrolling has
        ' just stopped. ScrollUpDown is recomputed on every move, and the worker loop ends
        ' once it stays 0.
        Dim prevScrollUpDown As Integer = Me.ScrollUpDown
        ' Only (left button held and SelectedToDrag) or CursorInsertbyDef lets the block below set
        ' a scroll direction, since And binds tighter than Or.
        Me.ScrollUpDown = 0


        'Test if MouseDown

        If e.Button = MouseButtons.Left And Me.SelectedToDrag Or Me.CursorInsertbyDef Then


            ' Half a row height is subtracted from e.Y, and the result is compared with the top
            ' of the client area, where e.Y is measured from. With a 40-pixel row template,
            ' scrolling up starts when e.Y is 10 or less. It never starts while row 0 is the
            ' first one displayed.
            Dim Cursor_LocationY As Double = e.Y - Me.RowTemplate.Height / 2
            Dim topPoint As Point = Me.ClientRectangle.Location


            'RowUpScroll
            If Cursor_LocationY <= topPoint.Y - 10 And Not (IsNothing(Me.FirstDisplayedCell) OrElse Me.FirstDisplayedCell.RowIndex <= 0) Then

                'ScrollingUp
                Me.ScrollUpDown = 1

            Else

                'RowDownScroll

                Dim Cursor_Location_Y As Double = e.Y + Me.RowTemplate.Height / 2
                Dim bottomPoint As Point = New Point(Me.ClientRectangle.Right, Me.ClientRectangle.Bottom)

                ' Scrolling down stops once the last row is fully visible. With a client area
                ' 300 high, it starts when e.Y is 270 or more.
                If Cursor_Location_Y >= bottomPoint.Y - 10 And Not Me.IsLastRowFullyDisplayed() Then

                    'ScrollingDown
                    Me.ScrollUpDown = 2

                End If

            End If

        End If


        ' Only one worker runs at a time; further moves while it is busy just update ScrollUpDown,
        ' which the running loop reads.
        If Me.ScrollUpDown > 0 Then

            If IsNothing(bw) Then
                bw = New System.ComponentModel.BackgroundWorker()
                bw.WorkerSupportsCancellation = True
                bw.WorkerReportsProgress = False
            End If

            If Not bw.IsBusy Then
                bw.RunWorkerAsync()
            End If

        Else

            If Not IsNothing(bw) Then
                If bw.IsBusy Then
                    bw.CancelAsync()
                End If
                bw.Dispose()
                bw = Nothing
            End If

            ' When scrolling has just stopped, the hovered row and bar are cleared and the grid
            ' repainted, so no bar stays on a row that has scrolled away.
            If prevScrollUpDown > 0 Then
                RowOver = -1
                CursorUpDown = 0
                Me.Invalidate()
            End If

            If Me.ScrollUpDown <> 0 Then
                Exit Sub
            End If

        End If


        'test if MouseOverCell
        hitTestInfo = Me.HitTest(e.X, e.Y)

        ' Hover tracking follows: And binds tighter than Or below, so the test reads mode 3, or
        ' mode 1 in column 0, or mode 2 in column 1, or CursorInsertbyDef.
        newrow_selected = -1

        If Me.SelectedRectoVerso = 3 Or Me.SelectedRectoVerso = 1 And hitTestInfo.ColumnIndex = 0 Or Me.SelectedRectoVerso = 2 And hitTestInfo.ColumnIndex = 1 Or Me.CursorInsertbyDef Then

            'if SimplexMode or RectoMode and hitTestInfo.Column = 0 or  VersoMode and hitTestInfo.Column = 1

            newrow_selected = Me.RowOver
            newcol_selected = Me.ColOver

            ' Moving into another column forces the rows around the new cell to be repainted.
            If Me.ColOver <> hitTestInfo.ColumnIndex Then
                CursorOverRow = True
                CursorOverColum = True
            End If


            'Test If MouseOver and new cell position
            If hitTestInfo.RowIndex <> -1 And hitTestInfo.ColumnIndex <> -1 Then

                MouseNextIsSelected = False
                CellSel = False

                ' Entering another row of the same column from a known row sets
                ' MouseNextIsSelected, which keeps the half-row change below from requesting a
                ' repaint.
                If Me.RowOver <> hitTestInfo.RowIndex Then
                    If Me.RowOver <> -1 Then
                        MouseNextIsSelected = True
                    End If
                End If

                If Me.ColOver <> hitTestInfo.ColumnIndex Then
                    MouseNextIsSelected = False
                    CellSel = True
                End If

                If Me.RowOver <> hitTestInfo.RowIndex Or Me.ColOver <> hitTestInfo.ColumnIndex Then
                    CursorOver = True
                End If

                Me.RowOver = hitTestInfo.RowIndex
                Me.ColOver = hitTestInfo.ColumnIndex

            End If


            'Cursor in the upper or lower half of the row
            If e.Y - hitTestInfo.RowY < Me.RowTemplate.Height / 2 Then

                If Me.CursorUpDown <> 1 Then
                    Me.CursorUpDown = 1
                    CellSel = True
                End If

            Else

                If Me.CursorUpDown <> 2 Then
                    Me.CursorUpDown = 2
                    CellSel = True
                End If

            End If

            If Not MouseNextIsSelected AndAlso CellSel Then
                CursorOverRow = True
            End If

        End If


        'Detect new Rows position and invalidate them
        If CursorOverRow Then

            ' Hovering row 5 invalidates rows 4, 5 and 6, so the old bar is erased and the new one
            ' drawn; row -1 above row 0 and a row past the last are skipped.
            newrow_selected = Me.RowOver
            newcol_selected = Me.ColOver

            newrow = newrow_selected - 1
            newcol = newcol_selected

            newrow_bot = newrow_selected + 1
            newcol_bot = newcol_selected

            drawsel = True

            If newrow >= 0 Then

                Me.InvalidateRow(newrow)

            End If

            If newrow_bot >= 0 Then

                If newrow_bot < Me.Rows.Count Then

                    InvalidateRow(newrow_bot)

                End If

            End If


            If newrow_selected >= 0 Then

                Me.InvalidateRow(newrow_selected)

            End If

        End If


        ' The base handler is skipped only when CursorInsertbyDef is set and this move changed
        ' neither the hovered cell nor the bar.
        If drawsel Or Not Me.CursorInsertbyDef Or CursorOver Then

            MyBase.OnMouseMove(e)

        End If

    End Sub

    ''' <summary>
    ''' While an anchor exists and neither dragging nor insert mode is active, each wheel notch
    ''' moves the selection end one row. The row is selected when the end moves away from the anchor
    ''' and deselected when it comes back. Example: anchor 5, end 5; down gives end 6 and 1 &gt; 0
    ''' selects row 6; up again gives end 5, and 0 is not greater than 1, so row 6 is deselected.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim otherCol As Integer
        Dim AbsDelta As Integer
        Dim RowbyScrollValue As Integer

        If Me.iCurOVer > -1 Then

            If Not Me.SelectedToDrag And Not Me.CursorInsertbyDef Then

                AbsDelta = Math.Abs(iLastCurOver - iCurOVer)

                'if both pages of the row are selected, the other column follows the selection
                If Me.Rows(iCurOVer).Cells(0).Selected And Me.Rows(iCurOVer).Cells(1).Selected Then
                    ' When both pages of the anchor row are selected, the other column of 0 and 1
                    ' follows: column 0 gives 1, column 1 gives 0.
                    otherCol = (iCurOVer_Column + 1) Mod 2
                Else
                    otherCol = -1
                End If


                ' Only deltas of exactly -120 or 120 move the end; other deltas fall through to
                ' the base grid alone.
                If e.Delta = -120 Then

                    'downScroll
                    If iLastCurOver < Me.Rows.Count - 1 Then

                        iLastCurOver += 1
                        RowbyScrollValue = Math.Abs(iLastCurOver - iCurOVer)

                        If RowbyScrollValue > AbsDelta Then

                            Me.Rows(iLastCurOver).Cells(iLastCurOver_Column).Selected = True
                            If otherCol > -1 Then
                                Me.Rows(iLastCurOver).Cells(otherCol).Selected = True
                            End If

                        Else

                            Me.Rows(iLastCurOver - 1).Cells(iLastCurOver_Column).Selected = False
                            If otherCol > -1 Then
                                Me.Rows(iLastCurOver - 1).Cells(otherCol).Selected = False
                            End If

                        End If

                    End If

                    ' Keeps the moving end on screen by shifting the first displayed row by one.
                    If Not Me.Rows(iLastCurOver).Displayed Then
                        If Me.FirstDisplayedScrollingRowIndex < Me.RowCount Then
                            Me.FirstDisplayedScrollingRowIndex += 1
                        End If
                    End If

                ElseIf e.Delta = 120 Then

                    'UpScroll
                    If iLastCurOver > 0 Then

                        iLastCurOver -= 1
                        RowbyScrollValue = Math.Abs(iLastCurOver - iCurOVer)

                        If RowbyScrollValue > AbsDelta Then

                            Me.Rows(iLastCurOver).Cells(iLastCurOver_Column).Selected = True
                            If otherCol > -1 Then
                                Me.Rows(iLastCurOver).Cells(otherCol).Selected = True
                            End If

                        Else

                            Me.Rows(iLastCurOver + 1).Cells(iLastCurOver_Column).Selected = False
                            If otherCol > -1 Then
                                Me.Rows(iLastCurOver + 1).Cells(otherCol).Selected = False
                            End If

                        End If

                    End If

                    If Not Me.Rows(iLastCurOver).Displayed Then
                        If Me.FirstDisplayedScrollingRowIndex > 0 Then
                            Me.FirstDisplayedScrollingRowIndex -= 1
                        End If
                    End If

                End If

            End If

        End If

        MyBase.OnMouseWheel(e)

    End Sub


    ''' <summary>
    ''' Runs on the worker thread: every 600 ms it calls set_scroll_Dgv on the UI thread with the
    ''' current direction, and it ends once ScrollUpDown is back to 0 or the worker is cancelled.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork

        Do While Me.ScrollUpDown > 0

            Threading.Thread.Sleep(600)

            ' A worker cancelled while it slept ends here, so that a new one scrolls alone.
            If CType(sender, System.ComponentModel.BackgroundWorker).CancellationPending Then Exit Do

            Me.Invoke(scroll_Dgv, New Object() {Me.ScrollUpDown})

        Loop

    End Sub


    ''' <summary>
    ''' Signature matching set_scroll_Dgv, so that it can be passed to Invoke.
    ''' </summary>
    Public Delegate Sub scroll_Dgv_Handler(ByVal moveUpDown As Integer)
    'set the scroll dgv direction
    Public Sub set_scroll_Dgv(ByVal moveUpDown As Integer)

        ' Moves the first displayed row by one, up for 1 and down for 2, within the row range; any
        ' other value does nothing.
        If moveUpDown = 1 Then

            'If the first visible row is not the top one, dgv scroll Up
            If Me.FirstDisplayedScrollingRowIndex > 0 Then

                Me.FirstDisplayedScrollingRowIndex = Me.FirstDisplayedScrollingRowIndex - 1

            End If

        ElseIf moveUpDown = 2 Then

            'dgv scroll Down
            If Me.FirstDisplayedScrollingRowIndex < Me.RowCount - 1 Then

                Me.FirstDisplayedScrollingRowIndex += 1

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the three bar rows so that no cell matches them in OnCellPainting; nothing is
    ''' repainted here, so the bar disappears the next time those cells paint.
    ''' </summary>
    Public Sub endCursorInsert()

        newrow = -1
        newrow_bot = -1
        newrow_selected = -1

    End Sub

    ''' <summary>
    ''' The base painting and thumbnail run first, then the bar is placed. For the row above the
    ''' hovered one, the upper half maps to 2 (its bottom edge); for the row below, the lower half
    ''' maps to 1 (its top edge). Example: hovering row 5 in its lower half paints row 5 at the
    ''' bottom and row 6 at the top, so both sides of the same border show the bar.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)

        Dim cursorType As Integer
        Dim cursorHeight As Integer
        Dim cursorRow As Integer
        Dim rectX As Single
        Dim rectY As Single
        Dim rectWidth As Single
        Dim rectHeight As Single

        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then

            MyBase.OnCellPainting(e)
            Me.ImagePainting(e)

            If Me.SelectedRectoVerso <> 3 Then

                If newrow = e.RowIndex And newcol = e.ColumnIndex Then

                    cursorRow = newrow
                    If Me.CursorUpDown = 1 Then
                        cursorType = 2
                    ElseIf Me.CursorUpDown = 2 Then
                        cursorType = 0
                    End If

                ElseIf newrow_bot = e.RowIndex And newcol_bot = e.ColumnIndex Then

                    cursorRow = newrow_bot
                    If Me.CursorUpDown = 1 Then
                        cursorType = 0
                    ElseIf Me.CursorUpDown = 2 Then
                        cursorType = 1
                    End If

                ElseIf newrow_selected = e.RowIndex And newcol_selected = e.ColumnIndex Then

                    cursorRow = newrow_selected
                    cursorType = Me.CursorUpDown

                End If

            Else

                ' In mode 3 only the row is matched, so every cell of the row carries the bar.
                If newrow = e.RowIndex Then

                    cursorRow = newrow
                    If Me.CursorUpDown = 1 Then
                        cursorType = 2
                    ElseIf Me.CursorUpDown = 2 Then
                        cursorType = 0
                    End If

                ElseIf newrow_bot = e.RowIndex Then

                    cursorRow = newrow_bot
                    If Me.CursorUpDown = 1 Then
                        cursorType = 0
                    ElseIf Me.CursorUpDown = 2 Then
                        cursorType = 1
                    End If

                ElseIf newrow_selected = e.RowIndex Then

                    cursorRow = newrow_selected
                    cursorType = Me.CursorUpDown

                End If

            End If


            'Draw the insert cursor (1 = top of the row, 2 = bottom of the row)
            If cursorType > 0 Then

                ' On the first displayed row a top bar is drawn inside the cell, and on the last
                ' row a bottom bar is drawn 15 pixels above the bottom, since the usual 5-pixel
                ' overhang would fall outside the grid.
                If cursorRow = Me.FirstDisplayedCell.RowIndex And cursorType = 1 Then

                    cursorHeight = 10
                    rectX = e.CellBounds.X + 1
                    rectY = e.CellBounds.Y

                ElseIf cursorRow = Me.Rows.Count - 1 And cursorType = 2 Then

                    cursorHeight = 10
                    rectX = e.CellBounds.X + 1
                    rectY = e.CellBounds.Y + e.CellBounds.Height - cursorHeight - 5

                Else

                    ' Elsewhere the bar straddles the border: for a cell at Y 100 that is 40 high,
                    ' a top bar covers 95 to 105 and a bottom bar 135 to 145.
                    cursorHeight = 10
                    If cursorType = 1 Then
                        rectX = e.CellBounds.X + 1
                        rectY = e.CellBounds.Y - 5
                    ElseIf cursorType = 2 Then
                        rectX = e.CellBounds.X + 1
                        rectY = e.CellBounds.Y + e.CellBounds.Height - 5
                    End If

                End If

                rectWidth = e.CellBounds.Width - 2
                rectHeight = cursorHeight

                ' The bar is drawn directly on the control's surface rather than through
                ' e.Graphics.
                Me.drawInsertCursor(CInt(rectX), CInt(rectY), CInt(rectWidth), CInt(rectHeight))

            End If

        End If

    End Sub

    ''' <summary>
    ''' For the two named columns, a positive cell value is an id looked up in
    ''' GlobalState.CurrentThumbnail.dt; the stored bytes are decoded and drawn centered, and the
    ''' cell is marked handled. Zero or DBNull leave the base painting as it is, and any exception
    ''' is caught and ignored, keeping whatever was drawn so far.
    ''' </summary>
    Private Sub ImagePainting(ByVal e As DataGridViewCellPaintingEventArgs)

        Dim colName As String

        Dim myitems() As DataRow

        Dim pen As Pen
        Dim PH As Single
        Dim idx As Integer
        Dim PW As Single
        Dim PX As Single
        Dim PY As Single
        Dim ms As MemoryStream
        Dim rectn As Rectangle
        Dim offsetX As Integer
        Dim offsetY As Integer

        pen = Nothing
        myitems = Nothing

        If Not Me.enableDrawPicture Then
            Exit Sub
        End If

        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then

            colName = Me.Columns(e.ColumnIndex).Name

            If colName = ScanHelpers.DecryptLookupString(987059824) Or colName = DlgAnnotationParam.ReadResourceString(2051597060) Then

                If Not IsDBNull(e.Value) Then

                    Try

                        If e.Value > 0 Then

                            'Background of the cell
                            If CBool(Me.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected And Not GlobalState.ProcessingFlag) Then
                                Using brush As New SolidBrush(Color.FromArgb(220, 220, 100))
                                    e.Graphics.FillRectangle(brush, e.CellBounds)
                                End Using
                            Else
                                Using brush As New SolidBrush(e.CellStyle.BackColor)
                                    e.Graphics.FillRectangle(brush, e.CellBounds)
                                End Using
                            End If

                            'Grid lines
                            pen = New Pen(Me.GridColor)

                            ' Only one named column also draws its left border.
                            If colName = DlgAnnotationParam.ReadResourceString(2051597063) Then
                                e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                            End If

                            e.Graphics.DrawLine(pen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
                            e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)

                            'draw ImageCell
                            idx = CInt(e.Value)
                            myitems = GlobalState.CurrentThumbnail.dt.Select(ScanHelpers.DecryptLookupString(987059826) & CStr(idx))

                            If Not IsNothing(myitems) Then

                                If myitems.Length > 0 Then

                                    GlobalState.ThumbnailBytes = Nothing
                                    ' The table is searched again with another filter, and the
                                    ' byte column of the first matching row is read.
                                    GlobalState.ThumbnailBytes = CType(GlobalState.CurrentThumbnail.dt.Select(DlgAnnotationParam.ReadResourceString(2051597062) & CStr(idx))(0)(DlgAnnotationParam.ReadResourceString(2051597065)), Byte())

                                    If Not IsNothing(GlobalState.ThumbnailBytes) Then

                                        ' The stream is left open, as Image.FromStream needs its
                                        ' stream for as long as the image is used.
                                        ms = New MemoryStream(GlobalState.ThumbnailBytes)

                                        ' The thumbnail of the last cell painted is released first.
                                        If Not IsNothing(GlobalState.CurrentImage) Then GlobalState.CurrentImage.Dispose()
                                        GlobalState.CurrentImage = Image.FromStream(ms)

                                        PX = e.CellBounds.X + 1
                                        PY = e.CellBounds.Y + 10
                                        PW = e.CellBounds.Width - 0
                                        PH = e.CellBounds.Height - 20

                                        'Center the image in the cell
                                        If PW > GlobalState.CurrentImage.Width Then
                                            offsetX = CInt((PW - GlobalState.CurrentImage.Width) / 2)
                                        Else
                                            offsetX = 0
                                        End If

                                        If PH > GlobalState.CurrentImage.Height Then
                                            offsetY = CInt((PH - GlobalState.CurrentImage.Height) / 2)
                                        Else
                                            offsetY = 0
                                        End If

                                        rectn = New Rectangle(CInt(PX + offsetX), CInt(PY + offsetY), GlobalState.CurrentImage.Width, GlobalState.CurrentImage.Height)

                                        e.Graphics.DrawImage(GlobalState.CurrentImage, rectn)
                                        rectn = Nothing

                                    End If

                                End If

                            End If

                            e.Handled = True

                        End If

                    Catch ex As Exception

                    End Try

                End If

            End If

        End If

        ' The pen is created only inside the Try, so it is released here whether painting finished
        ' or failed.
        If Not IsNothing(pen) Then

            pen.Dispose()

        End If


        If Not IsNothing(myitems) Then

            myitems = Nothing

        End If

    End Sub

    ''' <summary>
    ''' The fill color comes from a stored setting cast to Color, and the Graphics from
    ''' CreateGraphics is disposed after the fill.
    ''' </summary>
    Private Sub drawInsertCursor(ByVal X As Integer, ByVal Y As Integer, ByVal w As Integer, ByVal h As Integer)
        Dim rectn As Rectangle
        Dim g As Graphics

        rectn = New Rectangle(X, Y, w, h)

        g = Me.CreateGraphics()

        Using brush As New SolidBrush(CType(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059827), DlgAnnotationParam.ReadResourceString(2051597064), ScanHelpers.DecryptLookupString(987059836)), Color))
            g.FillRectangle(brush, rectn)
        End Using
        g.Dispose()

    End Sub


    ''' <summary>
    ''' True only when the last row is the last displayed one and its clipped height equals its full
    ''' height: a 40-pixel row with 25 pixels visible gives 25 against 40 and returns False, which
    ''' lets OnMouseMove keep scrolling down.
    ''' </summary>
    Private Function IsLastRowFullyDisplayed() As Boolean
        Dim ret As Boolean
        Dim rct1 As Rectangle
        Dim rct2 As Rectangle

        ret = False

        If Me.Rows.GetLastRow(DataGridViewElementStates.Displayed) = Me.Rows.Count - 1 Then

            rct1 = Me.GetCellDisplayRectangle(0, Me.Rows.Count - 1, False)
            rct2 = Me.GetCellDisplayRectangle(0, Me.Rows.Count - 1, True)

            If rct1.Height = rct2.Height Then
                ret = True
            End If

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Same clipped-versus-full height test as above, for any row n, measured on column 0.
    ''' </summary>
    Private Function IsRowFullyDisplayed(ByVal n As Integer) As Boolean
        Dim tRect As Rectangle
        Dim lRect As Rectangle
        Dim ret As Boolean = False

        tRect = Me.GetCellDisplayRectangle(0, n, False)

        lRect = Me.GetCellDisplayRectangle(0, n, True)

        If tRect.Height = lRect.Height Then
            ret = True
        End If

        Return ret

    End Function

    ''' <summary>
    ''' The shared members from here to the end each pass their first argument to one framework or
    ''' library member and return or apply its result.
    ''' </summary>
    Friend Shared Function GetColumnIndex(ByVal cell As DataGridViewCell, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return cell.ColumnIndex
    End Function

    Friend Shared Function IsRowDisplayed(ByVal row As DataGridViewRow, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return row.Displayed
    End Function

    Friend Shared Sub SetForeColor(ByVal ctrl As Control, ByVal foreColor As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        ctrl.ForeColor = foreColor
    End Sub

    Friend Shared Sub SetUseVisualStyleBackColor(ByVal button As ButtonBase, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        button.UseVisualStyleBackColor = value
    End Sub

    Friend Shared Function GetCultureName(ByVal culture As Globalization.CultureInfo, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return culture.Name
    End Function

    Friend Shared Sub SetControlSize(ByVal ctrl As Control, ByVal newSize As Size, ByVal key1 As Integer, ByVal key2 As Integer)
        ctrl.Size = newSize
    End Sub

    Friend Shared Sub RemoveMouseBottomHandler(ByVal doc As Projet2LibScan.ViewDoc, ByVal handler As Projet2LibScan.ViewDoc.MouseBottomEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        RemoveHandler doc.MouseBottom, handler
    End Sub

    Friend Shared Sub SetBorderSize(ByVal appearance As FlatButtonAppearance, ByVal borderSize As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        appearance.BorderSize = borderSize
    End Sub

    Friend Shared Function ForwardCValue(ByVal cval As Projet2LibUtil.CValQ, ByVal name As String, ByRef value As String, ByVal flag As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' value is passed ByRef through to the callee, so any change it makes reaches the caller.
        Return cval.ackewe(name, value, flag)
    End Function

    Friend Shared Function GetSelectedItems(ByVal list As ListView, ByVal key1 As Integer, ByVal key2 As Integer) As ListView.SelectedListViewItemCollection
        Return list.SelectedItems
    End Function

    Friend Shared Function ReadStream(ByVal stream As MemoryStream, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' Returns the number of bytes actually read, which is 0 at the end of the stream.
        Return stream.Read(buffer, offset, count)
    End Function

    Friend Shared Function GetImageHeight(ByVal img As Image, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return img.Height
    End Function

    Friend Shared Function GetColumnByIndex(ByVal columns As DataColumnCollection, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataColumn
        Return columns(index)
    End Function

End Class
