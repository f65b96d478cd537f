''' <summary>
''' Lets the user drag a rectangle over a borderless, topmost picture of the primary screen, and
''' keeps the chosen part as a bitmap in vBitmap. MouseDown records the start point. MouseMove
''' redraws a dashed reversible frame as the mouse moves. MouseUp copies the area, closes the form
''' and, when HideScreen is set, makes the other forms visible again. HideScreen is read in Load, so
''' it must be set before the form is shown. A rectend.X of -1 means that no frame is drawn yet.
''' </summary>
Public Class FPickImage
    ''' <summary>
    ''' Stays Nothing unless the drag ended with a width and height above zero, so callers check it
    ''' after the form closes.
    ''' </summary>
    Public vBitmap As System.Drawing.Bitmap
    Public HideScreen As Boolean
    Private pressed As Boolean
    Private rectstart As Point = New Point
    Private rectend As Point = New Point
    ''' <summary>
    ''' The forms other than this one, matched by Name, are hidden on load and brought back after
    ''' the selection.
    ''' </summary>
    Private forms As FormCollection
    Public Sub New(ByVal openforms As FormCollection)
        Me.InitializeComponent()
        forms = openforms

        ' These styles draw the form in buffers and repaint it on resize, so redrawing the
        ' full-screen background does not flicker.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, False)
        Me.SetStyle(ControlStyles.Opaque, False)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        ' The Load handler reads HideScreen, so that field has to be set between construction and
        ' showing the form.
        AddHandler Me.Load, AddressOf FPickImage_Load
    End Sub
    Private Sub FPickImage_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(rectstart) Then
            rectstart = Nothing
        End If
        If Not IsNothing(rectend) Then
            rectend = Nothing
        End If
        Dispose()
    End Sub
    Private Sub FPickImage_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown

        pressed = True
        rectstart = e.Location

        ' The -1 tells MouseMove there is no earlier frame to erase, and tells MouseUp that there
        ' was no drag.
        rectend.X = -1
        rectend.Y = -1
    End Sub
    Private Sub FPickImage_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Not pressed Then Exit Sub

        Dim point As Point = New Point(e.X, e.Y)

        Dim rect As Rectangle

        ' DrawReversibleFrame inverts pixels, so drawing the old frame a second time erases it.
        ' This has to happen before rectend changes.
        If rectend.X <> -1 Then
            rect = ToScreenRect(rectstart, rectend)
            ControlPaint.DrawReversibleFrame(rect, Me.BackColor, FrameStyle.Dashed)
        End If

        rectend = point

        rect = ToScreenRect(rectstart, rectend)

        ControlPaint.DrawReversibleFrame(rect, Me.BackColor, FrameStyle.Dashed)

        point = Nothing

    End Sub
    Private Sub FPickImage_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp

        ' A click with no movement leaves rectend.X at -1, so nothing is captured.
        If rectend.X <> -1 Then
            Dim rectangle As Rectangle = ToScreenRect(rectstart, rectend)

            ' A drag along a straight horizontal or vertical line gives a zero size, which would
            ' not make a valid Bitmap, so it is skipped.
            If rectangle.Width > 0 And rectangle.Height > 0 Then
                ' The frame is erased first so the dashed lines are not copied into the bitmap.
                ControlPaint.DrawReversibleFrame(rectangle, Me.BackColor, FrameStyle.Dashed)
                Dim g As Graphics
                vBitmap = New Bitmap(rectangle.Width, rectangle.Height)
                g = Graphics.FromImage(vBitmap)
                ' CopyFromScreen works in screen coordinates. That is why the rectangle is built
                ' with ToScreenRect.
                g.CopyFromScreen(rectangle.X, rectangle.Y, 0, 0, New Size(rectangle.Width, rectangle.Height))
                rectangle = Nothing
                g.Dispose()
            End If
        End If

        pressed = False
        rectend.X = -1
        rectend.Y = -1

        Me.Close()

        ' This lets the close finish before the other forms become opaque again.
        Application.DoEvents()
        If HideScreen Then
            For i As Integer = 0 To forms.Count - 1
                If forms(i).Name <> Me.Name Then
                    forms(i).Opacity = 1
                    forms(i).Refresh()
                    Application.DoEvents()
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Both points are put in screen coordinates and then ordered, so any drag direction works. For
    ''' a form at screen origin, a drag from (300,200) to (100,50) gives Rectangle(100,50,200,150).
    ''' </summary>
    Private Function ToScreenRect(ByVal topl As Point, ByVal botr As Point) As Rectangle
        Dim ptopl As Point = Me.PointToScreen(topl)
        Dim pbotr As Point = Me.PointToScreen(botr)

        Dim x As Integer
        Dim y As Integer
        If ptopl.X < pbotr.X Then
            x = ptopl.X
        Else
            x = pbotr.X
        End If
        If ptopl.Y < pbotr.Y Then
            y = ptopl.Y
        Else
            y = pbotr.Y
        End If
        Dim nwidth As Integer = Math.Abs(ptopl.X - pbotr.X)
        Dim nheight As Integer = Math.Abs(ptopl.Y - pbotr.Y)

        ToScreenRect = New Rectangle(x, y, nwidth, nheight)

    End Function
    ''' <summary>
    ''' This works like ToScreenRect, but it maps the points from screen coordinates to client
    ''' coordinates.
    ''' </summary>
    Private Function ToClientRect(ByVal topl As Point, ByVal botr As Point) As Rectangle
        Dim ptopl As Point = Me.PointToClient(topl)
        Dim pbotr As Point = Me.PointToClient(botr)

        Dim x As Integer
        Dim y As Integer
        If ptopl.X < pbotr.X Then
            x = ptopl.X
        Else
            x = pbotr.X
        End If
        If ptopl.Y < pbotr.Y Then
            y = ptopl.Y
        Else
            y = pbotr.Y
        End If
        Dim nwidth As Integer = Math.Abs(ptopl.X - pbotr.X)
        Dim nheight As Integer = Math.Abs(ptopl.Y - pbotr.Y)

        ToClientRect = New Rectangle(x, y, nwidth, nheight)

    End Function
    Private Function CaptureScreen() As Bitmap
        ' The bitmap has the size of the primary screen, and Load gives the form the same bounds,
        ' so the picture lines up pixel for pixel.
        Dim bmp As Bitmap = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.CopyFromScreen(Screen.PrimaryScreen.Bounds.X, Screen.PrimaryScreen.Bounds.Y, 0, 0, Screen.PrimaryScreen.Bounds.Size, CopyPixelOperation.SourceCopy)
        CaptureScreen = bmp
    End Function


    Friend Shared Function IsNothingValue(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return IsNothing(value)
    End Function

    Friend Shared Sub SetBackColor(ByVal button As Button, ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        button.BackColor = color
    End Sub

    ''' <summary>
    ''' The form covers the screen with a picture of it, taken once the other forms are hidden when
    ''' HideScreen is set, so that the part chosen with the mouse is copied from that picture.
    ''' </summary>
    Private Sub FPickImage_Load(ByVal sender As Object, ByVal e As EventArgs)
        If HideScreen Then
            For i As Integer = 0 To forms.Count - 1
                If forms(i).Name <> Me.Name Then
                    ' Opacity 0 hides a form but keeps it open, so MouseUp can bring it back by
                    ' setting Opacity to 1.
                    forms(i).Opacity = 0
                End If
            Next
            ' This gives the hidden forms time to disappear from the screen before it is captured.
            Application.DoEvents()
        End If
        ' The screen is captured before this form is resized over it, so the form is not in the
        ' picture.
        Me.BackgroundImage = CaptureScreen()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.Manual
        Me.Bounds = Screen.PrimaryScreen.Bounds
        Me.TopMost = True
        Me.Cursor = Cursors.Cross
    End Sub
End Class
