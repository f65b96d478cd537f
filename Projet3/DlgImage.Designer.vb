<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgImage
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnZoomMoins = New System.Windows.Forms.Button()
        Me.lbZoom = New System.Windows.Forms.Label()
        Me.btnZoomPlus = New System.Windows.Forms.Button()
        Me.btnZoom100 = New System.Windows.Forms.Button()
        Me.btnZoomBestFit = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BrightLessButton = New System.Windows.Forms.Button()
        Me.lbLum = New System.Windows.Forms.Label()
        Me.BrightMoreButton = New System.Windows.Forms.Button()
        Me.ContrastLessButton = New System.Windows.Forms.Button()
        Me.ContrastLabel = New System.Windows.Forms.Label()
        Me.ContrastMoreButton = New System.Windows.Forms.Button()
        Me.BlackWhiteButton = New System.Windows.Forms.Button()
        Me.Rotate90Button = New System.Windows.Forms.Button()
        Me.AlignButton = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SelectButton = New System.Windows.Forms.Button()
        Me.lbSelect = New System.Windows.Forms.Label()
        Me.UnselectButton = New System.Windows.Forms.Button()
        Me.lbUnselect = New System.Windows.Forms.Label()
        Me.CropButton = New System.Windows.Forms.Button()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.AnnotButton = New System.Windows.Forms.Button()
        Me.HighlightButton = New System.Windows.Forms.Button()
        Me.MouseLabel = New System.Windows.Forms.Label()
        Me.lbWait = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnZoomBestFit)
        Me.GroupBox1.Controls.Add(Me.btnZoom100)
        Me.GroupBox1.Controls.Add(Me.btnZoomPlus)
        Me.GroupBox1.Controls.Add(Me.lbZoom)
        Me.GroupBox1.Controls.Add(Me.btnZoomMoins)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(220, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "Zoom"
        '
        'btnZoomMoins
        '
        Me.btnZoomMoins.Location = New System.Drawing.Point(10, 22)
        Me.btnZoomMoins.Name = "btnZoomMoins"
        Me.btnZoomMoins.Size = New System.Drawing.Size(40, 26)
        Me.btnZoomMoins.TabIndex = 0
        Me.btnZoomMoins.Text = "-"
        Me.btnZoomMoins.UseVisualStyleBackColor = True
        '
        'lbZoom
        '
        Me.lbZoom.Location = New System.Drawing.Point(54, 22)
        Me.lbZoom.Name = "lbZoom"
        Me.lbZoom.Size = New System.Drawing.Size(112, 26)
        Me.lbZoom.TabIndex = 1
        Me.lbZoom.Text = "Zoom"
        Me.lbZoom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnZoomPlus
        '
        Me.btnZoomPlus.Location = New System.Drawing.Point(170, 22)
        Me.btnZoomPlus.Name = "btnZoomPlus"
        Me.btnZoomPlus.Size = New System.Drawing.Size(40, 26)
        Me.btnZoomPlus.TabIndex = 2
        Me.btnZoomPlus.Text = "+"
        Me.btnZoomPlus.UseVisualStyleBackColor = True
        '
        'btnZoom100
        '
        Me.btnZoom100.Location = New System.Drawing.Point(10, 54)
        Me.btnZoom100.Name = "btnZoom100"
        Me.btnZoom100.Size = New System.Drawing.Size(98, 26)
        Me.btnZoom100.TabIndex = 3
        Me.btnZoom100.Text = "100 %"
        Me.btnZoom100.UseVisualStyleBackColor = True
        '
        'btnZoomBestFit
        '
        Me.btnZoomBestFit.Location = New System.Drawing.Point(112, 54)
        Me.btnZoomBestFit.Name = "btnZoomBestFit"
        Me.btnZoomBestFit.Size = New System.Drawing.Size(98, 26)
        Me.btnZoomBestFit.TabIndex = 4
        Me.btnZoomBestFit.Text = "Ajuster"
        Me.btnZoomBestFit.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.AlignButton)
        Me.GroupBox2.Controls.Add(Me.Rotate90Button)
        Me.GroupBox2.Controls.Add(Me.BlackWhiteButton)
        Me.GroupBox2.Controls.Add(Me.ContrastMoreButton)
        Me.GroupBox2.Controls.Add(Me.ContrastLabel)
        Me.GroupBox2.Controls.Add(Me.ContrastLessButton)
        Me.GroupBox2.Controls.Add(Me.BrightMoreButton)
        Me.GroupBox2.Controls.Add(Me.lbLum)
        Me.GroupBox2.Controls.Add(Me.BrightLessButton)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(220, 184)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Image"
        '
        'BrightLessButton
        '
        Me.BrightLessButton.Location = New System.Drawing.Point(10, 22)
        Me.BrightLessButton.Name = "BrightLessButton"
        Me.BrightLessButton.Size = New System.Drawing.Size(40, 26)
        Me.BrightLessButton.TabIndex = 0
        Me.BrightLessButton.Text = "-"
        Me.BrightLessButton.UseVisualStyleBackColor = True
        '
        'lbLum
        '
        Me.lbLum.Location = New System.Drawing.Point(54, 22)
        Me.lbLum.Name = "lbLum"
        Me.lbLum.Size = New System.Drawing.Size(112, 26)
        Me.lbLum.TabIndex = 1
        Me.lbLum.Text = "Luminosité"
        Me.lbLum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BrightMoreButton
        '
        Me.BrightMoreButton.Location = New System.Drawing.Point(170, 22)
        Me.BrightMoreButton.Name = "BrightMoreButton"
        Me.BrightMoreButton.Size = New System.Drawing.Size(40, 26)
        Me.BrightMoreButton.TabIndex = 2
        Me.BrightMoreButton.Text = "+"
        Me.BrightMoreButton.UseVisualStyleBackColor = True
        '
        'ContrastLessButton
        '
        Me.ContrastLessButton.Location = New System.Drawing.Point(10, 54)
        Me.ContrastLessButton.Name = "ContrastLessButton"
        Me.ContrastLessButton.Size = New System.Drawing.Size(40, 26)
        Me.ContrastLessButton.TabIndex = 3
        Me.ContrastLessButton.Text = "-"
        Me.ContrastLessButton.UseVisualStyleBackColor = True
        '
        'ContrastLabel
        '
        Me.ContrastLabel.Location = New System.Drawing.Point(54, 54)
        Me.ContrastLabel.Name = "ContrastLabel"
        Me.ContrastLabel.Size = New System.Drawing.Size(112, 26)
        Me.ContrastLabel.TabIndex = 4
        Me.ContrastLabel.Text = "Contraste"
        Me.ContrastLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContrastMoreButton
        '
        Me.ContrastMoreButton.Location = New System.Drawing.Point(170, 54)
        Me.ContrastMoreButton.Name = "ContrastMoreButton"
        Me.ContrastMoreButton.Size = New System.Drawing.Size(40, 26)
        Me.ContrastMoreButton.TabIndex = 5
        Me.ContrastMoreButton.Text = "+"
        Me.ContrastMoreButton.UseVisualStyleBackColor = True
        '
        'BlackWhiteButton
        '
        Me.BlackWhiteButton.Location = New System.Drawing.Point(10, 86)
        Me.BlackWhiteButton.Name = "BlackWhiteButton"
        Me.BlackWhiteButton.Size = New System.Drawing.Size(200, 26)
        Me.BlackWhiteButton.TabIndex = 6
        Me.BlackWhiteButton.Text = "Noir et blanc"
        Me.BlackWhiteButton.UseVisualStyleBackColor = True
        '
        'Rotate90Button
        '
        Me.Rotate90Button.Location = New System.Drawing.Point(10, 118)
        Me.Rotate90Button.Name = "Rotate90Button"
        Me.Rotate90Button.Size = New System.Drawing.Size(200, 26)
        Me.Rotate90Button.TabIndex = 7
        Me.Rotate90Button.Text = "Rotation 90°"
        Me.Rotate90Button.UseVisualStyleBackColor = True
        '
        'AlignButton
        '
        Me.AlignButton.Location = New System.Drawing.Point(10, 150)
        Me.AlignButton.Name = "AlignButton"
        Me.AlignButton.Size = New System.Drawing.Size(200, 26)
        Me.AlignButton.TabIndex = 8
        Me.AlignButton.Text = "Aligner"
        Me.AlignButton.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.HighlightButton)
        Me.GroupBox3.Controls.Add(Me.AnnotButton)
        Me.GroupBox3.Controls.Add(Me.ResetButton)
        Me.GroupBox3.Controls.Add(Me.CropButton)
        Me.GroupBox3.Controls.Add(Me.lbUnselect)
        Me.GroupBox3.Controls.Add(Me.UnselectButton)
        Me.GroupBox3.Controls.Add(Me.lbSelect)
        Me.GroupBox3.Controls.Add(Me.SelectButton)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 300)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(220, 218)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.Text = "Sélection"
        '
        'SelectButton
        '
        Me.SelectButton.Location = New System.Drawing.Point(10, 22)
        Me.SelectButton.Name = "SelectButton"
        Me.SelectButton.Size = New System.Drawing.Size(110, 26)
        Me.SelectButton.TabIndex = 0
        Me.SelectButton.Text = "Sélectionner"
        Me.SelectButton.UseVisualStyleBackColor = True
        '
        'lbSelect
        '
        Me.lbSelect.Location = New System.Drawing.Point(124, 22)
        Me.lbSelect.Name = "lbSelect"
        Me.lbSelect.Size = New System.Drawing.Size(86, 26)
        Me.lbSelect.TabIndex = 1
        Me.lbSelect.Text = "Sélection"
        Me.lbSelect.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UnselectButton
        '
        Me.UnselectButton.Location = New System.Drawing.Point(10, 54)
        Me.UnselectButton.Name = "UnselectButton"
        Me.UnselectButton.Size = New System.Drawing.Size(110, 26)
        Me.UnselectButton.TabIndex = 2
        Me.UnselectButton.Text = "Désélectionner"
        Me.UnselectButton.UseVisualStyleBackColor = True
        '
        'lbUnselect
        '
        Me.lbUnselect.Location = New System.Drawing.Point(124, 54)
        Me.lbUnselect.Name = "lbUnselect"
        Me.lbUnselect.Size = New System.Drawing.Size(86, 26)
        Me.lbUnselect.TabIndex = 3
        Me.lbUnselect.Text = "Désélection"
        Me.lbUnselect.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CropButton
        '
        Me.CropButton.Location = New System.Drawing.Point(10, 86)
        Me.CropButton.Name = "CropButton"
        Me.CropButton.Size = New System.Drawing.Size(200, 26)
        Me.CropButton.TabIndex = 4
        Me.CropButton.Text = "Rogner"
        Me.CropButton.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(10, 118)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(200, 26)
        Me.ResetButton.TabIndex = 5
        Me.ResetButton.Text = "Réinitialiser"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'AnnotButton
        '
        Me.AnnotButton.Location = New System.Drawing.Point(10, 150)
        Me.AnnotButton.Name = "AnnotButton"
        Me.AnnotButton.Size = New System.Drawing.Size(200, 26)
        Me.AnnotButton.TabIndex = 6
        Me.AnnotButton.Text = "Annotation"
        Me.AnnotButton.UseVisualStyleBackColor = True
        '
        'HighlightButton
        '
        Me.HighlightButton.Location = New System.Drawing.Point(10, 182)
        Me.HighlightButton.Name = "HighlightButton"
        Me.HighlightButton.Size = New System.Drawing.Size(200, 26)
        Me.HighlightButton.TabIndex = 7
        Me.HighlightButton.Text = "Surligner"
        Me.HighlightButton.UseVisualStyleBackColor = True
        '
        'MouseLabel
        '
        Me.MouseLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MouseLabel.Location = New System.Drawing.Point(12, 526)
        Me.MouseLabel.Name = "MouseLabel"
        Me.MouseLabel.Size = New System.Drawing.Size(220, 20)
        Me.MouseLabel.TabIndex = 3
        Me.MouseLabel.Text = "Souris"
        Me.MouseLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbWait
        '
        Me.lbWait.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbWait.Location = New System.Drawing.Point(12, 550)
        Me.lbWait.Name = "lbWait"
        Me.lbWait.Size = New System.Drawing.Size(220, 20)
        Me.lbWait.TabIndex = 4
        Me.lbWait.Text = "Patientez"
        Me.lbWait.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(12, 600)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(105, 28)
        Me.OkButton.TabIndex = 5
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(127, 600)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(105, 28)
        Me.CancelButton.TabIndex = 6
        Me.CancelButton.Text = "Annuler"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'DlgImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 640)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.lbWait)
        Me.Controls.Add(Me.MouseLabel)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgImage"
        Me.Text = "Image"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnZoomBestFit As System.Windows.Forms.Button
    Friend WithEvents btnZoomPlus As System.Windows.Forms.Button
    Friend WithEvents btnZoom100 As System.Windows.Forms.Button
    Friend WithEvents btnZoomMoins As System.Windows.Forms.Button
    Friend WithEvents lbWait As System.Windows.Forms.Label
    Friend WithEvents BlackWhiteButton As System.Windows.Forms.Button
    Friend WithEvents BrightMoreButton As System.Windows.Forms.Button
    Friend WithEvents BrightLessButton As System.Windows.Forms.Button
    Friend WithEvents ContrastMoreButton As System.Windows.Forms.Button
    Friend WithEvents ContrastLessButton As System.Windows.Forms.Button
    Friend WithEvents SelectButton As System.Windows.Forms.Button
    Friend WithEvents UnselectButton As System.Windows.Forms.Button
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents CropButton As System.Windows.Forms.Button
    Friend WithEvents lbLum As System.Windows.Forms.Label
    Friend WithEvents ContrastLabel As System.Windows.Forms.Label
    Friend WithEvents MouseLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbZoom As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents Rotate90Button As System.Windows.Forms.Button
    Friend WithEvents AlignButton As System.Windows.Forms.Button
    Friend WithEvents AnnotButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents HighlightButton As System.Windows.Forms.Button
    Friend WithEvents lbUnselect As System.Windows.Forms.Label
    Friend WithEvents lbSelect As System.Windows.Forms.Label
End Class
