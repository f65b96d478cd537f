' Edits two OCR settings, the dictionary language and whether OCR is on, holding them in fields
' until the dialog is confirmed. Load and the defaults button fill the fields from stored
' settings, and the language picker replaces the language. DisplayParam copies the fields to the
' label and radio buttons. Only OK writes the settings back, so Cancel drops any picks or defaults
' made earlier.
Imports App.Views

Partial Public Class DlgParamOcr
    Dim m_dataRsx As DataRsx
    ''' <summary>
    ''' Holds the language until OK saves it, and only Load, the defaults button and the picker
    ''' change it.
    ''' </summary>
    Private m_language As String
    Private m_defaultLanguage As String
    Private m_ocrOn As Boolean
    Private m_defaultOcrOn As Boolean

    Private Sub DlgParamOcr_FormClosed(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.FormClosedEventArgs)

    End Sub
    Private Sub DlgParamOcr_HelpButtonClicked(ByVal sender As System.Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        MenuCommands.ShowContextHelp(Me, ScanHelpers.DecryptLookupString(987060090))
    End Sub
    Private Sub DefaultParam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefaultParam.Click
        ' The default language comes from a different setting than the one Load reads and OK
        ' writes. Nothing is saved here, so OK must still be pressed.
        m_defaultLanguage = CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051597308)))
        m_defaultOcrOn = CBool(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060091)))
        m_language = m_defaultLanguage
        m_ocrOn = m_defaultOcrOn
        DisplayParam()
    End Sub
    Private Sub ClickCancel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' The OCR language is the one the OCR worker reads its dictionary name from; the code names no
    ''' setting for OCR on or off but its default's.
    ''' </summary>
    Private Sub DlgParamOcr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_language = CStr(GlobalState.ReadSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596875)))
        m_ocrOn = CBool(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060091)))
        DisplayParam()
    End Sub

    ''' <summary>
    ''' The languages are the dictionaries found in the OCR worker's dictionary folder.
    ''' </summary>
    Private Sub btnLang_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLang.Click
        Using dlg As New DlgListeValues()
            ' The picker lists the files in a folder named by another setting, in the same section
            ' as the OCR flag.
            dlg.liste = GlobalState.ListPdfFiles(CStr(GlobalState.ReadSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060023))))
            ' If the picker is cancelled or nothing is selected, the previous language stays.
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK AndAlso dlg.ListBox1.SelectedItem IsNot Nothing Then
                m_language = CStr(dlg.ListBox1.SelectedItem)
            End If
        End Using
        DisplayParam()
    End Sub

    Private Sub ClickOk(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The radios may have been toggled since DisplayParam, so the flag is read back from them.
        ' The language needs no read-back because only the picker changes it.
        m_ocrOn = rbOn.Checked
        GlobalState.WriteSetting(DlgAnnotationParam.ReadResourceString(2051597240), ScanHelpers.DecryptLookupString(987060089), DlgAnnotationParam.ReadResourceString(2051596875), m_language)
        GlobalState.WriteSetting(ScanHelpers.DecryptLookupString(987059893), DlgAnnotationParam.ReadResourceString(2051597244), ScanHelpers.DecryptLookupString(987060091), m_ocrOn)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DisplayParam()
        lbLangValue.Text = m_language
        ' Setting both radios keeps exactly one checked, whichever value m_ocrOn holds.
        rbOn.Checked = m_ocrOn
        rbOff.Checked = Not m_ocrOn
    End Sub

    Friend Shared Sub SetScrollPosition(ByVal target As ScrollableControl, ByVal position As Point, ByVal key1 As Integer, ByVal key2 As Integer)
        ' AutoScrollPosition takes positive offsets when set but reports them negated when read,
        ' so a value read from a control must be negated before it is passed here.
        target.AutoScrollPosition = position
    End Sub
End Class
