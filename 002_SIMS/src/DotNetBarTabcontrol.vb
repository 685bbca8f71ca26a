''' <summary>
''' A TabControl whose tab buttons are drawn flat in the given colours, as Classes_Settings sets
''' them (tabs down the left side, text placed by TextAlignment).
''' </summary>
Public Class DotNetBarTabcontrol
    Inherits TabControl

    Public Property FlatButton As Boolean
    Public Property ItemBackColor As Color = Color.White
    Public Property ItemButtonColor As Color = Color.White
    Public Property ItemForecolor As Color = Color.DimGray
    Public Property ItemSelectedButtonColor As Color = Color.SkyBlue
    Public Property ItemSelectedForeColor As Color = Color.DimGray
    Public Property SeperationColor As Color = Color.Gray
    Public Property TextAlignment As StringAlignment = StringAlignment.Center

    Public Sub New()
        ' OwnerDrawFixed makes the control call OnDrawItem for each tab, which is how the colours
        ' below get used.
        DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        Dim r As Rectangle = GetTabRect(e.Index)
        ' The selected tab takes the selected button and text colours; every other tab takes the
        ' plain ones.
        Dim selected As Boolean = (e.Index = SelectedIndex)
        Using back As New SolidBrush(If(selected, ItemSelectedButtonColor, ItemButtonColor))
            e.Graphics.FillRectangle(back, r)
        End Using
        Using sep As New Pen(SeperationColor)
            ' A one-pixel line in SeperationColor along the bottom edge of each tab separates
            ' stacked tabs.
            e.Graphics.DrawLine(sep, r.Left, r.Bottom - 1, r.Right, r.Bottom - 1)
        End Using
        ' TextAlignment sets only the placement along the text line; vertical placement is always
        ' centred.
        Using sf As New StringFormat With {.Alignment = TextAlignment, .LineAlignment = StringAlignment.Center}
            Using fore As New SolidBrush(If(selected, ItemSelectedForeColor, ItemForecolor))
                e.Graphics.DrawString(TabPages(e.Index).Text, Font, fore, r, sf)
            End Using
        End Using
    End Sub
End Class
