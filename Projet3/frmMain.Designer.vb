Imports System.Windows.Forms.DialogResult
Imports pelvaVexLibUtil.DataUtil
Imports pelvaVexLibScan

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.LbTitre = New System.Windows.Forms.Label()
        Me.LbLang = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbScanRecto = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnScanRecto = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.LbPageRecto = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbScanVerso = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnScanVerso = New System.Windows.Forms.Button()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.lbPageVerso = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lbViewScan = New System.Windows.Forms.Label()
        Me.btnViewScan = New System.Windows.Forms.Button()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LbLang)
        Me.Panel4.Controls.Add(Me.LbTitre)
        Me.Panel4.Controls.Add(Me.PictureBox6)
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(640, 60)
        Me.Panel4.TabIndex = 0
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(12, 6)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox6.TabIndex = 0
        Me.PictureBox6.TabStop = False
        '
        'LbTitre
        '
        Me.LbTitre.Location = New System.Drawing.Point(70, 6)
        Me.LbTitre.Name = "LbTitre"
        Me.LbTitre.Size = New System.Drawing.Size(420, 48)
        Me.LbTitre.TabIndex = 1
        Me.LbTitre.Text = "Titre"
        Me.LbTitre.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLang
        '
        Me.LbLang.Location = New System.Drawing.Point(500, 20)
        Me.LbLang.Name = "LbLang"
        Me.LbLang.Size = New System.Drawing.Size(128, 20)
        Me.LbLang.TabIndex = 2
        Me.LbLang.Text = "Langue"
        Me.LbLang.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.LbPageRecto)
        Me.Panel2.Controls.Add(Me.PictureBox3)
        Me.Panel2.Controls.Add(Me.BtnScanRecto)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.lbScanRecto)
        Me.Panel2.Location = New System.Drawing.Point(12, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(300, 250)
        Me.Panel2.TabIndex = 1
        '
        'lbScanRecto
        '
        Me.lbScanRecto.Location = New System.Drawing.Point(8, 8)
        Me.lbScanRecto.Name = "lbScanRecto"
        Me.lbScanRecto.Size = New System.Drawing.Size(282, 20)
        Me.lbScanRecto.TabIndex = 0
        Me.lbScanRecto.Text = "Recto"
        Me.lbScanRecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(282, 140)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'BtnScanRecto
        '
        Me.BtnScanRecto.Location = New System.Drawing.Point(8, 180)
        Me.BtnScanRecto.Name = "BtnScanRecto"
        Me.BtnScanRecto.Size = New System.Drawing.Size(120, 28)
        Me.BtnScanRecto.TabIndex = 2
        Me.BtnScanRecto.Text = "Scan recto"
        Me.BtnScanRecto.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(8, 216)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'LbPageRecto
        '
        Me.LbPageRecto.Location = New System.Drawing.Point(38, 216)
        Me.LbPageRecto.Name = "LbPageRecto"
        Me.LbPageRecto.Size = New System.Drawing.Size(252, 24)
        Me.LbPageRecto.TabIndex = 4
        Me.LbPageRecto.Text = "Pages recto"
        Me.LbPageRecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lbPageVerso)
        Me.Panel1.Controls.Add(Me.PictureBox5)
        Me.Panel1.Controls.Add(Me.btnScanVerso)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.lbScanVerso)
        Me.Panel1.Location = New System.Drawing.Point(328, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(300, 250)
        Me.Panel1.TabIndex = 2
        '
        'lbScanVerso
        '
        Me.lbScanVerso.Location = New System.Drawing.Point(8, 8)
        Me.lbScanVerso.Name = "lbScanVerso"
        Me.lbScanVerso.Size = New System.Drawing.Size(282, 20)
        Me.lbScanVerso.TabIndex = 0
        Me.lbScanVerso.Text = "Verso"
        Me.lbScanVerso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(8, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(282, 140)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'btnScanVerso
        '
        Me.btnScanVerso.Location = New System.Drawing.Point(8, 180)
        Me.btnScanVerso.Name = "btnScanVerso"
        Me.btnScanVerso.Size = New System.Drawing.Size(120, 28)
        Me.btnScanVerso.TabIndex = 2
        Me.btnScanVerso.Text = "Scan verso"
        Me.btnScanVerso.UseVisualStyleBackColor = True
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(8, 216)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 3
        Me.PictureBox5.TabStop = False
        '
        'lbPageVerso
        '
        Me.lbPageVerso.Location = New System.Drawing.Point(38, 216)
        Me.lbPageVerso.Name = "lbPageVerso"
        Me.lbPageVerso.Size = New System.Drawing.Size(252, 24)
        Me.lbPageVerso.TabIndex = 4
        Me.lbPageVerso.Text = "Pages verso"
        Me.lbPageVerso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnViewScan)
        Me.Panel3.Controls.Add(Me.lbViewScan)
        Me.Panel3.Controls.Add(Me.PictureBox4)
        Me.Panel3.Location = New System.Drawing.Point(12, 334)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(616, 94)
        Me.Panel3.TabIndex = 3
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(76, 76)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        '
        'lbViewScan
        '
        Me.lbViewScan.Location = New System.Drawing.Point(92, 8)
        Me.lbViewScan.Name = "lbViewScan"
        Me.lbViewScan.Size = New System.Drawing.Size(514, 28)
        Me.lbViewScan.TabIndex = 1
        Me.lbViewScan.Text = "Pages numérisées"
        Me.lbViewScan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnViewScan
        '
        Me.btnViewScan.Location = New System.Drawing.Point(92, 48)
        Me.btnViewScan.Name = "btnViewScan"
        Me.btnViewScan.Size = New System.Drawing.Size(140, 28)
        Me.btnViewScan.TabIndex = 2
        Me.btnViewScan.Text = "Visualiser"
        Me.btnViewScan.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 440)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Name = "frmMain"
        Me.Text = "Numérisation"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbScanVerso As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnViewScan As System.Windows.Forms.Button
    Friend WithEvents btnScanVerso As System.Windows.Forms.Button
    Friend WithEvents lbViewScan As System.Windows.Forms.Label
    Friend WithEvents lbScanRecto As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents LbLang As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lbPageVerso As System.Windows.Forms.Label
    Friend WithEvents LbPageRecto As System.Windows.Forms.Label
    Friend WithEvents LbTitre As System.Windows.Forms.Label
    Friend WithEvents BtnScanRecto As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
End Class
