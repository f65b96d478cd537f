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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbTexte = New System.Windows.Forms.Label()
        Me.tbAnnot = New System.Windows.Forms.TextBox()
        Me.FontLabel = New System.Windows.Forms.Label()
        Me.AnnotFontButton = New System.Windows.Forms.Button()
        Me.AnnotForeColorButton = New System.Windows.Forms.Button()
        Me.lbFond = New System.Windows.Forms.Label()
        Me.btnAnnotBackColor = New System.Windows.Forms.Button()
        Me.lbOpacite = New System.Windows.Forms.Label()
        Me.hsAnnotOpac = New System.Windows.Forms.HScrollBar()
        Me.OpacityValueLabel = New System.Windows.Forms.Label()
        Me.lbBordure = New System.Windows.Forms.Label()
        Me.AnnotBorderColorButton = New System.Windows.Forms.Button()
        Me.lbEpaisseur = New System.Windows.Forms.Label()
        Me.hsAnnotEpais = New System.Windows.Forms.HScrollBar()
        Me.ThicknessValueLabel = New System.Windows.Forms.Label()
        Me.AnnotRemoveButton = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbTexte
        '
        Me.lbTexte.Location = New System.Drawing.Point(12, 12)
        Me.lbTexte.Name = "lbTexte"
        Me.lbTexte.Size = New System.Drawing.Size(90, 20)
        Me.lbTexte.TabIndex = 0
        Me.lbTexte.Text = "Texte"
        Me.lbTexte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbAnnot
        '
        Me.tbAnnot.Location = New System.Drawing.Point(108, 12)
        Me.tbAnnot.Multiline = True
        Me.tbAnnot.Name = "tbAnnot"
        Me.tbAnnot.Size = New System.Drawing.Size(240, 60)
        Me.tbAnnot.TabIndex = 1
        '
        'FontLabel
        '
        Me.FontLabel.Location = New System.Drawing.Point(12, 80)
        Me.FontLabel.Name = "FontLabel"
        Me.FontLabel.Size = New System.Drawing.Size(90, 26)
        Me.FontLabel.TabIndex = 2
        Me.FontLabel.Text = "Police"
        Me.FontLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AnnotFontButton
        '
        Me.AnnotFontButton.Location = New System.Drawing.Point(108, 80)
        Me.AnnotFontButton.Name = "AnnotFontButton"
        Me.AnnotFontButton.Size = New System.Drawing.Size(240, 26)
        Me.AnnotFontButton.TabIndex = 3
        Me.AnnotFontButton.Text = "Choisir la police"
        Me.AnnotFontButton.UseVisualStyleBackColor = True
        '
        'AnnotForeColorButton
        '
        Me.AnnotForeColorButton.Location = New System.Drawing.Point(108, 112)
        Me.AnnotForeColorButton.Name = "AnnotForeColorButton"
        Me.AnnotForeColorButton.Size = New System.Drawing.Size(240, 26)
        Me.AnnotForeColorButton.TabIndex = 4
        Me.AnnotForeColorButton.Text = "Couleur du texte"
        Me.AnnotForeColorButton.UseVisualStyleBackColor = True
        '
        'lbFond
        '
        Me.lbFond.Location = New System.Drawing.Point(12, 144)
        Me.lbFond.Name = "lbFond"
        Me.lbFond.Size = New System.Drawing.Size(90, 26)
        Me.lbFond.TabIndex = 5
        Me.lbFond.Text = "Fond"
        Me.lbFond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAnnotBackColor
        '
        Me.btnAnnotBackColor.Location = New System.Drawing.Point(108, 144)
        Me.btnAnnotBackColor.Name = "btnAnnotBackColor"
        Me.btnAnnotBackColor.Size = New System.Drawing.Size(240, 26)
        Me.btnAnnotBackColor.TabIndex = 6
        Me.btnAnnotBackColor.Text = "Couleur du fond"
        Me.btnAnnotBackColor.UseVisualStyleBackColor = True
        '
        'lbOpacite
        '
        Me.lbOpacite.Location = New System.Drawing.Point(12, 176)
        Me.lbOpacite.Name = "lbOpacite"
        Me.lbOpacite.Size = New System.Drawing.Size(90, 20)
        Me.lbOpacite.TabIndex = 7
        Me.lbOpacite.Text = "Opacité"
        Me.lbOpacite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'hsAnnotOpac
        '
        Me.hsAnnotOpac.Maximum = 264
        Me.hsAnnotOpac.Location = New System.Drawing.Point(108, 176)
        Me.hsAnnotOpac.Name = "hsAnnotOpac"
        Me.hsAnnotOpac.Size = New System.Drawing.Size(200, 20)
        Me.hsAnnotOpac.TabIndex = 8
        '
        'OpacityValueLabel
        '
        Me.OpacityValueLabel.Location = New System.Drawing.Point(312, 176)
        Me.OpacityValueLabel.Name = "OpacityValueLabel"
        Me.OpacityValueLabel.Size = New System.Drawing.Size(36, 20)
        Me.OpacityValueLabel.TabIndex = 9
        Me.OpacityValueLabel.Text = "0"
        Me.OpacityValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbBordure
        '
        Me.lbBordure.Location = New System.Drawing.Point(12, 204)
        Me.lbBordure.Name = "lbBordure"
        Me.lbBordure.Size = New System.Drawing.Size(90, 26)
        Me.lbBordure.TabIndex = 10
        Me.lbBordure.Text = "Bordure"
        Me.lbBordure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AnnotBorderColorButton
        '
        Me.AnnotBorderColorButton.Location = New System.Drawing.Point(108, 204)
        Me.AnnotBorderColorButton.Name = "AnnotBorderColorButton"
        Me.AnnotBorderColorButton.Size = New System.Drawing.Size(240, 26)
        Me.AnnotBorderColorButton.TabIndex = 11
        Me.AnnotBorderColorButton.Text = "Couleur de la bordure"
        Me.AnnotBorderColorButton.UseVisualStyleBackColor = True
        '
        'lbEpaisseur
        '
        Me.lbEpaisseur.Location = New System.Drawing.Point(12, 236)
        Me.lbEpaisseur.Name = "lbEpaisseur"
        Me.lbEpaisseur.Size = New System.Drawing.Size(90, 20)
        Me.lbEpaisseur.TabIndex = 12
        Me.lbEpaisseur.Text = "Épaisseur"
        Me.lbEpaisseur.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'hsAnnotEpais
        '
        Me.hsAnnotEpais.Maximum = 59
        Me.hsAnnotEpais.Location = New System.Drawing.Point(108, 236)
        Me.hsAnnotEpais.Name = "hsAnnotEpais"
        Me.hsAnnotEpais.Size = New System.Drawing.Size(200, 20)
        Me.hsAnnotEpais.TabIndex = 13
        '
        'ThicknessValueLabel
        '
        Me.ThicknessValueLabel.Location = New System.Drawing.Point(312, 236)
        Me.ThicknessValueLabel.Name = "ThicknessValueLabel"
        Me.ThicknessValueLabel.Size = New System.Drawing.Size(36, 20)
        Me.ThicknessValueLabel.TabIndex = 14
        Me.ThicknessValueLabel.Text = "0"
        Me.ThicknessValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AnnotRemoveButton
        '
        Me.AnnotRemoveButton.Location = New System.Drawing.Point(12, 288)
        Me.AnnotRemoveButton.Name = "AnnotRemoveButton"
        Me.AnnotRemoveButton.Size = New System.Drawing.Size(110, 28)
        Me.AnnotRemoveButton.TabIndex = 15
        Me.AnnotRemoveButton.Text = "Supprimer"
        Me.AnnotRemoveButton.UseVisualStyleBackColor = True
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(238, 288)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(110, 28)
        Me.btnQuit.TabIndex = 16
        Me.btnQuit.Text = "Quitter"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'DlgAnnotationParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 328)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.AnnotRemoveButton)
        Me.Controls.Add(Me.ThicknessValueLabel)
        Me.Controls.Add(Me.hsAnnotEpais)
        Me.Controls.Add(Me.lbEpaisseur)
        Me.Controls.Add(Me.AnnotBorderColorButton)
        Me.Controls.Add(Me.lbBordure)
        Me.Controls.Add(Me.OpacityValueLabel)
        Me.Controls.Add(Me.hsAnnotOpac)
        Me.Controls.Add(Me.lbOpacite)
        Me.Controls.Add(Me.btnAnnotBackColor)
        Me.Controls.Add(Me.lbFond)
        Me.Controls.Add(Me.AnnotForeColorButton)
        Me.Controls.Add(Me.AnnotFontButton)
        Me.Controls.Add(Me.FontLabel)
        Me.Controls.Add(Me.tbAnnot)
        Me.Controls.Add(Me.lbTexte)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgAnnotationParam"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Annotation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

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
