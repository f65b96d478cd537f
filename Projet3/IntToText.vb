''' <summary>
''' Attaches a handler to a form's Shown event.
''' </summary>
Friend Class IntToText

    Friend Shared Sub AddShownHandler(ByVal target As Form, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        AddHandler target.Shown, handler
    End Sub

End Class
