' Stand-in for the webcam capture device (on Windows a capture driver such as avicap32 or
' DirectShow, which nothing in the repository references). It offers one device whose frames are
' drawn pictures, so WCam can show a live preview and take a frame on any machine.
Public Class WebcamDevice
    Private _n As Integer = 0

    ''' <summary>The capture devices found, by index (WebcamID).</summary>
    Public Shared Function Devices() As List(Of String)
        Return New List(Of String) From {"Stand-in camera"}
    End Function

    Public Sub New(ByVal index As Integer)
    End Sub

    ''' <summary>The current frame (640 x 480).</summary>
    Public Function GrabFrame() As Bitmap
        _n += 1
        Dim bm As New Bitmap(640, 480)
        Using g As Graphics = Graphics.FromImage(bm)
            g.Clear(Color.FromArgb(90, 120, 160))
            g.FillEllipse(Brushes.Bisque, 230, 90 + (_n Mod 10), 180, 230)
            g.FillRectangle(Brushes.SteelBlue, 170, 330, 300, 150)
            g.DrawString(Now.ToString("HH:mm:ss"), New Font("Arial", 14), Brushes.White, 10, 10)
        End Using
        Return bm
    End Function

    Public Sub [Stop]()
    End Sub
End Class
