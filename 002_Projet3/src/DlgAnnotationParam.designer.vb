<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgAnnotationParam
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

    Friend WithEvents btnAnnotBackColor As System.Windows.Forms.Button
    Friend WithEvents lbTexte As System.Windows.Forms.Label
    Friend WithEvents tbAnnot As System.Windows.Forms.TextBox
    Friend WithEvents AnnotRemoveButton As System.Windows.Forms.Button
    Friend WithEvents AnnotFontButton As System.Windows.Forms.Button
    Friend WithEvents AnnotForeColorButton As System.Windows.Forms.Button
    Friend WithEvents lbFond As System.Windows.Forms.Label
    Friend WithEvents lbBordure As System.Windows.Forms.Label
    Friend WithEvents AnnotBorderColorButton As System.Windows.Forms.Button
    Friend WithEvents hsAnnotOpac As System.Windows.Forms.HScrollBar
    Friend WithEvents lbOpacite As System.Windows.Forms.Label
    Friend WithEvents lbEpaisseur As System.Windows.Forms.Label
    Friend WithEvents OpacityValueLabel As System.Windows.Forms.Label
    Friend WithEvents ThicknessValueLabel As System.Windows.Forms.Label
    Friend WithEvents hsAnnotEpais As System.Windows.Forms.HScrollBar
    Friend WithEvents FontLabel As System.Windows.Forms.Label
    Friend WithEvents btnQuit As System.Windows.Forms.Button
End Class
