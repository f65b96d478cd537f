Namespace Projet2LibScan
Partial Class ViewDoc

    ''' <summary>
    ''' initialise le gdcontrole
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ViewDoc
        '
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
