Imports System.Globalization

''' <summary>
''' Pour l'utilisation de SpinUpDown avec zone de texte qui contient des valeurs double
''' </summary>
Public Class SpinUpDownTextBox
    Inherits TextBox

    Public Sub New()
        MyBase.New()
    End Sub

    Public ReadOnly Property Displayed() As Double
        Get
            ' Dots become the decimal separator of the culture CDbl parses with, so "1.5" parses
            ' where the comma is the separator. Empty text makes CDbl throw.
            Return CDbl(Text.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
        End Get
    End Property

    Private _IsEmpty As Boolean

    Public Property IsEmpty() As Boolean
        Get
            Return _IsEmpty
        End Get
        Set(ByVal value As Boolean)
            _IsEmpty = value
            ' Emptying also locks editing; clearing it restores "0" and makes the box editable
            ' again.
            MyBase.ReadOnly = value
            If value Then
                MyBase.Text = String.Empty
            Else
                MyBase.Text = "0"
            End If

        End Set
    End Property
End Class
