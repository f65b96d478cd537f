' Edits the style of the annotation that is selected in an image view, and keeps the last style
' chosen as settings. The constructor that takes a view copies that annotation's text, font,
' colours, background opacity and border width into the last_ fields and the controls. Each
' control handler then updates its last_ field and sends the new value straight to the view, so
' changes apply at once with no OK step. On closing, the last_ fields and the window position are
' written through GlobalState.WriteSetting. The remove button dispatches an action on the view,
' reloads the last_ fields from settings and then closes the form.
Imports App.Views

Partial Public Class DlgAnnotationParam
    ''' <summary>
    ''' These fields hold the current style. The constructor fills them from the view, each control
    ''' handler updates them, and FormClosing saves them. last_BackOpac always travels with
    ''' last_BackColor in background updates.
    ''' </summary>
    Public last_font As Font
    Public last_ForeColor As Color
    Public last_BackColor As Color
    Public last_BackOpac As Integer
    Public last_BordColor As Color
    Public last_BordEpais As Integer

    ''' <summary>
    ''' Only the constructor that takes a view sets this field, and every control handler calls into
    ''' it. The form must therefore be built with that constructor before any control is used.
    ''' </summary>
    Private view As Projet2LibScan.ViewImage

    Public Sub New()
        InitializeComponent()
        ' The handlers are attached before the view constructor fills the controls, so filling the
        ' text box and sliders there can already run these handlers.
        AddHandler btnAnnotBackColor.Click, AddressOf btnAnnotBackColor_Click
        AddHandler tbAnnot.TextChanged, AddressOf tbAnnot_TextChanged
        AddHandler AnnotFontButton.Click, AddressOf AnnotFontButton_Click
        AddHandler AnnotForeColorButton.Click, AddressOf AnnotForeColorButton_Click
        AddHandler AnnotBorderColorButton.Click, AddressOf AnnotBorderColorButton_Click
        AddHandler hsAnnotOpac.ValueChanged, AddressOf hsAnnotOpac_ValueChanged
        AddHandler hsAnnotEpais.ValueChanged, AddressOf hsAnnotEpais_ValueChanged
        AddHandler Me.FormClosing, AddressOf DlgAnnotationParam_FormClosing
        AddHandler Me.HelpButtonClicked, AddressOf DlgAnnotationParam_HelpButtonClicked
    End Sub

    ''' <summary>
    ''' Opens on the view's selected annotation: its text and style fill the window, and each
    ''' control then changes that annotation.
    ''' </summary>
    Public Sub New(ByRef oViewImage As Projet2LibScan.ViewImage)
        Me.New()
        ' The view is stored before any control is filled, because setting tbAnnot.Text raises
        ' tbAnnot_TextChanged, which writes the text back to the view.
        view = oViewImage
        Dim sText As String = ""
        Dim sFontName As String = Nothing
        Dim fFontSize As Single
        Dim oFontStyle As FontStyle
        view.getAnnotationText(sText)
        view.getAnnotationFont(sFontName, fFontSize, oFontStyle)
        last_font = New Font(sFontName, fFontSize, oFontStyle)
        view.getAnnotationForeColor(last_ForeColor)
        ' The back colour is read before the opacity slider is set, because a change in slider
        ' value calls setAnnotationBackColor with both last_BackOpac and last_BackColor.
        view.getAnnotationBackColor(last_BackColor)
        view.getAnnotationBackOpac(last_BackOpac)
        view.getAnnotationBordColor(last_BordColor)
        view.getAnnotationBordEpais(last_BordEpais)
        tbAnnot.Text = sText
        ' Setting a slider runs its ValueChanged handler only when the value actually differs.
        ' That handler also fills the value label and writes the value back to the view.
        hsAnnotOpac.Value = last_BackOpac
        hsAnnotEpais.Value = last_BordEpais
        showColor(AnnotForeColorButton, last_ForeColor)
        showColor(btnAnnotBackColor, last_BackColor)
        showColor(AnnotBorderColorButton, last_BordColor)
    End Sub

    Private Sub DlgAnnotationParam_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        MenuCommands.ShowContextHelp(Me, ReadResourceString(2051597195))
    End Sub

    Private Sub AnnotRemoveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnnotRemoveButton.Click
        ' Asks the view to carry out an action, then reloads the last_ fields from stored settings
        ' before closing. As a result, FormClosing saves the reloaded values rather than those of
        ' the edited annotation.
        My.Resources.DispatchImageAction(view, 362, 316)
        last_font = CType(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059937)), Font)
        last_ForeColor = CType(GlobalState.ReadSetting(ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), ReadResourceString(2051597197)), Color)
        last_BackColor = CType(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059943)), Color)
        last_BackOpac = CInt(GlobalState.ReadSetting(ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), ReadResourceString(2051597201)))
        last_BordColor = CType(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059938)), Color)
        last_BordEpais = CInt(GlobalState.ReadSetting(ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), ReadResourceString(2051597200)))
        Me.Close()
    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub DlgAnnotationParam_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' A new Font is built from family, size and style, so the stored setting is a separate
        ' object from last_font.
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059937), New System.Drawing.Font(Me.last_font.FontFamily, Me.last_font.Size, Me.last_font.Style))
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059939), Me.last_ForeColor)
        GlobalState.WriteSetting(ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), ReadResourceString(2051597203), Me.last_BackColor)
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059948), Me.last_BackOpac)
        GlobalState.WriteSetting(ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), ReadResourceString(2051597199), Me.last_BordColor)
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059942), ReadResourceString(2051597196), ScanHelpers.DecryptLookupString(987059949), Me.last_BordEpais)
        ' The window's top-left corner is stored along with the style.
        GlobalState.WriteSetting(ReadResourceString(2051597194), ScanHelpers.DecryptLookupString(987059941), ReadResourceString(2051597202), New Drawing.Point(Me.Left, Me.Top))
    End Sub

    ''' <summary>
    ''' Hidden-text lookup. The texts are not decoded here (README, Hidden strings): it returns
    ''' Nothing.
    ''' </summary>
    Friend Shared Function ReadResourceString(ByVal id As Integer) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the thread that makes the call.
    ''' </summary>
    Friend Shared Function GetCurrentThread(ByVal key1 As Integer, ByVal key2 As Integer) As System.Threading.Thread
        Return System.Threading.Thread.CurrentThread
    End Function

    ''' <summary>
    ''' Worked example: key1 = 5 and key2 = 37 give 5 Xor 37 = 32, so the green channel is returned.
    ''' Any other combined value returns 0.
    ''' </summary>
    Friend Shared Function GetColorChannel(ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' 32 gives the green channel, 33 the blue one.
        Select Case key2 Xor key1
            Case 32
                Return color.G
            Case 33
                Return color.B
        End Select
        Return 0
    End Function

    Friend Shared Function GetRsdValue(ByVal rsd As LibRsd.RsdDocument, ByVal stage As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' Returns rsd.gtx for the given stage.
        Return rsd.gtx(stage)
    End Function

    Friend Shared Function StartDocumentScan(ByVal scanDoc As Projet2LibScan.ScanViewDoc, ByVal protocol As Integer, ByVal sourceName As String, ByVal wiaSourceId As String, ByVal showUi As Boolean, ByVal resolution As Integer, ByVal color As Integer, ByVal paperFormat As String, ByVal pdfCompress As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' Passes the scan settings to scanDoc.StartScan in the same order and returns its Boolean
        ' result.
        Return scanDoc.StartScan(protocol, sourceName, wiaSourceId, showUi, resolution, color, paperFormat, pdfCompress)
    End Function

    Private Sub AnnotBorderColorButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The view and the button change only when the dialog ends with OK. On Cancel, pickColor
        ' leaves last_BordColor as it was.
        If pickColor(last_BordColor) Then
            view.setAnnotationBordColor(last_BordColor)
            showColor(AnnotBorderColorButton, last_BordColor)
        End If
    End Sub

    Private Sub AnnotFontButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The dialog opens on the current font. After OK, the view receives the name, size and
        ' style as separate values, and the dialog is disposed whichever way it ends.
        Dim oFontDialog As New FontDialog
        oFontDialog.Font = last_font
        If oFontDialog.ShowDialog(Me) = DialogResult.OK Then
            last_font = oFontDialog.Font
            view.setAnnotationFont(last_font.Name, last_font.Size, last_font.Style)
        End If
        oFontDialog.Dispose()
    End Sub

    Private Sub AnnotForeColorButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        If pickColor(last_ForeColor) Then
            view.setAnnotationForeColor(last_ForeColor)
            showColor(AnnotForeColorButton, last_ForeColor)
        End If
    End Sub

    Private Sub btnAnnotBackColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        If pickColor(last_BackColor) Then
            ' Colour and opacity are sent together, so a new background colour keeps the slider's
            ' current opacity.
            view.setAnnotationBackColor(last_BackOpac, last_BackColor)
            showColor(btnAnnotBackColor, last_BackColor)
        End If
    End Sub

    ''' <summary>
    ''' Border width in hundredths of an inch; 0 is no border.
    ''' </summary>
    Private Sub hsAnnotEpais_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The slider value is used directly as the border width; it is shown in the label and
        ' applied to the view at once.
        last_BordEpais = hsAnnotEpais.Value
        ThicknessValueLabel.Text = CStr(last_BordEpais)
        view.setAnnotationBordEpais(last_BordEpais)
    End Sub

    ''' <summary>
    ''' Opacity of the background, from 0 (none) to 255.
    ''' </summary>
    Private Sub hsAnnotOpac_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        last_BackOpac = hsAnnotOpac.Value
        OpacityValueLabel.Text = CStr(last_BackOpac)
        ' Resends the stored background colour with the new opacity, the same call the back-colour
        ' button makes.
        view.setAnnotationBackColor(last_BackOpac, last_BackColor)
    End Sub

    Private Sub tbAnnot_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Every edit of the text goes straight to the view.
        view.setAnnotationText(tbAnnot.Text)
    End Sub

    ''' <summary>
    ''' Asks for a colour, starting from oColor; True, with oColor changed, on OK.
    ''' </summary>
    Private Function pickColor(ByRef oColor As Color) As Boolean
        ' AllowFullOpen lets the user define custom colours beyond the basic palette.
        Dim oColorDialog As New ColorDialog
        oColorDialog.AllowFullOpen = True
        oColorDialog.Color = oColor
        ' The function name holds the result, so the OK test is both the return value and the
        ' condition checked on the next line.
        pickColor = oColorDialog.ShowDialog(Me) = DialogResult.OK
        If pickColor Then
            oColor = oColorDialog.Color
        End If
        oColorDialog.Dispose()
    End Function

    ''' <summary>
    ''' The button shows the colour, with a caption that stays readable on it.
    ''' </summary>
    Private Sub showColor(ByVal oButton As Button, ByVal oColor As Color)
        ' Called from the constructor and after each accepted pick, so each colour button shows
        ' the colour held in its last_ field.
        oButton.BackColor = oColor
        oButton.ForeColor = GlobalState.GetContrastingColor(oColor)
    End Sub
End Class
