<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPageView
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

    Friend WithEvents gpPage As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnGroup As System.Windows.Forms.Button
    Friend WithEvents btnMove As System.Windows.Forms.Button
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnDocRemove As System.Windows.Forms.Button
    Friend WithEvents btnVisu As System.Windows.Forms.Button
    Friend WithEvents lvDoc As System.Windows.Forms.ListView
    Public WithEvents gpDoc As System.Windows.Forms.GroupBox
    Friend WithEvents btnImg As System.Windows.Forms.Button
    Friend WithEvents btnImgView As System.Windows.Forms.Button
    Friend WithEvents lbImg As System.Windows.Forms.Label
    Friend WithEvents lbScan As System.Windows.Forms.Label
    Friend WithEvents lbMove As System.Windows.Forms.Label
    Friend WithEvents lbPdf As System.Windows.Forms.Label
    Friend WithEvents btnPdf As System.Windows.Forms.Button
    Friend WithEvents lbLang As System.Windows.Forms.Label
End Class
