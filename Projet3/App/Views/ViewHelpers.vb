Namespace Global.App.Views
    Friend Class ViewHelpers

        ''' <summary>The program's settings, indexed by setting name.</summary>
        Friend Shared ReadOnly Property AppSettings As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property

        ''' <summary>
        ''' CInt rounds halves to even (2.5 gives 2) and throws InvalidCastException when the value
        ''' cannot convert; key1 and key2 are not read.
        ''' </summary>
        Friend Shared Function ConvertToInt(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return CInt(value)
        End Function

        ''' <summary>
        ''' A length past the text's end returns the whole text; a negative length throws
        ''' ArgumentException.
        ''' </summary>
        Friend Shared Function LeftPart(ByVal text As String, ByVal length As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return Microsoft.VisualBasic.Left(text, length)
        End Function

    End Class
End Namespace
