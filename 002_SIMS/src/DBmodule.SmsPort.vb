' Runs a background SMS queue worker, finds and drives a serial GSM modem with AT commands,
' converts images to and from bytes, recomputes fee balances in SQL, and fills class pickers.
' RunSend walks the shared SMSqueue table and hands each pending row to SMSEngine, using column 2
' as a retry counter. sendmessage depends on OpenPort, which opens SerialPort1 on SMSPort, the
' same value DefaultPort returns first when it is set. regularizePaidFees collects its SQL
' statements in order and runs them in one DBSQL call. The three class loaders bind a ComboBox to
' a table of display labels, a WHERE fragment or index, and class, series and stream ids.
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports System.IO
Imports System.Data.Odbc
Imports MySql.Data.MySqlClient
Imports System.IO.Ports
Imports System.Threading
Imports SIMS.AppInfo
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Net.Mail
Imports SIMS.DB_Structure
Imports QRCoder


Partial Module DBmodule

    'Send threaded SMS
    Private Sub RunSend()
        ' Loops for the life of the thread. A ThreadAbortException is not caught by the filter
        ' below, so it propagates out and ends the loop without a message box.
        While 1
            If SMSqueue.Rows.Count > 0 Then
                Try
                    Dim n As Integer = 0
                    For n = 0 To SMSqueue.Rows.Count - 1
                        ' Column 2 is a per-row counter: 0 to 6 means pending, -1 means sent, and
                        ' 7 or more means retries are used up. A row that fails seven times goes
                        ' from 0 to 7 and is then skipped. Rows are never removed here, so each
                        ' pass revisits sent rows.
                        If SMSqueue.Rows(n)(2) < 7 And SMSqueue.Rows(n)(2) >= 0 Then
                            ' When SMSEngine is Nothing the counter is left unchanged, so the row
                            ' is tried again on a later pass.
                            If Not SMSEngine Is Nothing Then
                                If SMSEngine.SendSMS(SMSqueue.Rows(n)(1), SMSqueue.Rows(n)(0)) Then
                                    SMSqueue.Rows(n)(2) = -1
                                Else
                                    SMSqueue.Rows(n)(2) += 1
                                End If
                            End If
                        End If
                        ' The pause runs after every row, skipped ones included, so a 10-row queue
                        ' takes at least 30 s per pass, plus the 5 s idle wait.
                        Thread.Sleep(3000)
                    Next
                Catch vbEX As Exception When Not TypeOf vbEX Is ThreadAbortException ' the program is closing
                    ' Any other error abandons the rest of the current pass. The next pass starts
                    ' again from row 0.
                    MessageBox.Show(vbEX.Message, "Error Sending SMS")
                End Try
            End If
            Thread.Sleep(5000)
        End While
    End Sub
    ''' <summary>
    ''' Returns SMSPort when it is already set. Otherwise it asks WMI for Win32_POTSModem devices
    ''' and returns the AttachedTo port of the last matching modem with Status OK, or "" if none
    ''' match or WMI fails.
    ''' </summary>
    Public Function DefaultPort(Optional PortDescription As String = "") As String
        Dim modems As String = ""
        ' Assigning the function name sets the value returned when the loop ends without an
        ' explicit Return. Later matches overwrite earlier ones.
        DefaultPort = ""
        If SMSPort <> "" Then
            Return SMSPort
        End If
        Try
            Dim searcher As New Management.ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_POTSModem")
            Dim queryCollection As Management.ManagementObjectCollection = searcher.Get()
            Dim item As ManagementObject
            For Each item In queryCollection
                If item("Status") = "OK" Then
                    modems = LCase(item("Description"))
                    If PortDescription = "" Then
                        ' With no description given, any modem whose lower-cased description
                        ' contains huawei or vodafone qualifies.
                        If modems.Contains("huawei") Or modems.Contains("vodafone") Then
                            DefaultPort = item("AttachedTo")
                        End If
                    Else
                        ' Case-insensitive match on "port - description". For example, "com3 - usb
                        ' modem" matches AttachedTo "COM3" with Description "USB Modem".
                        If LCase(PortDescription) = LCase(item("AttachedTo") & " - " & item("Description")) Then
                            DefaultPort = item("AttachedTo")
                        End If
                    End If
                End If
            Next
        Catch WmiEx As Management.ManagementException
            ' Only ManagementException is handled here; any other exception reaches the caller.
            MessageBox.Show("An error occurred while querying for WMI data: " & WmiEx.Message)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Settings are applied only while the port is closed, because SerialPort rejects a PortName
    ''' change on an open port. The result is 9600 baud, 8N1, no handshake, with RTS and DTR raised.
    ''' On failure it shows the message and returns False.
    ''' </summary>
    Private Function OpenPort() As Boolean
        OpenPort = False
        If SerialPort1.IsOpen Then
            Return True
        Else
            Try
                With SerialPort1
                    .PortName = SMSPort
                    .BaudRate = 9600
                    .Parity = Parity.None
                    .DataBits = 8
                    .StopBits = StopBits.One
                    .Handshake = Handshake.None
                    .RtsEnable = True
                    .DtrEnable = True
                    ' CRLF matches the line ending used by the AT commands in sendmessage.
                    .NewLine = vbCrLf
                    .Open()
                End With
                Return True
            Catch vbEX As Exception
                MessageBox.Show(vbEX.Message, "Connection Problem")
            End Try
        End If
    End Function
    Public Sub ClosePort()
        If SerialPort1.IsOpen = True Then
            SerialPort1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Converts the screen mouse position to client coordinates before testing, so a pointer over
    ''' the control's border or other non-client area gives False.
    ''' </summary>
    Public Function MouseIsOverControl(ByVal c As Control) As Boolean

        MouseIsOverControl = c.ClientRectangle.Contains(c.PointToClient(Control.MousePosition))

    End Function
    ''' <summary>
    ''' Sends one text-mode SMS by writing AT commands directly, then polls for a reply. It returns
    ''' True whenever the writes and reads finish without an exception; the modem's reply text does
    ''' not affect the result.
    ''' </summary>
    Private Function sendmessage(msg As String, contact As String) As Boolean
        sendmessage = False
        Dim intBytes As Integer
        Dim str As String = ""
        Dim p As Integer
        ' OpenPort has already shown its own error message when it returns False.
        If OpenPort() = False Then Exit Function
        If SerialPort1.IsOpen() Then
            Try
                With SerialPort1
                    .ReceivedBytesThreshold = 1
                    .DtrEnable = True
                    .Write("AT" & vbCrLf)
                    .Write("AT+CMGF=1" & vbCrLf) 'text mode
                    ' AT+CMGS takes the number in quotes. The modem then expects the message text,
                    ' which Chr(26) (Ctrl+Z) ends and submits.
                    .Write("AT+CMGS=""" & contact & """" & vbCrLf)
                    .Write(msg & Chr(26)) 'message and end
                    .DtrEnable = False
                    p = 0 : str = ""
                    ' Stops as soon as any bytes have been read, or after 11 one-second checks (p
                    ' from 0 to 10), so the wait lasts at most about 11 s. Bytes that arrive after
                    ' the first batch stay in the input buffer.
                    Do While str = "" And p <= 10
                        Thread.Sleep(1000)
                        intBytes = 0
                        intBytes = .BytesToRead
                        If intBytes > 0 Then
                            Dim o As Integer
                            For o = 1 To intBytes
                                str = str & Chr(.ReadChar())
                            Next
                        End If
                        p += 1
                    Loop
                End With
                sendmessage = True
                ' Adds 2.5 s after each completed send, so back-to-back calls are spaced apart.
                Thread.Sleep(2500)
            Catch ex As Exception
                MsgBox("Bad Signal or No load")
            End Try
        Else
            MsgBox("Pls insert a modem")
        End If
    End Function


    ''' <summary>
    ''' Reads everything buffered into a local variable and drops it. Bytes taken here are no longer
    ''' counted by BytesToRead anywhere else.
    ''' </summary>
    Public Sub SMS_recieved(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs)
        Dim a As String = SerialPort1.ReadExisting
    End Sub
    Public Function Image2Bytes(ByVal img As Image) As Byte()
        Dim converter As New ImageConverter()
        ' ImageConverter produces the encoded image bytes, which Image2Byte can turn back into an
        ' Image.
        Return DirectCast(converter.ConvertTo(img, GetType(Byte())), Byte())
    End Function
    Public Function Image2Byte(ByVal data As Byte()) As Image
        ' The stream is left open, as GDI+ requires for an image loaded from a stream over the
        ' image's lifetime.
        Dim ms As New MemoryStream(data)
        Return Image.FromStream(ms)
    End Function
    ''' <summary>
    ''' Queues statements that rebuild carried-forward balances, then recomputes amt_paid on fees
    ''' and paid on registration for the current year, optionally for one student. The return value
    ''' is always 0.
    ''' </summary>
    Public Function regularizePaidFees(Optional fix As Boolean = False, Optional sid As String = "") As Integer
        regularizePaidFees = 0

        Dim sql As String, lastAcad As Integer, sql2 As String, sqls As New List(Of String)
        ' Carry-forward runs only when the current year is the one DMax returns as the top
        ' acadyears id.
        lastAcad = DMax("acadyears", "id", "", False)

        If CurrentAcadYear = lastAcad Then
            ' Carried-forward rows are those with fee_items_i_id 0. They are deleted first, so a
            ' repeat run does not duplicate them. The delete runs even when cummulativeFees is
            ' False.
            sqls.Add(String.Format("DELETE FROM fees WHERE registration_acadyears_id={0} AND fee_items_i_id = 0", CurrentAcadYear))
            'Carry Forward 
            If cummulativeFees Then
                Dim dt As DataTable, prevAcad As Integer = 0
                ' The previous year is the highest id below the current one, so gaps in ids are
                ' skipped.
                dt = getdatatable("SELECT id FROM acadyears WHERE id < " & CurrentAcadYear & " ORDER BY id DESC LIMIT 1", "", True, 0)
                If dt.Rows.Count > 0 Then
                    prevAcad = dt.Rows(0)(0)
                    ' A null amt_paid counts as 0. For example, fees of 500 (paid 500) and 300
                    ' (paid null) give a balance of 300.
                    sql = String.Format("SELECT registration_students_snum as snum, SUM(amount - COALESCE(amt_paid, 0)) as bal FROM fees WHERE registration_acadyears_id={0} GROUP BY registration_students_snum", prevAcad)
                    dt = getdatatable(sql, "", True, 0)
                    For i As Integer = 0 To dt.Rows.Count - 1
                        ' Only positive balances are carried; credits from overpayment are not.
                        If dt.Rows(i)("bal") > 0 Then
                            sqls.Add(String.Format("INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount) VALUES ({0}, '{1}', {2}, {3}, '{4}', {5})", CurrentAcadYear, dt.Rows(i)("snum"), 0, 0, "Carried forward balance", dt.Rows(i)("bal")))
                        End If

                    Next
                End If
            End If
        End If
        ' Fills missing academic years before the sums below, which match payments on ay.
        sqls.Add("UPDATE payment SET ay = yr WHERE ay IS NULL")
        ' Correlated subquery over alias F: it sums payments that match the student, the year and
        ' the fee item, and gives 0 when none match.
        sql = "SELECT COALESCE(SUM(amt), 0) FROM payment P WHERE P.students_snum=F.registration_students_snum AND P.ay=F.registration_acadyears_id AND P.fid=F.fee_items_i_id"
        sql2 = String.Format("UPDATE fees F SET amt_paid = (" & sql & ") WHERE registration_acadyears_id={0}", CurrentAcadYear)
        ' Doubling single quotes keeps a student number that contains an apostrophe inside the SQL
        ' literal.
        If sid <> "" Then sql2 &= String.Format(" AND registration_students_snum='{0}'", sid.Replace("'", "''"))
        sqls.Add(sql2)

        ' paid is the student's total payments for the year across all fee items, or 0 when there
        ' are none.
        sql2 = "UPDATE registration R SET R.paid = COALESCE((SELECT SUM(P.amt) FROM payment P WHERE P.students_snum=R.students_snum AND P.ay=R.acadyears_id GROUP BY P.students_snum), 0) WHERE R.acadyears_id = " & CurrentAcadYear
        If sid <> "" Then sql2 &= String.Format(" AND students_snum='{0}'", sid.Replace("'", "''"))
        sqls.Add(sql2)

        regularizePaidFees = 0
        ' The list order matters: carry-forward rows and the ay fill must exist before the
        ' amt_paid and paid sums run.
        DBSQL(sqls, "", True)
    End Function
    ''' <summary>
    ''' Row 0 is "&lt;&lt; All Classes &gt;&gt;" with an empty filter. Each class/series pair adds a
    ''' label, a WHERE fragment as the bound value, and the two ids in columns 2 and 3.
    ''' </summary>
    Public Sub LoadClassSer(cmb As ComboBox)

        Dim dt As New DataTable
        Using Dblink As New TalneVel
            Try
                With Dblink
                    ' A class is listed when it belongs to section sch or its level is at or below
                    ' MaxGeneralLevel("").
                    .SQL =
                        "SELECT distinct (classes_id & '-' & series_id) as u_cls,classname, series_name, classes_id, series_id, maximum, level FROM classes, class_series, series " _
                        & "WHERE (classes.sections_id = " & sch & " OR classes.level <= " & MaxGeneralLevel("") & ") AND class_series.classes_id = classes.id " _
                        & "AND class_series.series_id = series.id  ORDER BY class_series.classes_id ASC, class_series.series_id ASC;"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader()
                    Dim n As Long = 0
                    Dim i As Long = 0
                    Dim clex As String
                    dt.Columns.Add("class")
                    dt.Columns.Add("Sqlwhere")
                    dt.Rows.Add()
                    dt.Rows(0)(0) = "<< All Classes >>"
                    dt.Rows(0)(1) = ""
                    ' Adds columns named "2" and "3" so that row indexes 2 and 3 exist for the
                    ' ids.
                    n = 2
                    Do While n <= 3
                        dt.Columns.Add(n)
                        n += 1
                    Loop
                    If .DataReader.HasRows Then

                        n = 1
                        Do While .DataReader.Read
                            clex = ""
                            Dim cl As String, cs As String
                            cl = (.DataReader("classname")).ToString
                            cs = (.DataReader("series_name")).ToString
                            ' When tech is set, series "A" at level 4 gives "A - 4", and series
                            ' "-" gives just "4". Otherwise classname "Form 1" with series "-"
                            ' gives "Form 1".
                            If tech Then
                                clex = IIf(cs = "-", "", cs & " - ") & (.DataReader("level")).ToString
                            Else
                                clex = cl
                                clex &= IIf(cs = "-", "", " " & cs)
                            End If
                            dt.Rows.Add()
                            dt.Rows(n)(0) = clex
                            dt.Rows(n)(1) = "class_series_classes_id = " & .DataReader("classes_id") & " AND class_series_series_id = " & .DataReader("series_id")
                            dt.Rows(n)(2) = .DataReader("classes_id")
                            dt.Rows(n)(3) = .DataReader("series_id")

                            n += 1
                        Loop
                    End If

                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = dt
                    cmb.DisplayMember = "class"
                    cmb.ValueMember = "Sqlwhere"
                    ' An empty value selects the All Classes row, whose filter is "".
                    cmb.SelectedValue = ""

                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch vbEX As Exception
                MessageBox.Show(vbEX.Message, "Composite class build error")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Works like LoadClassSer but splits each class/series by stream. A secID of 0 falls back to
    ''' sch.
    ''' </summary>
    Public Sub LoadClassSerStrm(cmb As ComboBox, Optional secID As Integer = 0)
        If secID = 0 Then
            secID = sch
        End If
        Dim dt As New DataTable
        Using Dblink As New TalneVel
            Try
                With Dblink
                    .SQL = "SELECT classname, series_name, classes_id, series_id, streams_id, maximum, level, name FROM classes, class_series, series, streams " _
                        & "WHERE (classes.sections_id = " & secID & " OR classes.level <= " & MaxGeneralLevel("") & ") AND class_series.classes_id = classes.id " _
                        & "AND class_series.streams_id = streams.id AND class_series.series_id = series.id  ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader()
                    Dim n As Long = 0
                    Dim i As Long = 0
                    Dim clex As String
                    dt.Columns.Add("class")
                    dt.Columns.Add("Sqlwhere")
                    dt.Rows.Add()
                    dt.Rows(0)(0) = "<< All Classes >>"
                    dt.Rows(0)(1) = ""
                    n = 2
                    ' Adds columns "2" to "4" for the class, series and stream ids.
                    Do While n <= 4
                        dt.Columns.Add(n)
                        n += 1
                    Loop
                    If .DataReader.HasRows Then


                        n = 1
                        Do While .DataReader.Read
                            clex = ""
                            Dim cl As String, cs As String, sn As String
                            cl = (.DataReader("classname")).ToString
                            cs = (.DataReader("series_name")).ToString
                            sn = (.DataReader("name")).ToString
                            If tech Then
                                clex = IIf(cs = "-", "", cs & " - ") & (.DataReader("level")).ToString & " " & IIf(sn = "-", "", " " & sn)

                            Else
                                clex = cl
                                ' Trim only strips the ends. For example, "Form 1" with series "-"
                                ' and stream "East" becomes "Form 1  East", with two inner spaces.
                                clex &= IIf(cs = "-", "", " " & cs) & " " & IIf(sn = "-", "", " " & sn)
                            End If
                            dt.Rows.Add()
                            dt.Rows(n)(0) = Trim(clex)
                            dt.Rows(n)(1) = "class_series_classes_id = " & .DataReader("classes_id") & " AND class_series_series_id = " & .DataReader("series_id") & " AND class_series_streams_id = " & .DataReader("streams_id")
                            dt.Rows(n)(2) = .DataReader("classes_id")
                            dt.Rows(n)(3) = .DataReader("series_id")
                            dt.Rows(n)(4) = .DataReader("streams_id")

                            n += 1
                        Loop
                    End If

                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = dt
                    cmb.DisplayMember = "class"
                    cmb.ValueMember = "Sqlwhere"

                    Try
                        ' Selects the first real class. With no rows, index 1 is out of range; the
                        ' error is ignored and the selection is left unchanged.
                        cmb.SelectedIndex = 1
                    Catch vbEX As Exception

                    End Try

                    .DataReader.Close()
                    .CloseConnection()

                End With
            Catch vbEX As Exception
                MessageBox.Show(vbEX.Message, "Composite class build error")
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Fills the shared clx table instead of a new one, clearing it first so rows never accumulate
    ''' across calls. There is no All Classes row, and only classes with visible = true are listed.
    ''' </summary>
    Public Sub LoadRegClx(cmb As ComboBox, Optional sch_id As Integer = 0)
        If sch_id = 0 Then
            sch_id = sch
        End If
        clx.Rows.Clear()
        Using Dblink As New TalneVel
            Try
                With Dblink
                    .SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level FROM classes, class_series, streams, series " _
                        & "WHERE visible = true AND  (classes.sections_id = " & sch_id & " OR classes.level <= " & MaxGeneralLevel("") & ") AND class_series.classes_id = classes.id " _
                        & "AND class_series.series_id = series.id AND class_series.streams_id = streams.id  ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader()
                    Dim n As Long = 0
                    Dim i As Long = 0
                    Dim clex As String
                    If .DataReader.HasRows Then


                        Do While .DataReader.Read
                            clex = ""
                            Dim cl As String, cs As String, sn As String
                            cl = (.DataReader("classname")).ToString
                            cs = (.DataReader("series_name")).ToString
                            sn = (.DataReader("name")).ToString
                            If tech Then
                                clex = IIf(cs = "-", "", cs & " - ") & (.DataReader("level")).ToString
                                clex &= IIf(sn = "-", "", " " & sn)

                            Else
                                clex = cl
                                clex &= IIf(cs = "-", "", " " & cs)
                                clex &= IIf(sn = "-", "", " " & sn)
                            End If
                            ' Adds a row with n as its first value. The next line replaces that
                            ' value with the label, and column 1 keeps the 0-based position n.
                            clx.Rows.Add(n)
                            clx.Rows(n)(0) = clex
                            clx.Rows(n)(1) = n
                            clx.Rows(n)(2) = .DataReader("classes_id")
                            clx.Rows(n)(3) = .DataReader("series_id")
                            clx.Rows(n)(4) = .DataReader("streams_id")

                            n += 1
                        Loop
                    End If

                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = clx
                    cmb.DisplayMember = "class"
                    cmb.ValueMember = "Sqlwhere"
                    cmb.SelectedValue = ""

                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch vbEX As Exception
                MessageBox.Show(vbEX.Message, "Composite class build error")
            End Try
        End Using
    End Sub


End Module
