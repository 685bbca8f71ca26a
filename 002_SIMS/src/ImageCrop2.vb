''' <summary>
''' Lets the user choose a crop area on a scaled-down view of OriginalImage, flip or rotate that
''' image, and confirm the result. ImageCropLoad fits the image into panel1 and sets the scale
''' factor z. The mouse handlers then drag or resize SelRec using eight handles, and each paint
''' previews the selection from the scaled picture. Every mouse release starts a thread that cuts
''' the same area from OriginalImage at full size into bm. Button2 waits for that thread, publishes
''' bm as CroppedImage and sets done, which OK reports.
''' </summary>
Public Class ImageCrop2
    Dim SelRec As New Rectangle
    Dim OldRec As New Rectangle
    Dim op As Point
    Dim secConers(7) As System.Drawing.Rectangle
    Dim selWidth As Integer = 6
    ''' <summary>
    ''' Number of OriginalImage pixels per picture box pixel; stays 1 until ImageCropLoad runs.
    ''' </summary>
    Dim z As Decimal = 1
    Dim MsDown As Boolean = False
    Public OriginalImage, CroppedImage As Image
    Public done As Boolean = False
    ''' <summary>
    ''' Handle index 0-7 picked while the button was up, or -1, which during a drag means moving the
    ''' whole selection.
    ''' </summary>
    Private ms As Integer = -1
    ''' <summary>
    ''' Latest full-size crop, swapped and disposed by Docrop; the blank 100x100 bitmap lasts only
    ''' until the first crop finishes.
    ''' </summary>
    Dim bm As New Bitmap(100, 100)
    Dim CurrentImage As Image
    Dim th As Threading.Thread
    Public Sub New()
        InitializeComponent()
        AddHandler crobPictureBox.MouseMove, AddressOf CrobPictureBoxMouseMove
        AddHandler Me.Load, AddressOf ImageCropLoad
    End Sub
    ''' <summary>Shows OriginalImage in the box at box size (aspect kept), selects the largest centred square.</summary>
    Public Sub ImageCropLoad(ByVal sender As Object, ByVal e As EventArgs)
        If OriginalImage Is Nothing Then Exit Sub
        ' On opening, a working copy: libgdiplus crashes rotating an image read from a file once it has been drawn.
        If sender IsNot Nothing Then OriginalImage = New Bitmap(OriginalImage)
        ' The larger ratio makes both sides fit: a 2000x1000 image in a 500x400 panel gives z =
        ' max(4, 2.5) = 4 and a 500x250 box.
        z = Math.Max(OriginalImage.Width / panel1.Width, OriginalImage.Height / panel1.Height)
        Dim w As Integer = Int(OriginalImage.Width / z), h As Integer = Int(OriginalImage.Height / z)
        ' Centres the box in the panel; for the example, at (0, 75).
        crobPictureBox.SetBounds((panel1.Width - w) \ 2, (panel1.Height - h) \ 2, w, h)
        crobPictureBox.Image = New Bitmap(OriginalImage, w, h)
        Dim s As Integer = Math.Min(w, h)
        ' A square on the shorter side, centred: 250x250 at (125, 0) for the example.
        SelRec = New Rectangle((w - s) \ 2, (h - s) \ 2, s, s)
        crobPictureBox.Invalidate()
        Crop()
    End Sub
    ''' <summary>Handles 0-3 are the corners (clockwise from top left), 4-7 the edge midpoints (top, right, bottom, left).</summary>
    Public Sub GetCorners()
        ' Each handle is a selWidth square centred on its point, so with 6 it reaches 3 pixels
        ' each way.
        Dim r As Rectangle = SelRec, hw As Integer = selWidth \ 2
        Dim xs() As Integer = {r.Left, r.Right, r.Right, r.Left, r.Left + r.Width \ 2, r.Right, r.Left + r.Width \ 2, r.Left}
        Dim ys() As Integer = {r.Top, r.Top, r.Bottom, r.Bottom, r.Top, r.Top + r.Height \ 2, r.Bottom, r.Top + r.Height \ 2}
        For i As Integer = 0 To 7
            secConers(i) = New Rectangle(xs(i) - hw, ys(i) - hw, selWidth, selWidth)
        Next
    End Sub
    Public Sub CrobPictureBoxMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If crobPictureBox.Image Is Nothing Then Exit Sub
        ' With the button up, this only hit-tests the handles and sets the cursor; ms keeps the
        ' result for the drag that follows.
        If Not MsDown Then
            ms = -1
            For i As Integer = 0 To 7
                If secConers(i).Contains(e.Location) Then ms = i : Exit For
            Next
            Select Case ms
                Case 0, 2 : crobPictureBox.Cursor = Cursors.SizeNWSE
                Case 1, 3 : crobPictureBox.Cursor = Cursors.SizeNESW
                Case 4, 6 : crobPictureBox.Cursor = Cursors.SizeNS
                Case 5, 7 : crobPictureBox.Cursor = Cursors.SizeWE
                Case Else : crobPictureBox.Cursor = IIf(SelRec.Contains(e.Location), Cursors.SizeAll, Cursors.Default)
            End Select
            Exit Sub
        End If
        ' Offsets run from op and OldRec, both taken at mouse down, so each move recomputes from
        ' the start rather than adding up small steps.
        Dim dx As Integer = e.X - op.X, dy As Integer = e.Y - op.Y, sz As Size = crobPictureBox.Image.Size
        Dim l As Integer = OldRec.Left, t As Integer = OldRec.Top, r As Integer = OldRec.Right, b As Integer = OldRec.Bottom
        If ms = -1 Then
            ' A move keeps the size and stays on the image.
            If Not OldRec.Contains(op) Then Exit Sub
            SelRec = New Rectangle(Math.Max(0, Math.Min(l + dx, sz.Width - OldRec.Width)), Math.Max(0, Math.Min(t + dy, sz.Height - OldRec.Height)), OldRec.Width, OldRec.Height)
        Else
            ' Each handle moves only the edges it touches, clamped to the picture: handle 0 moves
            ' left and top, handle 7 only left.
            If ms = 0 Or ms = 3 Or ms = 7 Then l = Math.Max(0, l + dx)
            If ms = 1 Or ms = 2 Or ms = 5 Then r = Math.Min(sz.Width, r + dx)
            If ms = 0 Or ms = 1 Or ms = 4 Then t = Math.Max(0, t + dy)
            If ms = 2 Or ms = 3 Or ms = 6 Then b = Math.Min(sz.Height, b + dy)
            ' A drag that would leave a side under 10 pixels is ignored, so SelRec keeps its last
            ' accepted size and edges cannot cross.
            If r - l < 10 Or b - t < 10 Then Exit Sub
            SelRec = Rectangle.FromLTRB(l, t, r, b)
        End If
        crobPictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Returns the latest crop in bm, not OriginalImage.
    ''' </summary>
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
            Using selBrush As New SolidBrush(Color.FromArgb(50, 0, 0, 0)), selPen As New Pen(Brushes.Yellow, 1)
                gp.FillRectangle(selBrush, SelRec)
                gp.DrawRectangle(selPen, SelRec)
                For i As Integer = 0 To 7
                    gp.FillRectangle(Brushes.White, secConers(i))
                    gp.DrawRectangle(selPen, secConers(i))

                Next
            End Using
            ' An immediate preview cut from the scaled picture, which Docrop's full-size result
            ' later replaces; any exception here only skips the preview.
            Dim bm As Bitmap = crobPictureBox.Image
            SetPreview(bm.Clone(SelRec, bm.PixelFormat))

        Catch ex As Exception
        End Try
    End Sub
    Public Sub Crop()
        ' Waiting for the previous crop thread means crops finish in order and bm is swapped by
        ' one thread at a time.
        If th IsNot Nothing Then th.Join()
        th = New Threading.Thread(AddressOf Docrop)
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.IsBackground = True
        th.Start()
    End Sub
    Public Sub Docrop()
        Try
            Dim full As New Bitmap(OriginalImage)
            Dim cropped As Bitmap = Nothing
            ' z scales the selection from picture box coordinates to OriginalImage pixels, for example z = 2
            ' turns (10, 20, 50, 40) into (20, 40, 100, 80).
            Dim rec As New Rectangle(z * SelRec.X, z * SelRec.Y, z * SelRec.Width, z * SelRec.Height)
            ' full is disposed whether or not Clone succeeds.
            Try
                cropped = full.Clone(rec, full.PixelFormat)
            Finally
                full.Dispose()
            End Try
            ' The preview gets its own copy so that disposing a replaced preview never disposes
            ' bm.
            Dim shown As Image = CType(cropped.Clone(), Image)
            Dim old As Bitmap = bm
            bm = cropped
            If old IsNot Nothing Then old.Dispose()
            ' PreviewBox belongs to the UI thread, so SetPreview is queued there rather than
            ' called from this thread.
            Me.BeginInvoke(New Action(Of Image)(AddressOf SetPreview), shown)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetPreview(ByVal img As Image)
        Dim old As Image = PreviewBox.Image
        PreviewBox.Image = img
        ' Disposes the replaced preview unless it is still held as the original, the crop or the
        ' scaled picture.
        If old IsNot Nothing AndAlso old IsNot OriginalImage AndAlso old IsNot bm AndAlso old IsNot crobPictureBox.Image Then old.Dispose()
    End Sub


    Public Sub CrobPictureBoxMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles crobPictureBox.MouseDown
        Try

            If (e.Button = MouseButtons.Left) Then
                MsDown = True
                ' The selection and point at mouse down are the base that MouseMove measures from.
                OldRec = SelRec
                op = e.Location
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CrobPictureBoxMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles crobPictureBox.MouseUp
        Try
            MsDown = False
            ' Every mouse release recomputes the crop from OriginalImage.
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
        ' Waits for a running crop so CroppedImage matches the last selection.
        If th IsNot Nothing Then th.Join()
        CroppedImage = bm
        done = True
        Me.Close()
    End Sub

    Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs) Handles button3.Click, button4.Click, button5.Click, button6.Click
        ' The Tag values 1 to 4 set on the four buttons choose the flip or rotation, applied to
        ' OriginalImage in place.
        Me.OriginalImage = Me.OriginalImage.Clone  ' libgdiplus leaves a drawn bitmap unflipped by RotateFlip; a clone flips
        Select Case CInt(sender.tag)
            Case 1
                Me.OriginalImage.RotateFlip(RotateFlipType.RotateNoneFlipY)
            Case 2
                Me.OriginalImage.RotateFlip(RotateFlipType.RotateNoneFlipX)
            Case 3
                Me.OriginalImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Case 4
                Me.OriginalImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
        End Select

        ' A Nothing sender skips the working copy and resets the view and selection to the centred
        ' square for the turned image.
        ImageCropLoad(Nothing, Nothing)
    End Sub
End Class
