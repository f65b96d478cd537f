<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgWaitPdfOcr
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
        Me.lbOut = New System.Windows.Forms.Label()
        Me.pbar1 = New System.Windows.Forms.ProgressBar()
        Me.btnStopOcr = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbOut
        '
        Me.lbOut.Location = New System.Drawing.Point(12, 12)
        Me.lbOut.Name = "lbOut"
        Me.lbOut.Size = New System.Drawing.Size(376, 36)
        Me.lbOut.TabIndex = 0
        Me.lbOut.Text = "Message"
        '
        'pbar1
        '
        Me.pbar1.Location = New System.Drawing.Point(12, 52)
        Me.pbar1.Name = "pbar1"
        Me.pbar1.Size = New System.Drawing.Size(376, 20)
        Me.pbar1.TabIndex = 1
        '
        'btnStopOcr
        '
        Me.btnStopOcr.Location = New System.Drawing.Point(12, 88)
        Me.btnStopOcr.Name = "btnStopOcr"
        Me.btnStopOcr.Size = New System.Drawing.Size(140, 28)
        Me.btnStopOcr.TabIndex = 2
        Me.btnStopOcr.Text = "Arrêter l'OCR"
        Me.btnStopOcr.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(288, 88)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(100, 28)
        Me.QuitButton.TabIndex = 3
        Me.QuitButton.Text = "Quitter"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'DlgWaitPdfOcr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 128)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.btnStopOcr)
        Me.Controls.Add(Me.pbar1)
        Me.Controls.Add(Me.lbOut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgWaitPdfOcr"
        Me.ShowInTaskbar = False
        Me.Text = "OCR du PDF"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnStopOcr As System.Windows.Forms.Button
    Friend WithEvents lbOut As System.Windows.Forms.Label
    Friend WithEvents pbar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents QuitButton As System.Windows.Forms.Button
End Class
