' Builds a snapshot of the current academic year's syllabus coverage, staff, competency, student
' result and class-subject data, and posts it as one text payload to a web endpoint from a
' background thread. Button1Click starts the worker thread and a timer. Generate queries each
' table, serialises it with EncodeTable and hands the joined string to Upload. The worker and the
' UI share only the running and status fields. Timer1Tick polls those fields to update the label,
' the busy picture and the start button until running goes false.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports System.Net
Imports System.Collections.Specialized

Public Partial Class Marks_Messaging
    ''' <summary>
    ''' Worker thread created on each start click; it is a background thread, so it does not keep
    ''' the application alive after the form closes.
    ''' </summary>
    Dim th As System.Threading.Thread
    ''' <summary>
    ''' Set by the worker while it runs and read by Timer1Tick to decide when to re-enable the UI
    ''' and stop polling.
    ''' </summary>
    Dim running As Boolean = False
    ''' <summary>
    ''' Progress or error text written by the worker and copied into label1 on every timer tick.
    ''' </summary>
    Dim status As String = "Ready"
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub Marks_MessagingLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle (Me, "")
        label1.Text = "Ready"
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
    ''' <summary>
    ''' Shows the busy picture and starts the polling timer before launching Generate, so the UI
    ''' reflects progress without blocking the form thread.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        pictureBox1.Visible = True
        timer1.Enabled = true
        th = New System.Threading.Thread(AddressOf Generate)
        th.IsBackground = True
        th.Start
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The order of the queries sets the order of the table sections in
    ''' the uploaded payload. Any query failure stops the remaining queries and the upload, and
    ''' leaves the exception message in status.
    ''' </summary>
    Sub Generate
        running = True
        status = "Generating data . . ."
        Try
            Dim sb As New System.Text.StringBuilder
            Dim sql = "SELECT xay, xcls, xser, xstrm, xsubj, xtp, xlp, xdp FROM syllabus_coverage_plan WHERE xay = " & CurrentAcadYear
            Dim DT As DataTable = getdatatable(sql, "", True, 0)
            DT.TableName = "syllabus_coverage_plan"
            sb.Append(Me.EncodeTable(DT))
            
            sql = "SELECT ay, seq, cls, ser, strm, subj, tp, td, tt, lp, ld, lt, dlp, dld, dlt FROM syllabus_coverage WHERE ay = " & CurrentAcadYear
            DT = getdatatable(sql, "", True, 0)
            DT.TableName = "syllabus_coverage"
            sb.Append(Me.EncodeTable(DT))
            
            sql = "SELECT tnum, tname, uname, upassword, roles_id FROM staff WHERE del=0 AND allowed=1"
            DT = getdatatable(sql, "", True, 0)
            DT.TableName = "staff"
            sb.Append(Me.EncodeTable(DT))

            ' The competency and result_competency sections are added only when DynamicExams is
            ' false; otherwise the payload has no competency sections.
            If DynamicExams Then
            Else
                sql = "SELECT cls, ser, streams_id, subj, description, weight, term, corder FROM competency INNER JOIN class_series ON (classes_id=cls AND series_id=ser) WHERE ay=" & CurrentAcadYear & " AND term=" & CurrentTerm
                DT = getdatatable(sql, "", True, 0)
                DT.TableName = "competency"
                sb.Append(Me.EncodeTable(DT))
                
                sql = "SELECT c_snum as snum, c_subj as subj, c_order, c_weight, c_mk FROM result_competency WHERE c_term=" & CurrentTerm & " AND c_ay=" & CurrentAcadYear
                DT = getdatatable(sql, "", True, 0)
                DT.TableName = "result_competency"
                sb.Append(Me.EncodeTable(DT))
            End If
            
            ' Aliases map the six sequence and exam columns to term/position codes: e11, e12, e13
            ' are term 1's seq1, seq2, exam1, and so on up to e33 for exam3.
            sql = "SELECT class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm, subjects_id as subj, snum, sname, comp_basedx, seq1 as e11, seq2 as e12, exam1 as e13, seq3 as e21, seq4 as e22, exam2 as e23, seq5 as e31, seq6 as e32, exam3 as e33 FROM registration INNER JOIN classes ON (classes.id=class_series_classes_id) INNER JOIN classesx ON (classes.id=clsx AND ayx=" & CurrentAcadYear & ") INNER JOIN results ON (students_snum=registration_students_snum AND acadyears_id=registration_acadyears_id) INNER JOIN students ON (students_snum=snum) WHERE acadyears_id="&CurrentAcadYear
            DT = getdatatable(sql, "", True, 0)
            DT.TableName="class_student"
            sb.Append(EncodeTable(DT))
            
            ' SQL expression that chooses between the technical and general class-name expressions
            ' per row, based on the technical column.
            Dim classname As String = "concat(IF(technical, " & tech_classname & ", " & gen_classname & "))"
            Dim snoStr As String = ", seq{0}percent as p1, seq{1}percent as p2, ex{2}percent as p3, seq{0}name as s1, seq{1}name as s2, ex{2}name as s3"
            ' Picks the current term's two sequence columns and its exam column. For example, with
            ' CurrentTerm = 2 this gives seq3percent as p1, seq4percent as p2 and ex2percent as
            ' p3.
            snoStr = String.Format(snoStr, 2*CurrentTerm-1, 2*CurrentTerm, CurrentTerm)
            sql = "SELECT class_series.classes_id As cls, class_series.series_id As ser, class_series.streams_id As strm, subject_offers.subjects_id As subj, subject_title As title, comp_basedx, coef, staff_tnum As tnum, classes.sections_id as sectionid, cycle, level, "& classname & " as classname" & snoStr
            sql &= " FROM class_series INNER JOIN subject_offers ON (ay_id= " & CurrentAcadYear & " AND class_series.classes_id = subject_offers.classes_id AND class_series.series_id = subject_offers.series_id) "
            sql &= " INNER JOIN classes ON (class_series.classes_id = classes.id) INNER JOIN classesx ON (classes.id=clsx AND ayx=" & CurrentAcadYear & ") "
            sql &= " INNER JOIN sections ON (classes.sections_id = sections.id) "
            sql &= " INNER JOIN series ON (class_series.series_id = series.id) "
            sql &= " INNER JOIN streams ON (class_series.streams_id = streams.id) "
            sql &= " INNER JOIN subjects ON (subject_offers.subjects_id = subjects.id) "
            sql &= " LEFT JOIN class_teachers ON (subject_offers.classes_id = class_teachers.class_series_classes_id AND subject_offers.series_id = class_teachers.class_series_series_id " & " AND class_series.streams_id = class_teachers.class_series_streams_id AND subject_offers.subjects_id = class_teachers.subjects_id AND class_teachers.acadyears_id=" & CurrentAcadYear & ")"
            sql &= " ORDER BY cycle, level, cls, ser, strm"
            DT = getdatatable(sql, "", True, 0)
            DT.TableName = "class_subject"
            sb.Append(Me.EncodeTable(DT))

            ' The school identifier sent to the server is the third pipe-separated field of
            ' SchlnameStr with its first three characters removed.
            Dim fld = SchlnameStr.Split("|"c)
            Dim sn = fld(2).Substring(3)
            Upload(sb.ToString(), sn, CurrentAcadYear, CurrentTerm)
        Catch ex As Exception
            status = ex.Message
        End Try

        ' Reached whether or not the try block failed, so the timer always gets a final state to
        ' stop on.
        running = False
    End Sub

    ''' <summary>
    ''' Serialises a table as '#' plus the table name, then a backtick-separated list of records.
    ''' The first record is the pipe-joined column names, and each later one is a pipe-joined row.
    ''' For example, a table named staff with columns a and b and one row (1, DBNull) becomes
    ''' "#staff`a|b`1|null". Field values are written as-is, without escaping.
    ''' </summary>
    Public Function EncodeTable(DT As DataTable) As String
        Dim sb As New System.Text.StringBuilder()
        sb.Append("#")
        sb.Append(DT.TableName)
        sb.Append("`")
        For col = 0 To DT.Columns.Count-1
            If col>0 Then sb.Append("|")
            sb.Append(DT.Columns(col).ColumnName)
        Next
        For row = 0 To DT.Rows.Count-1
            sb.append("`")
            For col = 0 To DT.Columns.Count - 1
                If col > 0 Then sb.Append("|")
                Dim dr = DT.Rows(row)
                ' Database nulls are written as the literal text null.
                If dr.Item(col) Is DBNull.Value Then
                    sb.Append("null")
                Else
                    sb.Append(dr.Item(col).ToString())
                End If                
            Next
        Next
        Return sb.ToString()
    End Function
    
    ''' <summary>
    ''' Posts the payload as form fields along with the school, year and term. It catches its own
    ''' exceptions, so errors here do not reach Generate's handler and are reported through status
    ''' and a message box.
    ''' </summary>
    Public Sub Upload(data As String, sn As String, ay As Integer, tm As Integer)
        status = "Uploading data . . ."
        Using client = New WebClient()
            Dim nv = New NameValueCollection()
            nv.Add("enable", 1)
            nv.Add("school", sn)
            nv.Add("ay", ay)
            nv.Add("tm", tm)
            nv.Add("data", data)
            Try
                ' The endpoint comes from the phone_url setting, with a default when it is absent.
                ' The response bytes are decoded as ASCII before JSON parsing.
                Dim response As String = System.Text.Encoding.ASCII.GetString(client.UploadValues(SaveSettings.GetSetting("phone_url", "https://api.example/api2/index.php"), "POST", nv))
                Dim json = New JSON3()
                Dim obj = json.Decode(response)
                If obj IsNot Nothing Then
                    ' Only a Result value of "OK" counts as success; any other result shows the
                    ' server's Message in the label.
                    If obj("Result") = "OK" Then
                        status = "Upload Successful"
                        MsgBox("Marks messaging enabled")
                    Else
                        status = obj("Message")
                    End If
                Else
                    status = "Error returned: " & response
                End If
            Catch ex As Exception
                status = ex.Message
                MessageBox.Show(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the start button disabled while the worker runs. Once running is false it hides the
    ''' busy picture, re-enables the button and stops itself, then shows the latest status.
    ''' </summary>
    Sub Timer1Tick(sender As Object, e As EventArgs)
        If running Then
            button1.Enabled = False
        Else
            pictureBox1.Visible = False
            button1.Enabled = True
            timer1.Enabled = false
        End If
		
        label1.Text = status
    End Sub
End Class
