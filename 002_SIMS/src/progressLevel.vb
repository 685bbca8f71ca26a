''' <summary>
''' Draws a yellow bar over button1's bounds to show a percentage level. Setting Level stores the
''' value in k, writes it as the button caption, and refreshes, so the next paint pass redraws the
''' bar from k.
''' </summary>
Public Class progressLevel

    Private k As Integer = 0

    Public Sub ProgressLevelPaint(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics

        Dim fillRect As New Rectangle
        ' The bar width is k percent of the button width, so a 200-pixel button at k = 40 gives an
        ' 80-pixel bar.
        fillRect = New Rectangle(button1.Location, button1.Size)

        ' Calculate area for drawing the level
        fillRect.Width = CInt((fillRect.Width * k / 100.0))

        Dim red As Integer = CInt((k * 255) / 100.0)

        If red < 0 Then red = 0
        If red > 255 Then red = 255
        Dim green As Integer = 255 - red

        Dim mainColor2 As Color = Color.Yellow

        Using fillBrush As New SolidBrush(mainColor2)

            ' Fill the level
            g.FillRectangle(fillBrush, fillRect)
        End Using


    End Sub


    Public Property Level() As Integer
        ' Level returns the current value (in percents)
        Get
            Return k
        End Get

        Set(ByVal Value As Integer)

            ' No range check is made here, so values above 100 widen the bar past the button.
            k = Value
            button1.Text = CStr(k) & "%"
            Refresh()

        End Set

    End Property


End Class
