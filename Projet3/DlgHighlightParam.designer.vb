<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHighlightParam
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.lbFond = New System.Windows.Forms.Label()
        Me.btnAnnotBackColor = New System.Windows.Forms.Button()
        Me.btnAnnotRemove = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbFond
        '
        Me.lbFond.Location = New System.Drawing.Point(12, 16)
        Me.lbFond.Name = "lbFond"
        Me.lbFond.Size = New System.Drawing.Size(80, 26)
        Me.lbFond.TabIndex = 0
        Me.lbFond.Text = "Fond"
        Me.lbFond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAnnotBackColor
        '
        Me.btnAnnotBackColor.Location = New System.Drawing.Point(98, 16)
        Me.btnAnnotBackColor.Name = "btnAnnotBackColor"
        Me.btnAnnotBackColor.Size = New System.Drawing.Size(190, 26)
        Me.btnAnnotBackColor.TabIndex = 1
        Me.btnAnnotBackColor.Text = "Couleur du fond"
        Me.btnAnnotBackColor.UseVisualStyleBackColor = True
        '
        'btnAnnotRemove
        '
        Me.btnAnnotRemove.Location = New System.Drawing.Point(12, 68)
        Me.btnAnnotRemove.Name = "btnAnnotRemove"
        Me.btnAnnotRemove.Size = New System.Drawing.Size(130, 28)
        Me.btnAnnotRemove.TabIndex = 2
        Me.btnAnnotRemove.Text = "Supprimer"
        Me.btnAnnotRemove.UseVisualStyleBackColor = True
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(158, 68)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(130, 28)
        Me.btnQuit.TabIndex = 3
        Me.btnQuit.Text = "Quitter"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'DlgHighlightParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 110)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnAnnotRemove)
        Me.Controls.Add(Me.btnAnnotBackColor)
        Me.Controls.Add(Me.lbFond)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgHighlightParam"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Surlignage"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents lbFond As System.Windows.Forms.Label
    Friend WithEvents btnAnnotBackColor As System.Windows.Forms.Button
    Friend WithEvents btnAnnotRemove As System.Windows.Forms.Button
End Class
