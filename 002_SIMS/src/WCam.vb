''' <summary>
''' Shows a live webcam preview and returns one still image. On load it lists
''' WebcamDevice.Devices(), selects the stored WebcamID when it is in range and starts that camera.
''' Changing the device stops the old camera, stores the new index in WebcamID and restarts the
''' timer. Each tick shows a fresh frame and disposes the previous one. Button1 copies the shown
''' frame into Im and sets ok, and closing the form stops the timer and the camera.
''' </summary>
Public Class WCam
    Public ok As Boolean = False
    Public Im As Image
    Private cam As WebcamDevice

    Public Sub WCamLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        comboBox1.DataSource = WebcamDevice.Devices()
        If WebcamID < comboBox1.Items.Count Then comboBox1.SelectedIndex = WebcamID
        StartCam()
    End Sub

    Private Sub StartCam()
        If cam IsNot Nothing Then cam.Stop()
        WebcamID = Math.Max(0, comboBox1.SelectedIndex)
        cam = New WebcamDevice(WebcamID)
        timer1.Start()
    End Sub

    Public Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        StartCam()
    End Sub

    Public Sub Timer1Tick(sender As Object, e As EventArgs)
        Dim old As Image = pictureBox1.Image
        pictureBox1.Image = cam.GrabFrame()
        If old IsNot Nothing Then old.Dispose()
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        If pictureBox1.Image Is Nothing Then Exit Sub
        Im = New Bitmap(pictureBox1.Image)
        ok = True
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub WCamFormClosed(sender As Object, e As FormClosedEventArgs)
        timer1.Stop()
        If cam IsNot Nothing Then cam.Stop()
    End Sub
End Class
