Imports System.IO
Imports System.Reflection
Imports App.Views
Imports Projet3
Imports Xunit

''' <summary>
''' The dialogs, opened from the controls and events that open them in the program, on
''' a database created by the program's own code.
''' </summary>
Public Class DialogTests
    Inherits OnProgramDatabase

    Private Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    <Fact>
    Public Sub UnhandledErrorShowsDlgErrAndTheProgramGoesOn()
        Dim app As New Global.Projet3.My.MyApplication()
        Dim message As String = Nothing, details As String = Nothing
        Dim dialog As New WhenShown(Of DlgErr)(
            Sub(dlg)
                message = dlg.lbMes1.Text
                details = dlg.lbMes2.Text
                dlg.OK_Button.PerformClick()
            End Sub)
        Try
            Using main As New frmMain()
                main.Show()
                ' Visualiser stops at hidden SQL; the message loop hands what it throws to the
                ' application's thread-exception event, as here.
                Dim failure As Exception = Assert.Throws(Of NullReferenceException)(Sub() main.btnViewScan.PerformClick())
                Application.OnThreadException(failure)
                dialog.Check()
                Assert.Equal(failure.Message, message)
                Assert.Contains("NullReferenceException", details)
                Assert.Contains("frmMain.goViewPdf", details)
                ' The program did not end: its window is still there.
                Assert.True(main.Visible)
                main.Close()
            End Using
        Finally
            RemoveHandler app.UnhandledException, CType([Delegate].CreateDelegate(GetType(ApplicationServices.UnhandledExceptionEventHandler), app, "MyApplication_UnhandledException"), ApplicationServices.UnhandledExceptionEventHandler)
        End Try
    End Sub

    <Fact>
    Public Sub OcrSettingsTakeTheChosenLanguage()
        ' The dictionary folder and the dictionaries' file pattern are hidden, so the language list
        ' is what Dir finds in the current folder.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "Projet3Dict_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "eng.traineddata"), "")
        File.WriteAllText(Path.Combine(folder, "fra.traineddata"), "")
        Dim currentFolder As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Dim languages As String() = Nothing, chosen As String = Nothing, result As DialogResult
        Try
            Using main As New frmMain()
                main.Show()
                Dim dialog As New WhenShown(Of DlgParamOcr)(
                    Sub(dlg)
                        Dim list As New WhenShown(Of DlgListeValues)(
                            Sub(values)
                                languages = values.ListBox1.Items.Cast(Of String)().OrderBy(Function(s) s).ToArray()
                                values.ListBox1.SelectedItem = "fra"
                                values.btnOk.PerformClick()
                            End Sub)
                        dlg.btnLang.PerformClick()
                        list.Check()
                        chosen = dlg.lbLangValue.Text
                        dlg.OK_Button.PerformClick()
                        result = dlg.DialogResult
                    End Sub)
                Raise(main.PictureBox3, "OnClick", EventArgs.Empty)
                dialog.Check()
                main.Close()
            End Using
        Finally
            Environment.CurrentDirectory = currentFolder
            Directory.Delete(folder, True)
        End Try
        Assert.Equal(New String() {"eng", "fra"}, languages)
        Assert.Equal("fra", chosen)
        Assert.Equal(DialogResult.OK, result)

        ' The choice is written under hidden setting names, so nothing is kept: the next opening
        ' shows no language and OCR off again.
        Using dlg As New DlgParamOcr()
            dlg.Show()
            Assert.Equal("", dlg.lbLangValue.Text)
            Assert.True(dlg.rbOff.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheProgramsVersion()
        Dim name As String = Nothing, version As String = Nothing
        Dim dialog As New WhenShown(Of DlgAbout)(
            Sub(dlg)
                name = dlg.LbProductName.Text
                version = dlg.lbVersion.Text
                dlg.Button1.PerformClick()
            End Sub)
        Using main As New frmMain()
            main.Show()
            Raise(main.LbTitre, "OnClick", EventArgs.Empty)
            dialog.Check()
            main.Close()
        End Using
        Assert.Equal("Projet3", name)
        Assert.Equal(GetType(frmMain).Assembly.GetName().Version.ToString(), version)
    End Sub

    <Fact>
    Public Sub RulesOfTheDialogs()
        ' DlgErr: the details show below the buttons on demand, and hide again at the first size.
        Using dlg As New DlgErr("message", "details")
            dlg.Show()
            Dim first As Size = dlg.Size
            Assert.False(dlg.lbMes2.Visible)
            dlg.btnDetail.PerformClick()
            Assert.True(dlg.lbMes2.Visible)
            Assert.True(dlg.Height > first.Height + dlg.lbMes2.Height)
            dlg.btnDetail.PerformClick()
            Assert.False(dlg.lbMes2.Visible)
            Assert.Equal(first, dlg.Size)
        End Using

        ' DlgListeValues: Supprimer takes the selected value out of the list and tells the caller;
        ' with none selected it does nothing; Cancel clears that and answers Cancel.
        Using dlg As New DlgListeValues()
            Dim values As New ArrayList From {"a", "b", "c"}
            dlg.liste = values
            dlg.Show()
            dlg.SupprimerToolStripMenuItem.PerformClick()
            Assert.False(dlg.supItem)
            Assert.Equal(3, dlg.ListBox1.Items.Count)
            dlg.ListBox1.SelectedIndex = 1
            dlg.SupprimerToolStripMenuItem.PerformClick()
            Assert.True(dlg.supItem)
            Assert.Equal(New Object() {"a", "c"}, dlg.ListBox1.Items.Cast(Of Object)().ToArray())
            Assert.Equal(New Object() {"a", "c"}, values.ToArray())
            dlg.btnCancel.PerformClick()
            Assert.False(dlg.supItem)
            Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
        End Using

        ' DlgParamOcr: the defaults replace what was chosen (their names are hidden: no language,
        ' OCR off); Cancel answers Cancel.
        Using dlg As New DlgParamOcr()
            dlg.Show()
            dlg.rbOn.Checked = True
            dlg.btnDefaultParam.PerformClick()
            Assert.True(dlg.rbOff.Checked)
            Assert.False(CBool(Field(dlg, "m_ocrOn")))
            dlg.Cancel_Button.PerformClick()
            Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
        End Using

        ' SpinUpDownTextBox: a dot reads as the decimal separator of the culture numbers are read
        ' with, whatever the language of the interface.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim uiCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
            Using box As New SpinUpDownTextBox() With {.Text = "1.5"}
                Assert.Equal(1.5, box.Displayed)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try

        ' dlgInfoProgress: its button only asks the running job to stop.
        Using progress As New dlgInfoProgress()
            progress.Show()
            progress.btnOk.PerformClick()
            Assert.True(progress.arret)
            Assert.True(progress.Visible)
        End Using
    End Sub

End Class
