''' <summary>
''' Shared helpers that each forward to one member: reading a named resource string for a culture,
''' getting a menu item's drop-down collection, and setting a button's background image.
''' </summary>
Friend Class dlgParamMail

    Friend Shared Function GetResourceString(ByVal resources As System.ComponentModel.ComponentResourceManager, ByVal name As String, ByVal culture As System.Globalization.CultureInfo, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' GetString returns Nothing when neither the culture nor its fallbacks has the name.
        Return resources.GetString(name, culture)
    End Function

    Friend Shared Function GetDropDownItems(ByVal item As ToolStripMenuItem, ByVal key1 As Integer, ByVal key2 As Integer) As ToolStripItemCollection
        Return item.DropDownItems
    End Function

    Friend Shared Sub SetBackgroundImage(ByVal button As Button, ByVal image As Image, ByVal key1 As Integer, ByVal key2 As Integer)
        button.BackgroundImage = image
    End Sub

End Class
