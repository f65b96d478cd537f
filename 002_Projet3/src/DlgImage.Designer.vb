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
