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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pb1 = New System.Windows.Forms.PictureBox()
        Me.LbProductName = New System.Windows.Forms.Label()
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.LbCopyright = New System.Windows.Forms.Label()
        Me.LbCompany = New System.Windows.Forms.Label()
        Me.LbInstall = New System.Windows.Forms.Label()
        Me.lbDescription = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb1
        '
        Me.pb1.Location = New System.Drawing.Point(12, 12)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(96, 96)
        Me.pb1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pb1.TabIndex = 0
        Me.pb1.TabStop = False
        '
        'LbProductName
        '
        Me.LbProductName.Location = New System.Drawing.Point(120, 12)
        Me.LbProductName.Name = "LbProductName"
        Me.LbProductName.Size = New System.Drawing.Size(288, 20)
        Me.LbProductName.TabIndex = 1
        Me.LbProductName.Text = "Produit"
        Me.LbProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbVersion
        '
        Me.lbVersion.Location = New System.Drawing.Point(120, 36)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(288, 20)
        Me.lbVersion.TabIndex = 2
        Me.lbVersion.Text = "Version"
        Me.lbVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbCopyright
        '
        Me.LbCopyright.Location = New System.Drawing.Point(120, 60)
        Me.LbCopyright.Name = "LbCopyright"
        Me.LbCopyright.Size = New System.Drawing.Size(288, 20)
        Me.LbCopyright.TabIndex = 3
        Me.LbCopyright.Text = "Copyright"
        Me.LbCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbCompany
        '
        Me.LbCompany.Location = New System.Drawing.Point(120, 84)
        Me.LbCompany.Name = "LbCompany"
        Me.LbCompany.Size = New System.Drawing.Size(288, 20)
        Me.LbCompany.TabIndex = 4
        Me.LbCompany.Text = "Société"
        Me.LbCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbInstall
        '
        Me.LbInstall.Location = New System.Drawing.Point(120, 108)
        Me.LbInstall.Name = "LbInstall"
        Me.LbInstall.Size = New System.Drawing.Size(288, 20)
        Me.LbInstall.TabIndex = 5
        Me.LbInstall.Text = "Installation"
        Me.LbInstall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbDescription
        '
        Me.lbDescription.Location = New System.Drawing.Point(12, 136)
        Me.lbDescription.Name = "lbDescription"
        Me.lbDescription.Size = New System.Drawing.Size(396, 72)
        Me.lbDescription.TabIndex = 6
        Me.lbDescription.Text = "Description"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(333, 220)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 28)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DlgAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 260)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbDescription)
        Me.Controls.Add(Me.LbInstall)
        Me.Controls.Add(Me.LbCompany)
        Me.Controls.Add(Me.LbCopyright)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.LbProductName)
        Me.Controls.Add(Me.pb1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgAbout"
        Me.ShowInTaskbar = False
        Me.Text = "À propos"
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pb1 As PictureBox
    Friend WithEvents Button1 As Button
    Friend WithEvents lbDescription As Label
    Friend WithEvents LbCompany As Label
    Friend WithEvents LbCopyright As Label
    Friend WithEvents lbVersion As Label
    Friend WithEvents LbProductName As Label
    Friend WithEvents LbInstall As Label
End Class
