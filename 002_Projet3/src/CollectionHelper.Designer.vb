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
