''' <summary>
''' The item palette of ID_Designer: each button starts a drag whose text is the item type that
''' ID_Designer.Panel7DragDrop creates.
''' </summary>
Public Partial Class DragShapes
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub ItemMouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then DoDragDrop(CType(sender, Button).Tag.ToString(), DragDropEffects.Copy)
    End Sub
End Class
