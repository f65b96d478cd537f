<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CollectionHelper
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
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnFirst = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.lbNumPage = New System.Windows.Forms.Label()
        Me.BtnDown = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.BtnZoomMinus = New System.Windows.Forms.Button()
        Me.BtnZoomPlus = New System.Windows.Forms.Button()
        Me.BtnZoom100 = New System.Windows.Forms.Button()
        Me.BtnZoomBestFit = New System.Windows.Forms.Button()
        Me.BtnRotate = New System.Windows.Forms.Button()
        Me.BtnSetupPrint = New System.Windows.Forms.Button()
        Me.lbWait = New System.Windows.Forms.Label()
        Me.lbSearchText = New System.Windows.Forms.Label()
        Me.tbSearchText = New System.Windows.Forms.TextBox()
        Me.BtnSearchPrevText = New System.Windows.Forms.Button()
        Me.BtnSearchNextText = New System.Windows.Forms.Button()
        Me.chkEntireW = New System.Windows.Forms.CheckBox()
        Me.lbSearchMC = New System.Windows.Forms.Label()
        Me.cbSearchMC = New System.Windows.Forms.ComboBox()
        Me.BtnSearchPrevMc = New System.Windows.Forms.Button()
        Me.BtnSearchNextMc = New System.Windows.Forms.Button()
        Me.dgr1 = New System.Windows.Forms.DataGridView()
        Me.colPage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gpPage = New System.Windows.Forms.GroupBox()
        Me.lbPdfImg = New System.Windows.Forms.Label()
        Me.BtnConv = New System.Windows.Forms.Button()
        Me.BtnRotation = New System.Windows.Forms.Button()
        Me.BtnRemove = New System.Windows.Forms.Button()
        Me.gpDoc = New System.Windows.Forms.GroupBox()
        Me.lbDoc = New System.Windows.Forms.Label()
        Me.BtnVisu = New System.Windows.Forms.Button()
        Me.BtnExport = New System.Windows.Forms.Button()
        Me.BtnDocRemove = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.cms2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cms2Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cms6Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms6Item23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cms4Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4Item6 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPage.SuspendLayout()
        Me.gpDoc.SuspendLayout()
        Me.cms2.SuspendLayout()
        Me.cms6.SuspendLayout()
        Me.cms4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(120, 120)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'BtnFirst
        '
        Me.BtnFirst.Location = New System.Drawing.Point(12, 12)
        Me.BtnFirst.Name = "BtnFirst"
        Me.BtnFirst.Size = New System.Drawing.Size(75, 26)
        Me.BtnFirst.TabIndex = 0
        Me.BtnFirst.Text = "Première"
        Me.BtnFirst.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(90, 12)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(80, 26)
        Me.btnUp.TabIndex = 1
        Me.btnUp.Text = "Précédente"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'lbNumPage
        '
        Me.lbNumPage.Location = New System.Drawing.Point(173, 12)
        Me.lbNumPage.Name = "lbNumPage"
        Me.lbNumPage.Size = New System.Drawing.Size(70, 26)
        Me.lbNumPage.TabIndex = 2
        Me.lbNumPage.Text = "Page"
        Me.lbNumPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnDown
        '
        Me.BtnDown.Location = New System.Drawing.Point(246, 12)
        Me.BtnDown.Name = "BtnDown"
        Me.BtnDown.Size = New System.Drawing.Size(75, 26)
        Me.BtnDown.TabIndex = 3
        Me.BtnDown.Text = "Suivante"
        Me.BtnDown.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.Location = New System.Drawing.Point(324, 12)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(75, 26)
        Me.btnLast.TabIndex = 4
        Me.btnLast.Text = "Dernière"
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'BtnZoomMinus
        '
        Me.BtnZoomMinus.Location = New System.Drawing.Point(410, 12)
        Me.BtnZoomMinus.Name = "BtnZoomMinus"
        Me.BtnZoomMinus.Size = New System.Drawing.Size(60, 26)
        Me.BtnZoomMinus.TabIndex = 5
        Me.BtnZoomMinus.Text = "Zoom -"
        Me.BtnZoomMinus.UseVisualStyleBackColor = True
        '
        'BtnZoomPlus
        '
        Me.BtnZoomPlus.Location = New System.Drawing.Point(473, 12)
        Me.BtnZoomPlus.Name = "BtnZoomPlus"
        Me.BtnZoomPlus.Size = New System.Drawing.Size(60, 26)
        Me.BtnZoomPlus.TabIndex = 6
        Me.BtnZoomPlus.Text = "Zoom +"
        Me.BtnZoomPlus.UseVisualStyleBackColor = True
        '
        'BtnZoom100
        '
        Me.BtnZoom100.Location = New System.Drawing.Point(536, 12)
        Me.BtnZoom100.Name = "BtnZoom100"
        Me.BtnZoom100.Size = New System.Drawing.Size(55, 26)
        Me.BtnZoom100.TabIndex = 7
        Me.BtnZoom100.Text = "100 %"
        Me.BtnZoom100.UseVisualStyleBackColor = True
        '
        'BtnZoomBestFit
        '
        Me.BtnZoomBestFit.Location = New System.Drawing.Point(594, 12)
        Me.BtnZoomBestFit.Name = "BtnZoomBestFit"
        Me.BtnZoomBestFit.Size = New System.Drawing.Size(60, 26)
        Me.BtnZoomBestFit.TabIndex = 8
        Me.BtnZoomBestFit.Text = "Ajuster"
        Me.BtnZoomBestFit.UseVisualStyleBackColor = True
        '
        'BtnRotate
        '
        Me.BtnRotate.Location = New System.Drawing.Point(662, 12)
        Me.BtnRotate.Name = "BtnRotate"
        Me.BtnRotate.Size = New System.Drawing.Size(70, 26)
        Me.BtnRotate.TabIndex = 9
        Me.BtnRotate.Text = "Pivoter"
        Me.BtnRotate.UseVisualStyleBackColor = True
        '
        'BtnSetupPrint
        '
        Me.BtnSetupPrint.Location = New System.Drawing.Point(735, 12)
        Me.BtnSetupPrint.Name = "BtnSetupPrint"
        Me.BtnSetupPrint.Size = New System.Drawing.Size(80, 26)
        Me.BtnSetupPrint.TabIndex = 10
        Me.BtnSetupPrint.Text = "Impression"
        Me.BtnSetupPrint.UseVisualStyleBackColor = True
        '
        'lbWait
        '
        Me.lbWait.Location = New System.Drawing.Point(820, 12)
        Me.lbWait.Name = "lbWait"
        Me.lbWait.Size = New System.Drawing.Size(168, 26)
        Me.lbWait.TabIndex = 11
        Me.lbWait.Text = "Patientez"
        Me.lbWait.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbWait.Visible = False
        '
        'lbSearchText
        '
        Me.lbSearchText.Location = New System.Drawing.Point(12, 46)
        Me.lbSearchText.Name = "lbSearchText"
        Me.lbSearchText.Size = New System.Drawing.Size(40, 24)
        Me.lbSearchText.TabIndex = 12
        Me.lbSearchText.Text = "Texte"
        Me.lbSearchText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbSearchText
        '
        Me.tbSearchText.Location = New System.Drawing.Point(56, 48)
        Me.tbSearchText.Name = "tbSearchText"
        Me.tbSearchText.Size = New System.Drawing.Size(160, 20)
        Me.tbSearchText.TabIndex = 13
        '
        'BtnSearchPrevText
        '
        Me.BtnSearchPrevText.Location = New System.Drawing.Point(220, 45)
        Me.BtnSearchPrevText.Name = "BtnSearchPrevText"
        Me.BtnSearchPrevText.Size = New System.Drawing.Size(80, 26)
        Me.BtnSearchPrevText.TabIndex = 14
        Me.BtnSearchPrevText.Text = "Précédent"
        Me.BtnSearchPrevText.UseVisualStyleBackColor = True
        '
        'BtnSearchNextText
        '
        Me.BtnSearchNextText.Location = New System.Drawing.Point(304, 45)
        Me.BtnSearchNextText.Name = "BtnSearchNextText"
        Me.BtnSearchNextText.Size = New System.Drawing.Size(70, 26)
        Me.BtnSearchNextText.TabIndex = 15
        Me.BtnSearchNextText.Text = "Suivant"
        Me.BtnSearchNextText.UseVisualStyleBackColor = True
        '
        'chkEntireW
        '
        Me.chkEntireW.Location = New System.Drawing.Point(380, 48)
        Me.chkEntireW.Name = "chkEntireW"
        Me.chkEntireW.Size = New System.Drawing.Size(100, 20)
        Me.chkEntireW.TabIndex = 16
        Me.chkEntireW.Text = "Mot entier"
        Me.chkEntireW.UseVisualStyleBackColor = True
        '
        'lbSearchMC
        '
        Me.lbSearchMC.Location = New System.Drawing.Point(490, 46)
        Me.lbSearchMC.Name = "lbSearchMC"
        Me.lbSearchMC.Size = New System.Drawing.Size(70, 24)
        Me.lbSearchMC.TabIndex = 17
        Me.lbSearchMC.Text = "Mots clés"
        Me.lbSearchMC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbSearchMC
        '
        Me.cbSearchMC.FormattingEnabled = True
        Me.cbSearchMC.Location = New System.Drawing.Point(564, 48)
        Me.cbSearchMC.Name = "cbSearchMC"
        Me.cbSearchMC.Size = New System.Drawing.Size(160, 21)
        Me.cbSearchMC.TabIndex = 18
        '
        'BtnSearchPrevMc
        '
        Me.BtnSearchPrevMc.Location = New System.Drawing.Point(728, 45)
        Me.BtnSearchPrevMc.Name = "BtnSearchPrevMc"
        Me.BtnSearchPrevMc.Size = New System.Drawing.Size(80, 26)
        Me.BtnSearchPrevMc.TabIndex = 19
        Me.BtnSearchPrevMc.Text = "Précédent"
        Me.BtnSearchPrevMc.UseVisualStyleBackColor = True
        '
        'BtnSearchNextMc
        '
        Me.BtnSearchNextMc.Location = New System.Drawing.Point(812, 45)
        Me.BtnSearchNextMc.Name = "BtnSearchNextMc"
        Me.BtnSearchNextMc.Size = New System.Drawing.Size(70, 26)
        Me.BtnSearchNextMc.TabIndex = 20
        Me.BtnSearchNextMc.Text = "Suivant"
        Me.BtnSearchNextMc.UseVisualStyleBackColor = True
        '
        'dgr1
        '
        Me.dgr1.AllowUserToAddRows = False
        Me.dgr1.AllowUserToDeleteRows = False
        Me.dgr1.AllowUserToResizeRows = False
        Me.dgr1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgr1.ColumnHeadersVisible = False
        Me.dgr1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPage})
        Me.dgr1.Location = New System.Drawing.Point(12, 80)
        Me.dgr1.Name = "dgr1"
        Me.dgr1.ReadOnly = True
        Me.dgr1.RowHeadersVisible = False
        Me.dgr1.RowTemplate.Height = 126
        Me.dgr1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgr1.Size = New System.Drawing.Size(180, 400)
        Me.dgr1.TabIndex = 21
        '
        'colPage
        '
        Me.colPage.Name = "colPage"
        Me.colPage.ReadOnly = True
        '
        'gpPage
        '
        Me.gpPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gpPage.Controls.Add(Me.BtnRemove)
        Me.gpPage.Controls.Add(Me.BtnRotation)
        Me.gpPage.Controls.Add(Me.BtnConv)
        Me.gpPage.Controls.Add(Me.lbPdfImg)
        Me.gpPage.Location = New System.Drawing.Point(12, 488)
        Me.gpPage.Name = "gpPage"
        Me.gpPage.Size = New System.Drawing.Size(180, 108)
        Me.gpPage.TabIndex = 22
        Me.gpPage.Text = "Pages"
        '
        'lbPdfImg
        '
        Me.lbPdfImg.Location = New System.Drawing.Point(8, 18)
        Me.lbPdfImg.Name = "lbPdfImg"
        Me.lbPdfImg.Size = New System.Drawing.Size(164, 18)
        Me.lbPdfImg.TabIndex = 0
        Me.lbPdfImg.Text = "Pages PDF"
        Me.lbPdfImg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnConv
        '
        Me.BtnConv.Location = New System.Drawing.Point(8, 40)
        Me.BtnConv.Name = "BtnConv"
        Me.BtnConv.Size = New System.Drawing.Size(80, 26)
        Me.BtnConv.TabIndex = 1
        Me.BtnConv.Text = "Convertir"
        Me.BtnConv.UseVisualStyleBackColor = True
        '
        'BtnRotation
        '
        Me.BtnRotation.Location = New System.Drawing.Point(92, 40)
        Me.BtnRotation.Name = "BtnRotation"
        Me.BtnRotation.Size = New System.Drawing.Size(80, 26)
        Me.BtnRotation.TabIndex = 2
        Me.BtnRotation.Text = "Rotation"
        Me.BtnRotation.UseVisualStyleBackColor = True
        '
        'BtnRemove
        '
        Me.BtnRemove.Location = New System.Drawing.Point(8, 72)
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(164, 26)
        Me.BtnRemove.TabIndex = 3
        Me.BtnRemove.Text = "Supprimer"
        Me.BtnRemove.UseVisualStyleBackColor = True
        '
        'gpDoc
        '
        Me.gpDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gpDoc.Controls.Add(Me.BtnDocRemove)
        Me.gpDoc.Controls.Add(Me.BtnExport)
        Me.gpDoc.Controls.Add(Me.BtnVisu)
        Me.gpDoc.Controls.Add(Me.lbDoc)
        Me.gpDoc.Location = New System.Drawing.Point(12, 602)
        Me.gpDoc.Name = "gpDoc"
        Me.gpDoc.Size = New System.Drawing.Size(180, 126)
        Me.gpDoc.TabIndex = 23
        Me.gpDoc.Text = "Document"
        '
        'lbDoc
        '
        Me.lbDoc.Location = New System.Drawing.Point(8, 18)
        Me.lbDoc.Name = "lbDoc"
        Me.lbDoc.Size = New System.Drawing.Size(164, 18)
        Me.lbDoc.TabIndex = 0
        Me.lbDoc.Text = "Document"
        Me.lbDoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnVisu
        '
        Me.BtnVisu.Location = New System.Drawing.Point(8, 40)
        Me.BtnVisu.Name = "BtnVisu"
        Me.BtnVisu.Size = New System.Drawing.Size(164, 24)
        Me.BtnVisu.TabIndex = 1
        Me.BtnVisu.Text = "Visualiser"
        Me.BtnVisu.UseVisualStyleBackColor = True
        '
        'BtnExport
        '
        Me.BtnExport.Location = New System.Drawing.Point(8, 68)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(164, 24)
        Me.BtnExport.TabIndex = 2
        Me.BtnExport.Text = "Exporter"
        Me.BtnExport.UseVisualStyleBackColor = True
        '
        'BtnDocRemove
        '
        Me.BtnDocRemove.Location = New System.Drawing.Point(8, 96)
        Me.BtnDocRemove.Name = "BtnDocRemove"
        Me.BtnDocRemove.Size = New System.Drawing.Size(164, 24)
        Me.BtnDocRemove.TabIndex = 3
        Me.BtnDocRemove.Text = "Supprimer"
        Me.BtnDocRemove.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.Location = New System.Drawing.Point(913, 702)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 26)
        Me.BtnClose.TabIndex = 24
        Me.BtnClose.Text = "Fermer"
        Me.BtnClose.UseVisualStyleBackColor = True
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
        'cms6
        '
        Me.cms6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms6Item1, Me.cms6Item2})
        Me.cms6.Name = "cms6"
        Me.cms6.Size = New System.Drawing.Size(181, 48)
        '
        'cms6Item1
        '
        Me.cms6Item1.Name = "cms6Item1"
        Me.cms6Item1.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item1.Text = "Supprimer"
        '
        'cms6Item2
        '
        Me.cms6Item2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms6Item21, Me.cms6Item22, Me.cms6Item23})
        Me.cms6Item2.Name = "cms6Item2"
        Me.cms6Item2.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item2.Text = "Rotation"
        '
        'cms6Item21
        '
        Me.cms6Item21.Name = "cms6Item21"
        Me.cms6Item21.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item21.Text = "90°"
        '
        'cms6Item22
        '
        Me.cms6Item22.Name = "cms6Item22"
        Me.cms6Item22.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item22.Text = "180°"
        '
        'cms6Item23
        '
        Me.cms6Item23.Name = "cms6Item23"
        Me.cms6Item23.Size = New System.Drawing.Size(180, 22)
        Me.cms6Item23.Text = "270°"
        '
        'cms4
        '
        Me.cms4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms4Item1, Me.cms4Item2, Me.cms4Item3, Me.cms4Item4, Me.cms4Item5, Me.cms4Item6})
        Me.cms4.Name = "cms4"
        Me.cms4.Size = New System.Drawing.Size(211, 136)
        '
        'cms4Item1
        '
        Me.cms4Item1.Name = "cms4Item1"
        Me.cms4Item1.Size = New System.Drawing.Size(210, 22)
        Me.cms4Item1.Text = "Imprimer"
        '
        'cms4Item2
        '
        Me.cms4Item2.Name = "cms4Item2"
        Me.cms4Item2.Size = New System.Drawing.Size(210, 22)
        Me.cms4Item2.Text = "Supprimer"
        '
        'cms4Item3
        '
        Me.cms4Item3.Name = "cms4Item3"
        Me.cms4Item3.Size = New System.Drawing.Size(210, 22)
        Me.cms4Item3.Text = "Visualiser"
        '
        'cms4Item4
        '
        Me.cms4Item4.Name = "cms4Item4"
        Me.cms4Item4.Size = New System.Drawing.Size(210, 22)
        Me.cms4Item4.Text = "cms4Item4"
        '
        'cms4Item5
        '
        Me.cms4Item5.Name = "cms4Item5"
        Me.cms4Item5.Size = New System.Drawing.Size(210, 22)
        Me.cms4Item5.Text = "Configurer l'impression"
        '
        'cms4Item6
        '
        Me.cms4Item6.Name = "cms4Item6"
        Me.cms4Item6.Size = New System.Drawing.Size(210, 22)
        Me.cms4Item6.Text = "Exporter"
        '
        'CollectionHelper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 740)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.gpDoc)
        Me.Controls.Add(Me.gpPage)
        Me.Controls.Add(Me.dgr1)
        Me.Controls.Add(Me.BtnSearchNextMc)
        Me.Controls.Add(Me.BtnSearchPrevMc)
        Me.Controls.Add(Me.cbSearchMC)
        Me.Controls.Add(Me.lbSearchMC)
        Me.Controls.Add(Me.chkEntireW)
        Me.Controls.Add(Me.BtnSearchNextText)
        Me.Controls.Add(Me.BtnSearchPrevText)
        Me.Controls.Add(Me.tbSearchText)
        Me.Controls.Add(Me.lbSearchText)
        Me.Controls.Add(Me.lbWait)
        Me.Controls.Add(Me.BtnSetupPrint)
        Me.Controls.Add(Me.BtnRotate)
        Me.Controls.Add(Me.BtnZoomBestFit)
        Me.Controls.Add(Me.BtnZoom100)
        Me.Controls.Add(Me.BtnZoomPlus)
        Me.Controls.Add(Me.BtnZoomMinus)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.BtnDown)
        Me.Controls.Add(Me.lbNumPage)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.BtnFirst)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CollectionHelper"
        Me.Text = "Document"
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPage.ResumeLayout(False)
        Me.gpPage.PerformLayout()
        Me.gpDoc.ResumeLayout(False)
        Me.gpDoc.PerformLayout()
        Me.cms2.ResumeLayout(False)
        Me.cms6.ResumeLayout(False)
        Me.cms4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents BtnDown As System.Windows.Forms.Button
    Friend WithEvents BtnFirst As System.Windows.Forms.Button
    Friend WithEvents BtnZoomPlus As System.Windows.Forms.Button
    Friend WithEvents BtnZoomMinus As System.Windows.Forms.Button
    Friend WithEvents BtnZoomBestFit As System.Windows.Forms.Button
    Friend WithEvents BtnZoom100 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lbNumPage As System.Windows.Forms.Label
    Friend WithEvents BtnSearchNextMc As System.Windows.Forms.Button
    Friend WithEvents cbSearchMC As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSearchPrevMc As System.Windows.Forms.Button
    Friend WithEvents tbSearchText As System.Windows.Forms.TextBox
    Friend WithEvents BtnSearchPrevText As System.Windows.Forms.Button
    Friend WithEvents BtnSearchNextText As System.Windows.Forms.Button
    Friend WithEvents chkEntireW As System.Windows.Forms.CheckBox
    Friend WithEvents BtnRotate As System.Windows.Forms.Button
    Friend WithEvents lbWait As System.Windows.Forms.Label
    Friend WithEvents BtnSetupPrint As System.Windows.Forms.Button
    Friend WithEvents lbSearchText As System.Windows.Forms.Label
    Friend WithEvents lbSearchMC As System.Windows.Forms.Label
    Friend WithEvents dgr1 As System.Windows.Forms.DataGridView
    Friend WithEvents colPage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents gpPage As System.Windows.Forms.GroupBox
    Friend WithEvents lbPdfImg As System.Windows.Forms.Label
    Friend WithEvents BtnConv As System.Windows.Forms.Button
    Friend WithEvents BtnRemove As System.Windows.Forms.Button
    Friend WithEvents BtnRotation As System.Windows.Forms.Button
    Public WithEvents gpDoc As System.Windows.Forms.GroupBox
    Friend WithEvents BtnDocRemove As System.Windows.Forms.Button
    Friend WithEvents BtnVisu As System.Windows.Forms.Button
    Friend WithEvents BtnExport As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents lbDoc As System.Windows.Forms.Label
    Private WithEvents oViewDoc As Projet2LibScan.ViewDoc
    Friend WithEvents cms2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms6 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cms6Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms6Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms6Item21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms6Item22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms6Item23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cms4Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4Item6 As System.Windows.Forms.ToolStripMenuItem
End Class
