' Fills the About dialog's labels from the assembly's metadata when the form loads. It sends the
' title-bar help button to a context-help routine and closes the dialog through a shared close
' routine, reached from Button1 and from clicks on the form or pb1. The class also provides shared
' helpers. Each helper carries out one Windows Forms, threading or SQLite operation, and the XOR
' of its last two integer arguments picks the operation or enables it.
Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Threading
Imports App.Views

Public Class DlgAbout


    ''' <summary>
    ''' Product name and version string, both set in DlgAbout_Load before they are shown in the
    ''' labels.
    ''' </summary>
    Private sApp As String
    Private oDataRsx As DataRsx
    Private sVer As String


    Public Sub New()
        InitializeComponent()
       
    End Sub

    ''' <summary>
    ''' The program's name and version, and what else its assembly says of it.
    ''' </summary>
    Private Sub DlgAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Reads the attributes of the assembly that defines DlgAbout rather than the entry
        ' assembly, so the labels describe this code's own assembly.
        Dim info As New ApplicationServices.AssemblyInfo(GetType(DlgAbout).Assembly)
        sApp = info.ProductName
        sVer = info.Version.ToString()
        LbProductName.Text = sApp
        lbVersion.Text = sVer
        LbCopyright.Text = info.Copyright
        LbCompany.Text = info.CompanyName
        lbDescription.Text = info.Description
        ' DirectoryPath is the folder the assembly was loaded from, so the label shows where the
        ' program runs, not where it was built.
        LbInstall.Text = info.DirectoryPath
    End Sub

    Private Sub ShowHelp(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.HelpButtonClicked
        MenuCommands.ShowContextHelp(Me, DlgAnnotationParam.ReadResourceString(2051597183))
    End Sub

    ''' <summary>
    ''' A click on the dialog's background or on pb1 closes it through the same routine as Button1,
    ''' passing a different number pair.
    ''' </summary>
    Private Sub CloseDialog(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click, pb1.Click
        DataScanPageThumbnail.CloseForm(Me, 745, 702)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        DataScanPageThumbnail.CloseForm(Me, 264, 351)
    End Sub

    ''' <summary>
    ''' The XOR of the keys chooses the call. For example, keyA 5 and keyB 13 give 8, which means
    ''' Invalidate; 9 means Show and 7 means Refresh. Callers must pass a pair whose XOR is one of
    ''' these, because for any other pair the loop never returns.
    ''' </summary>
    Friend Shared Sub RefreshControl(ByVal control As Control, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            Select Case keyB Xor keyA
                Case 8
                    control.Invalidate()
                    Return
                Case 9
                    control.Show()
                    Return
                Case 7
                    control.Refresh()
                    Return
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' An XOR of 59 sets the pressed colour and 58 sets the hover colour. For example, keyA 1 and
    ''' keyB 58 give 59, so MouseDownBackColor changes.
    ''' </summary>
    Friend Shared Sub SetFlatButtonColor(ByVal appearance As FlatButtonAppearance, ByVal color As Color, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            Select Case keyB Xor keyA
                Case 59
                    appearance.MouseDownBackColor = color
                    Return
                Case 58
                    appearance.MouseOverBackColor = color
                    Return
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Like the helpers below, this one acts only when keyB Xor keyA equals its one fixed value,
    ''' here 48. Otherwise it keeps looping without returning.
    ''' </summary>
    Friend Shared Sub SetLabelText(ByVal label As Label, ByVal text As String, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            If (keyB Xor keyA) = 48 Then
                label.Text = text
                Return
            End If
        Loop
    End Sub

    ''' <summary>
    ''' The handler must be the same delegate that was added, or RemoveHandler leaves the
    ''' subscription in place.
    ''' </summary>
    Friend Shared Sub UnhookScrollValueChanged(ByVal scrollBar As ScrollBar, ByVal handler As EventHandler, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            If (keyB Xor keyA) = 2 Then
                RemoveHandler scrollBar.ValueChanged, handler
                Return
            End If
        Loop
    End Sub

    Friend Shared Sub SetControlAnchor(ByVal control As Control, ByVal anchor As AnchorStyles, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            If (keyB Xor keyA) = 12 Then
                control.Anchor = anchor
                Return
            End If
        Loop
    End Sub

    Friend Shared Function GetControlTop(ByVal control As Control, ByVal keyA As Integer, ByVal keyB As Integer) As Integer
        Do
            If (keyB Xor keyA) = 32 Then
                Return control.Top
            End If
        Loop
    End Function

    Friend Shared Function IsCheckBoxChecked(ByVal checkBox As CheckBox, ByVal keyA As Integer, ByVal keyB As Integer) As Boolean
        Do
            If (keyB Xor keyA) = 98 Then
                Return checkBox.Checked
            End If
        Loop
    End Function

    Friend Shared Function GetPrimaryScreen(ByVal keyA As Integer, ByVal keyB As Integer) As Screen
        Do
            If (keyB Xor keyA) = 56 Then
                Return Screen.PrimaryScreen
            End If
        Loop
    End Function

    Friend Shared Function RectangleContainsPoint(ByRef rect As Rectangle, ByVal pt As Point, ByVal keyA As Integer, ByVal keyB As Integer) As Boolean
        Do
            If (keyB Xor keyA) = 99 Then
                Return rect.Contains(pt)
            End If
        Loop
    End Function

    Friend Shared Function ConvertToClientPoint(ByVal control As Control, ByVal pt As Point, ByVal keyA As Integer, ByVal keyB As Integer) As Point
        Do
            If (keyB Xor keyA) = 48 Then
                Return control.PointToClient(pt)
            End If
        Loop
    End Function

    ''' <summary>
    ''' An XOR of 66 returns the computer's NetBIOS name and 67 returns the folder of the executable
    ''' that started the application.
    ''' </summary>
    Friend Shared Function GetSystemInfoString(ByVal keyA As Integer, ByVal keyB As Integer) As String
        Do
            Select Case keyB Xor keyA
                Case 66
                    Return Environment.MachineName
                Case 67
                    Return Application.StartupPath
            End Select
        Loop
    End Function

    ''' <summary>
    ''' Only CurrentCulture changes, so number and date formatting follow the culture, while
    ''' resource lookup still uses CurrentUICulture.
    ''' </summary>
    Friend Shared Sub SetThreadCulture(ByVal thread As Thread, ByVal culture As CultureInfo, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            If (keyB Xor keyA) = 124 Then
                thread.CurrentCulture = culture
                Return
            End If
        Loop
    End Sub

    Friend Shared Sub SetBackgroundImageLayout(ByVal control As Control, ByVal layout As ImageLayout, ByVal keyA As Integer, ByVal keyB As Integer)
        Do
            If (keyB Xor keyA) = 26 Then
                control.BackgroundImageLayout = layout
                Return
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Returns the row count that ExecuteNonQuery reports. Any exception from the command reaches
    ''' the caller.
    ''' </summary>
    Friend Shared Function RunNonQuery(ByVal command As SQLiteCommand, ByVal keyA As Integer, ByVal keyB As Integer) As Integer
        Do
            If (keyB Xor keyA) = 62 Then
                Return command.ExecuteNonQuery()
            End If
        Loop
    End Function


End Class
