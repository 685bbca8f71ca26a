''' <summary>
''' A flat progress bar: a border, the back colour, and a filled part Value/Maximum wide in ProgessColor.
''' </summary>
Public Class FlatProgressBar
    Inherits Control

    Private _value As Integer = 0
    Private _maximum As Integer = 100
    Public BorderColor As Color = Color.LightSteelBlue
    Public BorderWidth As Integer = 1
    Public ProgessColor As Color = Color.Green

    Public Sub New()
        ' Double buffering with painting only in WM_PAINT avoids flicker, and ResizeRedraw
        ' repaints the bar whenever its size changes.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Maximum As Integer
        Get
            Return _maximum
        End Get
        Set(value As Integer)
            _maximum = value
            Invalidate()
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            ' The value is clamped to 0..Maximum: with a Maximum of 100, setting 150 stores 100
            ' and setting -5 stores 0.
            _value = Math.Max(0, Math.Min(value, _maximum))
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(Color.White)
        Dim inner As New Rectangle(BorderWidth, BorderWidth, Width - 2 * BorderWidth, Height - 2 * BorderWidth)
        If _maximum > 0 AndAlso inner.Width > 0 Then
            Using b As New SolidBrush(ProgessColor)
                ' The fill width is the inner width times Value/Maximum. A width of 202 with a
                ' border of 1 gives an inner width of 200, so a Value of 30 out of 100 fills 60
                ' pixels.
                g.FillRectangle(b, inner.X, inner.Y, CInt(inner.Width * _value / _maximum), inner.Height)
            End Using
        End If
        If BorderWidth > 0 Then
            Using p As New Pen(BorderColor, BorderWidth)
                ' An inset pen keeps the border inside the control's bounds, and drawing it after
                ' the fill puts it on top of the fill's edges.
                p.Alignment = Drawing2D.PenAlignment.Inset
                g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End If
    End Sub
End Class
