<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgAbout
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pb1 As PictureBox
    Friend WithEvents Button1 As Button
    Friend WithEvents lbDescription As Label
    Friend WithEvents LbCompany As Label
    Friend WithEvents LbCopyright As Label
    Friend WithEvents lbVersion As Label
    Friend WithEvents LbProductName As Label
    Friend WithEvents LbInstall As Label
End Class
