<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgErr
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
        Me.lbMes1 = New System.Windows.Forms.Label()
        Me.lbMes2 = New System.Windows.Forms.Label()
        Me.btnDetail = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbMes1
        '
        Me.lbMes1.Location = New System.Drawing.Point(12, 12)
        Me.lbMes1.Name = "lbMes1"
        Me.lbMes1.Size = New System.Drawing.Size(536, 86)
        Me.lbMes1.TabIndex = 0
        Me.lbMes1.Text = "Message"
        '
        'lbMes2
        '
        Me.lbMes2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbMes2.Location = New System.Drawing.Point(12, 150)
        Me.lbMes2.Name = "lbMes2"
        Me.lbMes2.Size = New System.Drawing.Size(536, 220)
        Me.lbMes2.TabIndex = 1
        Me.lbMes2.Text = "Détail"
        Me.lbMes2.Visible = False
        '
        'btnDetail
        '
        Me.btnDetail.Location = New System.Drawing.Point(12, 110)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(100, 28)
        Me.btnDetail.TabIndex = 2
        Me.btnDetail.Text = "Détails"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(448, 110)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 28)
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'DlgErr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 150)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.btnDetail)
        Me.Controls.Add(Me.lbMes2)
        Me.Controls.Add(Me.lbMes1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgErr"
        Me.ShowInTaskbar = False
        Me.Text = "Erreur"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btnDetail As System.Windows.Forms.Button
    Friend WithEvents lbMes1 As System.Windows.Forms.Label
    Friend WithEvents lbMes2 As System.Windows.Forms.Label
End Class
