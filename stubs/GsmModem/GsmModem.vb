' Stand-in for the serial GSM modem that SIMS sends its SMS through (SMSCOMMS): socat makes a
' pseudo-terminal pair, SIMS opens one end as its SMS port and this program answers on the other
' end as a modem in text mode does (AT -> OK, AT+CMGS="n" -> "> ", text + Ctrl-Z -> +CMGS: k OK),
' writing each message it is given as one line "number<TAB>text" to the log file. Messages to the
' optional fail number are answered "+CMS ERROR: 38", as a modem with no network would.
' Usage: mono GsmModem.exe <port, e.g. /tmp/sims_modem> <log file> [fail number]
Imports System.IO
Imports System.Text
Imports System.Threading

Public Class GsmModem
    Private ReadOnly port, logFile, failNumber As String
    Private socat As Process
    Private server As Thread

    Public Sub New(ByVal port As String, ByVal logFile As String, Optional ByVal failNumber As String = "")
        Me.port = port
        Me.logFile = logFile
        Me.failNumber = failNumber
    End Sub

    Public Sub Start()
        File.Delete(port) : File.Delete(port & ".modem")
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,ignoreeof,link=" & port & " pty,raw,echo=0,ignoreeof,link=" & port & ".modem") With {.UseShellExecute = False})
        For i = 1 To 50
            If File.Exists(port) AndAlso File.Exists(port & ".modem") Then Exit For
            Thread.Sleep(100)
        Next
        server = New Thread(AddressOf Serve) With {.IsBackground = True}
        server.Start()
    End Sub

    Public Sub [Stop]()
        If socat IsNot Nothing AndAlso Not socat.HasExited Then socat.Kill()
        ' The links would otherwise point at pseudo-terminal numbers the system hands out again.
        File.Delete(port) : File.Delete(port & ".modem")
    End Sub

    Private Sub Serve()
        Using fs As New FileStream(port & ".modem", FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Dim line As New StringBuilder
            Dim number As String = Nothing
            Dim sent As Integer = 0
            Dim reply = Sub(t As String)
                            Dim b() As Byte = Encoding.ASCII.GetBytes(t)
                            fs.Write(b, 0, b.Length)
                            fs.Flush()
                        End Sub
            Do
                Dim c As Integer
                Try
                    c = fs.ReadByte()
                Catch ex As IOException ' socat has gone: the modem is unplugged
                    c = -1
                End Try
                If c < 0 Then Exit Do
                If number IsNot Nothing Then
                    If c = 26 Then
                        If number = failNumber Then
                            reply(vbCrLf & "+CMS ERROR: 38" & vbCrLf)
                        Else
                            sent += 1
                            File.AppendAllText(logFile, number & vbTab & line.ToString & vbLf)
                            reply(vbCrLf & "+CMGS: " & sent & vbCrLf & vbCrLf & "OK" & vbCrLf)
                        End If
                        number = Nothing : line.Clear()
                    ElseIf c = 27 Then
                        number = Nothing : line.Clear()
                    Else
                        line.Append(ChrW(c))
                    End If
                ElseIf c = 13 Or c = 10 Then
                    Dim cmd As String = line.ToString.Trim
                    line.Clear()
                    If cmd.ToUpper.StartsWith("AT+CMGS=") Then
                        number = cmd.Substring(8).Trim(""""c)
                        reply(vbCrLf & "> ")
                    ElseIf cmd.ToUpper.StartsWith("AT") Then
                        reply(vbCrLf & "OK" & vbCrLf)
                    ElseIf cmd <> "" Then
                        reply(vbCrLf & "ERROR" & vbCrLf)
                    End If
                Else
                    line.Append(ChrW(c))
                End If
            Loop
        End Using
    End Sub

    Public Shared Sub Main(ByVal args As String())
        If args.Length < 2 Then
            Console.WriteLine("Usage: GsmModem <port> <log file> [fail number]")
            Return
        End If
        Dim m As New GsmModem(args(0), args(1), If(args.Length > 2, args(2), ""))
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() m.Stop()
        AddHandler Console.CancelKeyPress, Sub() m.Stop()
        m.Start()
        Console.WriteLine("GSM modem stand-in on " & args(0) & ", messages logged to " & args(1))
        m.server.Join()
    End Sub
End Class
