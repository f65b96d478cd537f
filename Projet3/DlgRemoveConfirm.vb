Friend Class DlgRemoveConfirm

    Friend Shared Function GetSizeAxis(ByVal size As Size, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return size.Width
    End Function

    Friend Shared Function GetScrollBarSize(ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' 85 gives the width of a vertical scroll bar, 86 the height of a horizontal one.
        Select Case key2 Xor key1
            Case 85
                Return SystemInformation.VerticalScrollBarWidth
            Case 86
                Return SystemInformation.HorizontalScrollBarHeight
        End Select
        Return 0
    End Function

End Class
