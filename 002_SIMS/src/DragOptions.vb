''' <summary>
''' Shown by ID_Designer.ShowOptions for the selected item (its name in label4): delete it, put it
''' in front of or behind the card image (negative pos), or go back to the item palette.
''' </summary>
Public Partial Class DragOptions
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Function Selected() As Iitem
        For Each it As Iitem In _df.AR
            If it.selected Then Return it
        Next
        Return Nothing
    End Function

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Dim it As Iitem = Selected()
        If it Is Nothing Then Exit Sub
        _df.AR.Remove(it)
        _df.ShowTree()
        _df.HideOptions()
        _df.Redraw()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Dim it As Iitem = Selected()
        If it Is Nothing Then Exit Sub
        _df.AR.Remove(it)
        _df.AR.Add(it)
        it.pos = 0
        _df.ShowTree()
        _df.Redraw()
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        Dim it As Iitem = Selected()
        If it Is Nothing Then Exit Sub
        _df.AR.Remove(it)
        _df.AR.Insert(0, it)
        it.pos = -1
        _df.ShowTree()
        _df.Redraw()
    End Sub

    Public Sub Button4Click(sender As Object, e As EventArgs)
        _df.HideOptions()
    End Sub
End Class
