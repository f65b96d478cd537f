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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbLang = New System.Windows.Forms.Label()
        Me.dgr1 = New Projet3.DragDataGridView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.gpPage = New System.Windows.Forms.GroupBox()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.lbScan = New System.Windows.Forms.Label()
        Me.btnImg = New System.Windows.Forms.Button()
        Me.lbImg = New System.Windows.Forms.Label()
        Me.btnPdf = New System.Windows.Forms.Button()
        Me.lbPdf = New System.Windows.Forms.Label()
        Me.btnMove = New System.Windows.Forms.Button()
        Me.lbMove = New System.Windows.Forms.Label()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.btnImgView = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnGroup = New System.Windows.Forms.Button()
        Me.gpDoc = New System.Windows.Forms.GroupBox()
        Me.lvDoc = New System.Windows.Forms.ListView()
        Me.btnVisu = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnDocRemove = New System.Windows.Forms.Button()
        Me.cms2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cms2Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Cms4Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cms4Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cms4Item4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Cms6Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cms6Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cms6Item31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cms6Item32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cms6Item33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPage.SuspendLayout()
        Me.gpDoc.SuspendLayout()
        Me.cms2.SuspendLayout()
        Me.cms4.SuspendLayout()
        Me.cms6.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbLang
        '
        Me.lbLang.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbLang.Location = New System.Drawing.Point(770, 12)
        Me.lbLang.Name = "lbLang"
        Me.lbLang.Size = New System.Drawing.Size(218, 20)
        Me.lbLang.TabIndex = 0
        Me.lbLang.Text = "Langue"
        Me.lbLang.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgr1
        '
        Me.dgr1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgr1.Location = New System.Drawing.Point(12, 12)
        Me.dgr1.Name = "dgr1"
        Me.dgr1.Size = New System.Drawing.Size(360, 616)
        Me.dgr1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(380, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(380, 616)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'gpPage
        '
        Me.gpPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpPage.Controls.Add(Me.btnGroup)
        Me.gpPage.Controls.Add(Me.btnRemove)
        Me.gpPage.Controls.Add(Me.btnImgView)
        Me.gpPage.Controls.Add(Me.btnRotate)
        Me.gpPage.Controls.Add(Me.lbMove)
        Me.gpPage.Controls.Add(Me.btnMove)
        Me.gpPage.Controls.Add(Me.lbPdf)
        Me.gpPage.Controls.Add(Me.btnPdf)
        Me.gpPage.Controls.Add(Me.lbImg)
        Me.gpPage.Controls.Add(Me.btnImg)
        Me.gpPage.Controls.Add(Me.lbScan)
        Me.gpPage.Controls.Add(Me.btnScan)
        Me.gpPage.Location = New System.Drawing.Point(770, 40)
        Me.gpPage.Name = "gpPage"
        Me.gpPage.Size = New System.Drawing.Size(218, 330)
        Me.gpPage.TabIndex = 3
        Me.gpPage.Text = "Pages"
        '
        'btnScan
        '
        Me.btnScan.Location = New System.Drawing.Point(10, 22)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(90, 26)
        Me.btnScan.TabIndex = 0
        Me.btnScan.Text = "Scan"
        Me.btnScan.UseVisualStyleBackColor = True
        '
        'lbScan
        '
        Me.lbScan.Location = New System.Drawing.Point(106, 22)
        Me.lbScan.Name = "lbScan"
        Me.lbScan.Size = New System.Drawing.Size(102, 26)
        Me.lbScan.TabIndex = 1
        Me.lbScan.Text = "Numérisation"
        Me.lbScan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnImg
        '
        Me.btnImg.Location = New System.Drawing.Point(10, 54)
        Me.btnImg.Name = "btnImg"
        Me.btnImg.Size = New System.Drawing.Size(90, 26)
        Me.btnImg.TabIndex = 2
        Me.btnImg.Text = "Image"
        Me.btnImg.UseVisualStyleBackColor = True
        '
        'lbImg
        '
        Me.lbImg.Location = New System.Drawing.Point(106, 54)
        Me.lbImg.Name = "lbImg"
        Me.lbImg.Size = New System.Drawing.Size(102, 26)
        Me.lbImg.TabIndex = 3
        Me.lbImg.Text = "Images"
        Me.lbImg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPdf
        '
        Me.btnPdf.Location = New System.Drawing.Point(10, 86)
        Me.btnPdf.Name = "btnPdf"
        Me.btnPdf.Size = New System.Drawing.Size(90, 26)
        Me.btnPdf.TabIndex = 4
        Me.btnPdf.Text = "PDF"
        Me.btnPdf.UseVisualStyleBackColor = True
        '
        'lbPdf
        '
        Me.lbPdf.Location = New System.Drawing.Point(106, 86)
        Me.lbPdf.Name = "lbPdf"
        Me.lbPdf.Size = New System.Drawing.Size(102, 26)
        Me.lbPdf.TabIndex = 5
        Me.lbPdf.Text = "Fichier PDF"
        Me.lbPdf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnMove
        '
        Me.btnMove.Location = New System.Drawing.Point(10, 118)
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Size = New System.Drawing.Size(90, 26)
        Me.btnMove.TabIndex = 6
        Me.btnMove.Text = "Déplacer"
        Me.btnMove.UseVisualStyleBackColor = True
        '
        'lbMove
        '
        Me.lbMove.Location = New System.Drawing.Point(106, 118)
        Me.lbMove.Name = "lbMove"
        Me.lbMove.Size = New System.Drawing.Size(102, 26)
        Me.lbMove.TabIndex = 7
        Me.lbMove.Text = "Déplacement"
        Me.lbMove.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRotate
        '
        Me.btnRotate.Location = New System.Drawing.Point(10, 158)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(198, 26)
        Me.btnRotate.TabIndex = 8
        Me.btnRotate.Text = "Rotation"
        Me.btnRotate.UseVisualStyleBackColor = True
        '
        'btnImgView
        '
        Me.btnImgView.Location = New System.Drawing.Point(10, 190)
        Me.btnImgView.Name = "btnImgView"
        Me.btnImgView.Size = New System.Drawing.Size(198, 26)
        Me.btnImgView.TabIndex = 9
        Me.btnImgView.Text = "Voir l'image"
        Me.btnImgView.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(10, 222)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(198, 26)
        Me.btnRemove.TabIndex = 10
        Me.btnRemove.Text = "Supprimer"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnGroup
        '
        Me.btnGroup.Location = New System.Drawing.Point(10, 262)
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.Size = New System.Drawing.Size(198, 52)
        Me.btnGroup.TabIndex = 11
        Me.btnGroup.Text = "Regrouper"
        Me.btnGroup.UseVisualStyleBackColor = True
        '
        'gpDoc
        '
        Me.gpDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpDoc.Controls.Add(Me.btnDocRemove)
        Me.gpDoc.Controls.Add(Me.btnExport)
        Me.gpDoc.Controls.Add(Me.btnVisu)
        Me.gpDoc.Controls.Add(Me.lvDoc)
        Me.gpDoc.Location = New System.Drawing.Point(770, 380)
        Me.gpDoc.Name = "gpDoc"
        Me.gpDoc.Size = New System.Drawing.Size(218, 248)
        Me.gpDoc.TabIndex = 4
        Me.gpDoc.Text = "Documents"
        '
        'lvDoc
        '
        Me.lvDoc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvDoc.Location = New System.Drawing.Point(10, 22)
        Me.lvDoc.Name = "lvDoc"
        Me.lvDoc.Size = New System.Drawing.Size(198, 118)
        Me.lvDoc.TabIndex = 0
        '
        'btnVisu
        '
        Me.btnVisu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVisu.Location = New System.Drawing.Point(10, 148)
        Me.btnVisu.Name = "btnVisu"
        Me.btnVisu.Size = New System.Drawing.Size(198, 26)
        Me.btnVisu.TabIndex = 1
        Me.btnVisu.Text = "Visualiser"
        Me.btnVisu.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Location = New System.Drawing.Point(10, 180)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(198, 26)
        Me.btnExport.TabIndex = 2
        Me.btnExport.Text = "Exporter"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnDocRemove
        '
        Me.btnDocRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDocRemove.Location = New System.Drawing.Point(10, 212)
        Me.btnDocRemove.Name = "btnDocRemove"
        Me.btnDocRemove.Size = New System.Drawing.Size(198, 26)
        Me.btnDocRemove.TabIndex = 3
        Me.btnDocRemove.Text = "Supprimer"
        Me.btnDocRemove.UseVisualStyleBackColor = True
        '
        'cms2
        '
        Me.cms2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms2Item1, Me.cms2Item2, Me.cms2Item3})
        Me.cms2.Name = "cms2"
        Me.cms2.Size = New System.Drawing.Size(181, 70)
        '
        'cms2Item1
        '
        Me.cms2Item1.Name = "cms2Item1"
        Me.cms2Item1.Size = New System.Drawing.Size(180, 22)
        Me.cms2Item1.Text = "90°"
        '
        'cms2Item2
        '
        Me.cms2Item2.Name = "cms2Item2"
        Me.cms2Item2.Size = New System.Drawing.Size(180, 22)
        Me.cms2Item2.Text = "180°"
        '
        'cms2Item3
        '
        Me.cms2Item3.Name = "cms2Item3"
        Me.cms2Item3.Size = New System.Drawing.Size(180, 22)
        Me.cms2Item3.Text = "270°"
        '
        'cms4
        '
        Me.cms4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cms4Item1, Me.cms4Item2, Me.Cms4Item3, Me.Cms4Item4, Me.cms4Item5, Me.cms4Item6})
        Me.cms4.Name = "cms4"
        Me.cms4.Size = New System.Drawing.Size(181, 136)
        '
        'Cms4Item1
        '
        Me.Cms4Item1.Name = "Cms4Item1"
        Me.Cms4Item1.Size = New System.Drawing.Size(180, 22)
        Me.Cms4Item1.Text = "Cms4Item1"
        '
        'cms4Item2
        '
        Me.cms4Item2.Name = "cms4Item2"
        Me.cms4Item2.Size = New System.Drawing.Size(180, 22)
        Me.cms4Item2.Text = "Supprimer"
        '
        'Cms4Item3
        '
        Me.Cms4Item3.Name = "Cms4Item3"
        Me.Cms4Item3.Size = New System.Drawing.Size(180, 22)
        Me.Cms4Item3.Text = "Visualiser"
        '
        'Cms4Item4
        '
        Me.Cms4Item4.Name = "Cms4Item4"
        Me.Cms4Item4.Size = New System.Drawing.Size(180, 22)
        Me.Cms4Item4.Text = "Cms4Item4"
        '
        'cms4Item5
        '
        Me.cms4Item5.Name = "cms4Item5"
        Me.cms4Item5.Size = New System.Drawing.Size(180, 22)
        Me.cms4Item5.Text = "cms4Item5"
        '
        'cms4Item6
        '
        Me.cms4Item6.Name = "cms4Item6"
        Me.cms4Item6.Size = New System.Drawing.Size(180, 22)
        Me.cms4Item6.Text = "Exporter"
        '
        'cms6
        '
        Me.cms6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cms6Item1, Me.Cms6Item2, Me.cms6Item3, Me.cms6Item4, Me.cms6Item5, Me.cms6Item6})
        Me.cms6.Name = "cms6"
        Me.cms6.Size = New System.Drawing.Size(181, 136)
        '
        'Cms6Item1
        '
        Me.Cms6Item1.Name = "Cms6Item1"
        Me.Cms6Item1.Size = New System.Drawing.Size(180, 22)
        Me.Cms6Item1.Text = "Cms6Item1"
        '
        'Cms6Item2
        '
        Me.Cms6Item2.Name = "Cms6Item2"
        Me.Cms6Item2.Size = New System.Drawing.Size(180, 22)
        Me.Cms6Item2.Text = "Supprimer"
        '
        'cms6Item3
        '
        Me.cms6Item3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cms6Item31, Me.Cms6Item32, Me.Cms6Item33})
        Me.cms6Item3.Name = "cms6Item3"
        Me.cms6Item3.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item3.Text = "Rotation"
        '
        'Cms6Item31
        '
        Me.Cms6Item31.Name = "Cms6Item31"
        Me.Cms6Item31.Size = New System.Drawing.Size(180, 22)
        Me.Cms6Item31.Text = "90°"
        '
        'Cms6Item32
        '
        Me.Cms6Item32.Name = "Cms6Item32"
        Me.Cms6Item32.Size = New System.Drawing.Size(180, 22)
        Me.Cms6Item32.Text = "180°"
        '
        'Cms6Item33
        '
        Me.Cms6Item33.Name = "Cms6Item33"
        Me.Cms6Item33.Size = New System.Drawing.Size(180, 22)
        Me.Cms6Item33.Text = "270°"
        '
        'cms6Item4
        '
        Me.cms6Item4.Name = "cms6Item4"
        Me.cms6Item4.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item4.Text = "Voir l'image"
        '
        'cms6Item5
        '
        Me.cms6Item5.Name = "cms6Item5"
        Me.cms6Item5.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item5.Text = "cms6Item5"
        '
        'cms6Item6
        '
        Me.cms6Item6.Name = "cms6Item6"
        Me.cms6Item6.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item6.Text = "cms6Item6"
        '
        'bw
        '
        '
        'frmPageView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.gpDoc)
        Me.Controls.Add(Me.gpPage)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.dgr1)
        Me.Controls.Add(Me.lbLang)
        Me.Name = "frmPageView"
        Me.Text = "Pages numérisées"
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPage.ResumeLayout(False)
        Me.gpPage.PerformLayout()
        Me.gpDoc.ResumeLayout(False)
        Me.gpDoc.PerformLayout()
        Me.cms2.ResumeLayout(False)
        Me.cms4.ResumeLayout(False)
        Me.cms6.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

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
