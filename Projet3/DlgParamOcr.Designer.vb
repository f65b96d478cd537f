<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgParamOcr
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

    Private Sub InitializeComponent()
        Me.lbLang = New System.Windows.Forms.Label
        Me.lbLangValue = New System.Windows.Forms.Label
        Me.btnLang = New System.Windows.Forms.Button
        Me.lbOCR = New System.Windows.Forms.Label
        Me.btnDefaultParam = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.lbOcrOnOff = New System.Windows.Forms.Label
        Me.rbOn = New System.Windows.Forms.RadioButton
        Me.rbOff = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbLang
        '
        Me.lbLang.Location = New System.Drawing.Point(12, 43)
        Me.lbLang.Name = "lbLang"
        Me.lbLang.Size = New System.Drawing.Size(90, 15)
        Me.lbLang.TabIndex = 1
        Me.lbLang.Text = "Language:"
        '
        'lbLangValue
        '
        Me.lbLangValue.Location = New System.Drawing.Point(108, 43)
        Me.lbLangValue.Name = "lbLangValue"
        Me.lbLangValue.Size = New System.Drawing.Size(218, 80)
        Me.lbLangValue.TabIndex = 1
        Me.lbLangValue.Text = "French"
        Me.lbLangValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLang
        '
        Me.btnLang.Location = New System.Drawing.Point(335, 43)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.Size = New System.Drawing.Size(25, 23)
        Me.btnLang.TabIndex = 3
        Me.btnLang.Text = "..."
        Me.btnLang.UseVisualStyleBackColor = True
        '
        'lbOCR
        '
        Me.lbOCR.Location = New System.Drawing.Point(12, 9)
        Me.lbOCR.Name = "lbOCR"
        Me.lbOCR.Size = New System.Drawing.Size(348, 23)
        Me.lbOCR.TabIndex = 1
        Me.lbOCR.Text = "OCR Options"
        Me.lbOCR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDefaultParam
        '
        Me.btnDefaultParam.AutoSize = True
        Me.btnDefaultParam.Location = New System.Drawing.Point(191, 168)
        Me.btnDefaultParam.Name = "btnDefaultParam"
        Me.btnDefaultParam.Size = New System.Drawing.Size(169, 23)
        Me.btnDefaultParam.TabIndex = 2
        Me.btnDefaultParam.Text = "Set Default Parameters"
        Me.btnDefaultParam.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(180, 216)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'lbOcrOnOff
        '
        Me.lbOcrOnOff.Location = New System.Drawing.Point(12, 125)
        Me.lbOcrOnOff.Name = "lbOcrOnOff"
        Me.lbOcrOnOff.Size = New System.Drawing.Size(214, 18)
        Me.lbOcrOnOff.TabIndex = 7
        Me.lbOcrOnOff.Text = "Search for words on image pages:"
        '
        'rbOn
        '
        Me.rbOn.AutoSize = True
        Me.rbOn.Location = New System.Drawing.Point(251, 123)
        Me.rbOn.Name = "rbOn"
        Me.rbOn.Size = New System.Drawing.Size(41, 17)
        Me.rbOn.TabIndex = 8
        Me.rbOn.TabStop = True
        Me.rbOn.Text = "On"
        Me.rbOn.UseVisualStyleBackColor = True
        '
        'rbOff
        '
        Me.rbOff.AutoSize = True
        Me.rbOff.Location = New System.Drawing.Point(298, 123)
        Me.rbOff.Name = "rbOff"
        Me.rbOff.Size = New System.Drawing.Size(41, 17)
        Me.rbOff.TabIndex = 8
        Me.rbOff.TabStop = True
        Me.rbOff.Text = "Off"
        Me.rbOff.UseVisualStyleBackColor = True
        '
        'DlgParamOcr
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(372, 257)
        Me.Controls.Add(Me.rbOff)
        Me.Controls.Add(Me.rbOn)
        Me.Controls.Add(Me.lbOcrOnOff)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btnDefaultParam)
        Me.Controls.Add(Me.lbOCR)
        Me.Controls.Add(Me.btnLang)
        Me.Controls.Add(Me.lbLangValue)
        Me.Controls.Add(Me.lbLang)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgParamOcr"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ocr Parameters"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbLang As System.Windows.Forms.Label
    Friend WithEvents lbLangValue As System.Windows.Forms.Label
    Friend WithEvents btnLang As System.Windows.Forms.Button
    Friend WithEvents lbOCR As System.Windows.Forms.Label
    Friend WithEvents btnDefaultParam As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lbOcrOnOff As System.Windows.Forms.Label
    Friend WithEvents rbOn As System.Windows.Forms.RadioButton
    Friend WithEvents rbOff As System.Windows.Forms.RadioButton

End Class
