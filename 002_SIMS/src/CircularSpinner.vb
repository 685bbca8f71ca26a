' Draws an animated loading indicator made of _arcCount arcs spaced evenly around a circle, each
' fainter than the one before. An internal WinForms timer rotates the group by one spacing step on
' every tick. The timer starts in the constructor, so the control spins as soon as it is created;
' Start and Stop only resume or pause it. Property setters repaint immediately, except
' RotationSpeed, which changes the timer interval.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class CircularSpinner
    Inherits UserControl

    Private angle As Integer = 0
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so the handler can call Invalidate
    ''' directly.
    ''' </summary>
    Private WithEvents spinTimer As New Timer()

    Private _spinnerColor As Color = Color.Blue
    Private _arcThickness As Integer = 10
    Private _arcLength As Integer = 40
    Private _arcCount As Integer = 12
    Private _rotationSpeed As Integer = 50


    Public Property SpinnerColor As Color
        Get
            Return _spinnerColor
        End Get
        Set(value As Color)
            _spinnerColor = value
            Invalidate()
        End Set
    End Property

    Public Property ArcThickness As Integer
        Get
            Return _arcThickness
        End Get
        Set(value As Integer)
            _arcThickness = value
            Invalidate()
        End Set
    End Property

    Public Property ArcLength As Integer
        Get
            Return _arcLength
        End Get
        Set(value As Integer)
            _arcLength = value
            Invalidate()
        End Set
    End Property

    Public Property ArcCount As Integer
        Get
            Return _arcCount
        End Get
        Set(value As Integer)
            _arcCount = value
            Invalidate()
        End Set
    End Property

    Public Property RotationSpeed As Integer
        Get
            Return _rotationSpeed
        End Get
        Set(value As Integer)
            _rotationSpeed = value
            spinTimer.Interval = value
        End Set
    End Property


    Public Sub New()
        Me.DoubleBuffered = True ' Prevent flickering
        Me.Size = New Size(60, 60)

        ' The SupportsTransparentBackColor style must be set before BackColor is set to
        ' Transparent; WinForms rejects a transparent back color otherwise.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent


        ' Set the timer interval (speed of rotation in ms)
        spinTimer.Interval = _rotationSpeed

        ' Start the timer automatically
        spinTimer.Start()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' A pen is centred on the arc's path, so the default thickness of 10 extends 5 pixels
        ' outward, exactly filling the 5-pixel inset.
        Dim rectangle As New Rectangle(5, 5, Width - 10, Height - 10)

        ' Draw multiple arcs with varying opacity
        For i As Integer = 0 To _arcCount - 1
            ' Integer division sets the fading step: with 12 arcs the step is 255\12=21, giving
            ' alphas 255, 234, ..., down to 24 for the last arc.
            Dim alpha As Integer = 255 - ((i * (255 \ _arcCount)))
            Using pen As New Pen(Color.FromArgb(alpha, _spinnerColor), _arcThickness)
                pen.StartCap = LineCap.Round
                pen.EndCap = LineCap.Round
                ' Arcs are spaced 360\_arcCount degrees apart, e.g. 30° for 12 arcs; with 7 arcs
                ' the spacing is 51°, leaving a wider gap where the sequence wraps.
                Dim startAngle As Integer = (angle + (i * (360 \ _arcCount))) Mod 360 ' Staggered starting angles
                g.DrawArc(pen, rectangle, startAngle, _arcLength)
            End Using
        Next
    End Sub

    Private Sub spinTimer_Tick(sender As Object, e As EventArgs) Handles spinTimer.Tick
        ' The group advances one spacing step per tick: at 50 ms and 30°, a full turn takes 12
        ' ticks, or 600 ms.
        angle = (angle + (360 \ _arcCount)) Mod 360 ' Rotate evenly
        Invalidate()
    End Sub

    Public Sub Start()

        spinTimer.Start()
    End Sub

    Public Sub [Stop]()
        spinTimer.Stop()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            spinTimer.Stop()
            spinTimer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
