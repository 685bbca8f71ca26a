Public Class ImageCrop2
    Dim SelRec As New Rectangle
    Dim OldRec As New Rectangle
    Dim op As Point
    Dim secConers(7) As System.Drawing.Rectangle
    Dim selWidth As Integer = 6
    Dim z As Decimal = 1
    Dim MsDown As Boolean = False
    Public Oim, CroppedImage As Image
    Public done As Boolean = False
    Private ms As Integer = -1
    Dim bm As New Bitmap(100, 100)
    Dim CurrentImage As Image
    Dim th As Threading.Thread
    Public Sub New()
        InitializeComponent()
        AddHandler crobPictureBox.MouseMove, AddressOf CrobPictureBoxMouseMove
        AddHandler Me.Load, AddressOf ImageCropLoad
    End Sub
    Public Function Original() As Image
        Return bm
    End Function
    Public Function OK() As Boolean
        Return done
    End Function


    Public Sub CrobPictureBoxPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles crobPictureBox.Paint
        Try
            GetCorners()
            Dim gp = e.Graphics
            gp.FillRectangle(New SolidBrush(Color.FromArgb(50, 0, 0, 0)), SelRec)
            gp.DrawRectangle(New Pen(Brushes.Yellow, 1), SelRec)
            ' secConers has eight elements, indices 0 to 7, one handle each.
            For i As Integer = 0 To 7
                gp.FillRectangle(Brushes.White, secConers(i))
                gp.DrawRectangle(New Pen(Brushes.Yellow, 1), secConers(i))

            Next
            Dim bm As Bitmap = crobPictureBox.Image
            PreviewBox.Image = bm.Clone(SelRec, bm.PixelFormat)

        Catch ex As Exception
        End Try
    End Sub
    Public Sub Crop()
        th = New Threading.Thread(AddressOf Docrop)
        ' Background STA thread, so it never keeps the process alive after the dialog closes.
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.IsBackground = True
        th.Start()
    End Sub
    Public Sub Docrop()
        Try
            bm = New Bitmap(Oim)
            ' z scales the selection from picture box coordinates to Oim pixels, for example z = 2
            ' turns (10, 20, 50, 40) into (20, 40, 100, 80).
            Dim rec As New Rectangle(z * SelRec.X, z * SelRec.Y, z * SelRec.Width, z * SelRec.Height)
            bm = bm.Clone(rec, bm.PixelFormat)
            PreviewBox.Image = bm
        Catch ex As Exception
        End Try
    End Sub


    Public Sub CrobPictureBoxMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles crobPictureBox.MouseDown
        Try

            If (e.Button = MouseButtons.Left) Then
                MsDown = True
                ' Snapshot of the selection and press point when a left-button drag begins.
                OldRec = SelRec
                op = e.Location
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CrobPictureBoxMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles crobPictureBox.MouseUp
        Try
            MsDown = False
            ' Every mouse release recomputes the crop from Oim.
            Crop()
        Catch ex As Exception
        End Try
    End Sub


    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs) Handles button1.Click
        Me.Close()
    End Sub

    Public Sub Timer1Tick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs) Handles button2.Click
        ' bm holds the latest crop; if no crop has finished, it is still the blank 100 by 100
        ' bitmap.
        CroppedImage = bm
        done = True
        Me.Close()
    End Sub

    Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs) Handles button3.Click, button4.Click, button5.Click, button6.Click
        ' The Tag values 1 to 4 set on the four buttons choose the flip or rotation, applied to
        ' Oim in place.
        Select Case CInt(sender.tag)
            Case 1
                Me.Oim.RotateFlip(RotateFlipType.RotateNoneFlipY)
            Case 2
                Me.Oim.RotateFlip(RotateFlipType.RotateNoneFlipX)
            Case 3
                Me.Oim.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Case 4
                Me.Oim.RotateFlip(RotateFlipType.Rotate270FlipNone)
        End Select

        ImageCropLoad(Nothing, Nothing)
    End Sub
End Class
