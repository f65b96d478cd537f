'*************************************************************************************************
'
'	Gestion de l'affichage de la boite de dialogue DlgErr.vb
'
'*************************************************************************************************

Imports myDoc3DLibScan
Imports System.Windows.Forms

'*************************************************************************************************
Partial Public Class DlgErr
    Inherits System.Windows.Forms.Form

#Region "Constantes"

#End Region

#Region "Membres"
    Private oDataRsx As DataRsx
    Private iInitWidth As Integer
    Private iInitHeight As Integer

#End Region

#Region "Constructeurs & Destructeur"
    '--------------------------------------------------------------------------------------
    Shared Sub New()
        DlgParamPdf.StartUp()
    End Sub

    '--------------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        ' The click handler is wired here rather than with a Handles clause, so adding Handles
        ' btnDetail.Click as well would run it twice per click and toggle the details back to
        ' where they started.
        AddHandler btnDetail.Click, AddressOf btnDetail_Click
    End Sub

    '--------------------------------------------------------------------------------------
    Public Sub New(ByVal message As String, ByVal detail As String)
        ' Chaining to the parameterless constructor first builds the controls and wires the
        ' handler; without it lbMes1 and lbMes2 would still be Nothing when their text is set.
        Me.New()
        lbMes1.Text = message
        lbMes2.Text = detail
    End Sub

#End Region

#Region "Méthodes privées"
    '--------------------------------------------------------------------------------------
    Private Sub DlgErr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs before the user can reach the details button, so both base sizes exist before
        ' btnDetail_Click first reads them.
        iInitWidth = frmMain.GetControlGeometry(Me, 489, 476)
        iInitHeight = Me.Height
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The OK result is set through the helper before Close, so a caller of ShowDialog gets it
        ' once the form shuts.
        dlgInfoProgress.SetFormDialogResult(Me, DialogResult.OK, 133, 156)
        Me.Close()
    End Sub

    '--------------------------------------------------------------------------------------
    Private Sub btnDetail_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The details lie below the buttons: the dialog grows to show them, then goes back to the
        ' size it had in Load.
        lbMes2.Visible = Not lbMes2.Visible
        If lbMes2.Visible Then
            ' The width is reset to the Load width, so a manual resize is undone; for example, a
            ' base height of 200 and a label height of 80 give 200 + 80 + 12 = 292.
            Me.Size = New Size(iInitWidth, iInitHeight + lbMes2.Height + 12)
        Else
            Me.Size = New Size(iInitWidth, iInitHeight)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' key1 and key2 are ignored; the button's own FlatAppearance object is returned, so changes
    ''' made through it apply to that button.
    ''' </summary>
    Friend Shared Function GetFlatAppearance(ByVal button As Button, ByVal key1 As Integer, ByVal key2 As Integer) As FlatButtonAppearance
        Return button.FlatAppearance
    End Function
End Class
