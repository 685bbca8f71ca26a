Imports System.IO.Ports
Imports System.Threading
''' <summary>
''' The GSM modem on a serial port that the SMS queue sends through (DBmodule.Table_NewRow and
''' RunSend): 9600 baud 8N1, no handshake, RTS and DTR raised, text-mode AT commands. SendSMS is
''' True once the modem has answered +CMGS for the message, False on ERROR, on no answer or when
''' the port cannot be opened, so RunSend tries the message again.
''' </summary>
Public Class SMSCOMMS
    Private ReadOnly portName As String
    Private link As IO.Stream
    Private ReadOnly reply As New Text.StringBuilder

    Public Sub New(ByVal port As String)
        portName = port
    End Sub

    Private Function OpenPort() As Boolean
        If link IsNot Nothing Then Return True
        Try
            SerialPort1 = New SerialPort(portName, 9600, Parity.None, 8, StopBits.One)
            SerialPort1.Handshake = Handshake.None
            SerialPort1.RtsEnable = True
            SerialPort1.DtrEnable = True
            SerialPort1.NewLine = vbCrLf
            SerialPort1.Open()
            link = SerialPort1.BaseStream
        Catch ex As IO.IOException When IO.File.Exists(portName)
            ' A pseudo-terminal (such as the modem stand-in) has no modem-control lines, which Mono's
            ' SerialPort sets when opening; it is then read and written as a plain file.
            link = New IO.FileStream(portName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
        Catch ex As Exception
            Return False
        End Try
        Dim rd As New Thread(AddressOf ReadReplies)
        rd.IsBackground = True
        rd.Start(link)
        Return True
    End Function

    Private Sub ReadReplies(ByVal s As Object)
        Dim buf(255) As Byte
        Try
            Do
                Dim n As Integer = CType(s, IO.Stream).Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                SyncLock reply
                    reply.Append(Text.Encoding.ASCII.GetString(buf, 0, n))
                End SyncLock
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Writes cmd and waits for an answer holding expect (True) or ERROR (False).</summary>
    Private Function Command(ByVal cmd As String, ByVal expect As String, ByVal timeoutMs As Integer) As Boolean
        SyncLock reply
            reply.Clear()
        End SyncLock
        Dim b() As Byte = Text.Encoding.ASCII.GetBytes(cmd)
        link.Write(b, 0, b.Length)
        link.Flush()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < timeoutMs
            Thread.Sleep(100)
            SyncLock reply
                If reply.ToString.Contains(expect) Then Return True
                If reply.ToString.Contains("ERROR") Then Return False
            End SyncLock
        End While
        Return False
    End Function

    Public Function SendSMS(ByVal message As String, ByVal number As String) As Boolean
        SyncLock Me
            If Not OpenPort() Then Return False
            Try
                Return Command("AT" & vbCr, "OK", 3000) AndAlso
                       Command("AT+CMGF=1" & vbCr, "OK", 3000) AndAlso
                       Command("AT+CMGS=""" & number & """" & vbCr, ">", 5000) AndAlso
                       Command(message & Chr(26), "+CMGS", 11000)
            Catch ex As Exception
                link.Dispose()
                link = Nothing
                Return False
            End Try
        End SyncLock
    End Function
End Class
