Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
Public Class Register

    ''' <summary>
    ''' Holds values the opening code expects before the form loads: P(1) goes into acadyears_id
    ''' filters, P(2) into streams_id, P(3) into series_id and P(4) into classes_id. CountStudents
    ''' and Button1Click overwrite P(0) with each selected student number, and CountStudents sets
    ''' P(5) to True or False.
    ''' </summary>
    Public P(6) As String
    ''' <summary>
    ''' max is read from class_series on load. num is public and is not assigned here; Button1Click
    ''' treats max - num as the room left in the class.
    ''' </summary>
    Public num, max As Long
    Dim dummy As String = "('@1',@2,@3,@4,@5,@6, @7)"
    ''' <summary>
    ''' Collects the comma-joined tuples built by CountStudents. A ";" is appended after each call,
    ''' and Button1Click clears it at its end.
    ''' </summary>
    Dim values As String = ""
    Dim j As Long = 0
    ''' <summary>
    ''' Chooses the query LoadData runs: last year's registrations of the lower class when True, the
    ''' admission list when False. changeOpt uses it to show or hide the class filters.
    ''' </summary>
    Dim FromLastClass As Boolean = True

    ''' <summary>
    ''' Counts failed loads. LoadData's error handler stops falling back through changeOpt once this
    ''' passes 3, so a query that keeps failing cannot recurse forever.
    ''' </summary>
    Dim errr As Integer = 0

    Dim fd_where As String = ""
    Dim fee As String = ""
    ''' <summary>
    ''' prevClass is the id of a class one level below P(4) in section sch. It stays 0 when none is
    ''' found. prevLevel is that lower level number.
    ''' </summary>
    Dim curClass As Integer = 0
    Dim prevClass As Integer = 0
    Dim prevLevel As Integer = 0

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Sets a one-year default date window, reads the class capacity and finds the lower class. It
    ''' then offers "From Previous Class" only when a lower level exists, loads the grid through
    ''' changeOpt, and fills the specialty and stream filters.
    ''' </summary>
    Public Sub RegisterLoad(ByVal sender As Object, ByVal e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        groupBox1.Location = checkBox1.Location

        groupBox1.Visible = False
        ' A Nothing start date means no range was chosen yet, so the window becomes the year
        ' ending today.
        If _dstart = Nothing Then _dend = Date.Today : _dstart = _dend.AddYears(-1)
        dateTimePicker1.Value = _dstart
        dateTimePicker2.Value = _dend

        max = Dlookup("maximum", "class_series", "classes_id=" & P(4) & " and series_id=" & P(3) & " and streams_id=" & P(2), False)

        Dim Df As New DataTable
        ' Reads the class level. The lower class is the first class with level - 1 in the same
        ' section.
        LoadDatatable2(Df, "SELECT level FROM classes WHERE id = " & P(4))
        Dim clsLvl As Integer = 0
        If Df.Rows.Count > 0 Then
            clsLvl = CInt(Df.Rows(0)(0))
            Dim DThis As New DataTable
            LoadDatatable2(DThis, "SELECT id FROM classes WHERE level = " & (clsLvl - 1) & " AND sections_id = " & sch & " ORDER BY level")
            If DThis.Rows.Count > 0 Then prevClass = CInt(DThis.Rows(0)(0))
        End If
        ' If the class row is missing, clsLvl stays 0 and prevLevel becomes -1. A level-1 class
        ' gives prevLevel 0. Both fall into the admission-only branch.
        prevLevel = CInt(clsLvl - 1)
        If prevLevel < 1 Then
            FromLastClass = False
            ComboBox3.Items.Clear()
            ComboBox3.Items.Add("From Admission List")
            ComboBox3.SelectedIndex = 0
        Else
            ComboBox3.Items.Clear()
            ComboBox3.Items.Add("From Admission List")
            ComboBox3.Items.Add("From Previous Class")
            ' With two choices, the previous class is preselected. FromLastClass keeps its initial
            ' True.
            ComboBox3.SelectedIndex = 1
        End If

        fd_where = "acadyears_id=" & P(1) & " and class_series_classes_id=" & P(4) & " and class_series_series_id=" & P(3) & " and class_series_streams_id=" & P(2) & ";"
        ' Loads the grid before the combos below are filled. LoadData fills them itself when
        ' FromLastClass is True.
        changeOpt()

        ' Subqueries limit the combo lists to series and streams defined for prevClass, or for
        ' P(4) when loading from the admission list.
        Dim cls As String = "(SELECT series_id FROM class_series WHERE classes_id=" & prevClass & ")"
        Dim strm As String = "(SELECT streams_id FROM class_series WHERE classes_id=" & prevClass & ")"
        If Not FromLastClass Then
            cls = "(SELECT series_id FROM class_series WHERE classes_id=" & P(4) & ")"
            strm = "(SELECT streams_id FROM class_series WHERE classes_id=" & P(4) & ")"
        End If
        If FromLastClass Then
            checkBox1.Visible = True
            checkBox2.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            comboBox1.Visible = True
            comboBox2.Visible = True
            groupBox1.Visible = False
            LoadCombo(comboBox1, "series", "series_name", "id", -1, "id IN " & cls, "", "All Specialties")

            Dim specialty As String = ""
            ' Starts at 1 to skip the "All Specialties" entry at index 0. If P(3) is among the
            ' lower class's specialties it is preselected; otherwise "All" is.
            For i As Integer = 1 To comboBox1.Items.Count - 1
                If P(3) = comboBox1.Items(i)(0).ToString() Then
                    specialty = P(3)
                End If
            Next
            If specialty <> "" Then
                comboBox1.SelectedValue = specialty
            Else
                comboBox1.SelectedIndex = 0
            End If
            LoadCombo(comboBox2, "streams", "name", "id", 0, "id IN " & strm, "", "All Streams")
        End If
    End Sub

    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid of students who can be registered. Search is prepended before the first
    ''' WHERE condition, so it must be empty or end with "AND ", as TextBox1KeyUp's text does.
    ''' </summary>
    Private Sub LoadData(Optional Search As String = "")


        DataGridView1.Rows.Clear()

        Dim fd, ne, fd_c, frm As String
        Dim cls As String = "(SELECT series_id FROM class_series WHERE classes_id=" & prevClass & ")"
        Dim strm As String = "(SELECT streams_id FROM class_series WHERE classes_id=" & prevClass & ")"
        If Not FromLastClass Then
            cls = "(SELECT series_id FROM class_series WHERE classes_id=" & P(4) & ")"
            strm = "(SELECT streams_id FROM class_series WHERE classes_id=" & P(4) & ")"
        End If

        ' The group box is shown, then hidden again in the previous-class branch, so it stays
        ' visible only for the admission list.
        groupBox1.Visible = True
        If FromLastClass Then
            checkBox1.Visible = True
            checkBox2.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            comboBox1.Visible = True
            comboBox2.Visible = True
            groupBox1.Visible = False
            Dim spec As String = ""
            Dim strm_ As String = ""
            ' Reads the current selections before LoadCombo refills the lists, so they can be
            ' reselected. A blank specialty falls back to P(3) and a blank stream to 0. An
            ' exception leaves the value blank.
            Try
                If comboBox1.SelectedIndex > -1 Then
                    spec = comboBox1.SelectedValue.ToString()
                End If
            Catch ex As Exception

            End Try
            Try
                If comboBox2.SelectedIndex > -1 Then
                    strm_ = comboBox2.SelectedValue.ToString()
                End If
            Catch EX2 As Exception

            End Try
            If spec = "" Then
                LoadCombo(comboBox1, "series", "series_name", "id", P(3), "id IN " & cls, "", "All Specialties")
            Else
                LoadCombo(comboBox1, "series", "series_name", "id", spec, "id IN " & cls, "", "All Specialties")
            End If

            If strm_ = "" Then
                LoadCombo(comboBox2, "streams", "name", "id", 0, "id IN " & strm, "", "All Streams")
            Else
                LoadCombo(comboBox2, "streams", "name", "id", strm_, "id IN " & strm, "", "All Streams")
            End If
        End If

        frm = ""
        ' The admission-date range applies only to the admission-list query.
        If checkBox3.Checked = True Then
            frm = " AND (doe >= '" & Format(dateTimePicker1.Value, "yyyy-MM-dd") & " ' AND doe <= '" & Format(dateTimePicker2.Value, "yyyy-MM-dd") & "')"
        End If
        ' Admission query: students of section sch who are active, not deleted and have no
        ' registration in year P(1), sorted by name.
        fd = Search + " students.sections_id=" & sch & " and snum NOT IN (SELECT students_snum FROM registration  WHERE registration.acadyears_id = " & P(1) & ") AND students.active = True AND students.del = False" + frm + " order by sname asc;"
        frm = "SELECT snum, sname, dob FROM students WHERE " & fd
        ' Tail of the previous-class query. It excludes students already registered in
        ' CurrentAcadYear and sorts by name.
        fd_c = Search + " snum NOT IN (SELECT students_snum FROM registration  WHERE registration.acadyears_id = " & CurrentAcadYear & " ) order by sname asc;"
        ' Take changes from the last acadyear

        Dim pt As String = 0
        ' pt becomes the id of the latest academic year whose year_start is before the current
        ' one's. It stays "0" when year_start does not parse or no earlier year exists.
        Dim yr As String = Dlookup("year_start", "acadyears", "id = " & CurrentAcadYear, False)
        Dim dtstart As DateTime
        If DateTime.TryParse(yr, dtstart) Then

            Dim acr As New DataTable
            LoadDatatable2(acr, "SELECT id FROM acadyears WHERE year_start < '" & Format(dtstart, "yyyy-MM-dd") & "' ORDER BY year_start DESC")
            If acr.Rows.Count > 0 Then
                pt = acr.Rows(0)("id")
            End If

        End If

        Dim spec_ As String = ""
        Dim strm__ As String = ""
        Try
            If comboBox1.SelectedIndex > -1 Then
                spec_ = comboBox1.SelectedValue.ToString()
            End If
        Catch ex As Exception

        End Try

        Try
            If comboBox2.SelectedIndex > -1 Then
                strm__ = comboBox2.SelectedValue.ToString()
            End If
        Catch EX2 As Exception

        End Try
        ' Blank or "0" (the "All" entries) means no filter. Any other id becomes an extra AND
        ' condition on last year's registration.
        If spec_ = "" Or spec_ = "0" Then
            spec_ = ""
        Else
            spec_ = " AND registration.class_series_series_id = " & spec_
        End If
        If strm__ = "" Or strm__ = "0" Then
            strm__ = ""

        Else
            strm__ = " AND registration.class_series_streams_id = " & strm__
        End If

        Dim repeat_1 As String = ""
        ' When checked, also lists students registered in this same class P(4) whose ccd3 is 5 or
        ' null, narrowed by specialty.
        If checkBox1.Checked = True Then
            repeat_1 = " OR (registration.class_series_classes_id = " & P(4) & spec_ & " AND (registration.ccd3 = 5 OR registration.ccd3 IS NULL)) "
        End If


        Dim promote As String = ""
        ' When checked, adds prevClass rows whose ccd3 is 5 or null, with the specialty and stream
        ' filters.
        If checkBox2.Checked = True Then
            promote = " OR (registration.class_series_classes_id = " & prevClass & spec_ & strm__ & " AND (registration.ccd3 = 5 OR registration.ccd3 IS NULL)) "
        End If

        Dim repeat_2 As String = ""

        '*********** REPEATER'S ID 
        Dim REPEATER_ARRAY As DataTable
        ' Each remark with third = 1 whose English text contains "promot" adds its id as an
        ' accepted ccd3 value. Example: rows 4 and 7 both containing "promot" give repeat_2 = " OR
        ' registration.ccd3 = 7".
        REPEATER_ARRAY = getdatatable("SELECT * FROM remark WHERE third = 1", "", True, 0)
        ' ****** CHECK IF THERE IS NON DEFAULT OPTION WITH PROMOTE TO WITH REPEAT
        Dim rpp As String
        For i As Integer = 0 To REPEATER_ARRAY.Rows.Count - 1
            rpp = REPEATER_ARRAY.Rows(i)("remark_en").ToString()
            rpp = rpp.ToLower()
            If rpp.Contains("promot") Then
                If REPEATER_ARRAY.Rows(i)("id") <> 4 Then '' 4 is a repeater

                    repeat_2 = repeat_2 + " OR registration.ccd3 = " & REPEATER_ARRAY.Rows(i)("id") ''' ADDING OTHER REPEAT TYPE
                End If

            End If
        Next

        ' Registrations in year pt for prevClass, filtered by specialty and stream, with ccd3
        ' equal to 4, any repeat_2 id or null. The optional promote and repeat_1 branches are ORed
        ' in, then fd_c is appended.
        Dim frm_repeat As String = "SELECT snum, sname, dob FROM students INNER JOIN registration ON students.snum = registration.students_snum WHERE registration.acadyears_id = " & pt & " and students.sections_id=" & sch & " AND ((registration.class_series_classes_id = " & prevClass & spec_ & strm__ & " AND (registration.ccd3 = 4 " & repeat_2 & " OR registration.ccd3 IS NULL)) " & promote & repeat_1 & ") AND " & fd_c

        Using LNB As New TalneVel
            Try
                If FromLastClass Then
                    LNB.SQL = frm_repeat
                Else
                    LNB.SQL = frm
                End If

                LNB.InitializeCommand()
                LNB.OpenConnection()
                LNB.DataReader = LNB.Command.ExecuteReader
                Dim x As Long = 0
                If LNB.DataReader.HasRows Then
                    While LNB.DataReader.Read
                        ' Relies on the grid having been cleared above, so row x is the row just
                        ' added.
                        Me.DataGridView1.Rows.Add(x)
                        Me.DataGridView1.Rows(x).Cells(0).Value = LNB.DataReader.Item("snum")
                        Me.DataGridView1.Rows(x).Cells(1).Value = LNB.DataReader.Item("sname")
                        Me.DataGridView1.Rows(x).Cells(2).Value = Format(LNB.DataReader.Item("dob"), "dd MMM yyyy")
                        x += 1
                    End While
                End If
                ' Registering is possible only when at least one student is listed.
                If x > 0 Then
                    Button1.Enabled = True
                Else
                    Button1.Enabled = False
                End If
                ' Uses the singular label for 0 and 1.
                If x < 2 Then
                    Label2.Text = x & " Student"
                Else
                    Label2.Text = x & " Students"
                End If
                Text = "Registration     :::::::     " & x & " Student(s) Not registered"
                LNB.DataReader.Close()
                LNB.CloseConnection()

            Catch ex As Exception
                ' On a query error, switches to the admission list and reloads it through
                ' changeOpt, up to the retry limit.
                FromLastClass = False
                MsgBox(ex.Message, , "Load Students Error")
                errr += 1
                If errr > 3 Then Exit Sub
                changeOpt()
            End Try
        End Using

    End Sub


    ''' <summary>
    ''' Returns the number of selected grid rows. For each one it appends a tuple to values and
    ''' updates P(0) and P(5). Example: fee 150 and a student already in the class give
    ''' ('S1',P(1),P(2),P(3),P(4),True, 150).
    ''' </summary>
    Private Function CountStudents() As Long

        Dim db, df, l As Long

        Dim fd As String = ""
        l = 0

        fee = DSum("fee_setup", "amount", "acadyears_id=" & P(1) & " and class_series_classes_id=" & P(4) & " and class_series_series_id=" & P(3) & " and class_series_streams_id=" & P(2), False).ToString
        If fee = "" Then fee = 0
        For x As Long = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(x).Selected Then
                fd = dummy
                P(0) = DataGridView1.Rows(x).Cells(0).Value
                ' P(5) is True when the student has any registration row for class P(4), in any
                ' year. Apostrophes are doubled for the SQL literal.
                If Dcount("registration", "registration.students_snum = '" & Replace(P(0), "'", "''") & "' AND class_series_classes_id = " & P(4), "*", False, True) <> 0 Then
                    P(5) = True
                Else
                    P(5) = False
                End If
                ' @7 is replaced before the loop, which only touches @1..@6.
                fd = Replace(fd, "@7", fee)
                For y As Long = 0 To 5
                    fd = Replace(fd, "@" & y + 1, P(y))
                Next
                ' Separates tuples with a comma once values already holds one.
                If values <> "" Then fd = ", " & fd
                values = values + fd
                l = l + 1

            End If
        Next
        values = values + ";"

        Return l

    End Function

    ''' <summary>
    ''' Every key release reloads the grid. It matches the typed text, case-insensitively, anywhere
    ''' in the student number or name.
    ''' </summary>
    Public Sub TextBox1KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        LoadData("(lcase(students.snum) like '%" & Replace(LCase(textBox1.Text), "'", "''") & "%' OR lcase(students.sname) like '%" & Replace(LCase(textBox1.Text), "'", "''") & "%')  AND ")
    End Sub

    ''' <summary>
    ''' Checks class capacity, then the licence limit, then that something is selected. After
    ''' confirmation it registers each selected row through Register_student and refreshes this grid
    ''' and the main form's registered list.
    ''' </summary>
    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim SuccessSub As Boolean = True
        Dim SuccessReg As Boolean = True

        Dim SQL_SUB As String = "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef) SELECT @ay AS ay, '@st' AS st, subject_offers.subjects_id, subject_offers.classes_id, subject_offers.coef FROM subject_offers WHERE ((ay_id= " & CurrentAcadYear & ") AND (subject_offers.subject_status_id = 1) AND (subject_offers.classes_id = @cls) AND (subject_offers.series_id = @ser));"


        Dim values_sub As String = ""
        Dim where_sub As String = "((ay_id= " & CurrentAcadYear & ") AND (subject_offers.subject_status_id = 1) AND (subject_offers.classes_id = @cls) AND (subject_offers.series_id = @ser))"

        Try


            SQL_SUB = Replace(SQL_SUB, "@ay", P(1))
            SQL_SUB = Replace(SQL_SUB, "@cls", P(4))
            SQL_SUB = Replace(SQL_SUB, "@ser", P(3))

            where_sub = Replace(where_sub, "@cls", P(4))
            where_sub = Replace(where_sub, "@ser", P(3))


            Dim SQL As String = "INSERT INTO registration (students_snum, acadyears_id, class_series_streams_id, class_series_series_id,class_series_classes_id,repeater, fees) VALUES "
            Dim values As String = ""
            For y As Integer = 0 To 4
                SQL = Replace(SQL, "@" & y + 1, P(y))
            Next
            ' CountStudents also appends to the field-level values, which is reset at the end of
            ' this method.
            Dim a As Integer = CountStudents()
            ' Example: max 40, num 38, 3 selected gives 41 > 40, so the click is refused and the
            ' message shows 2 of 40 remaining.
            If a + num > max Then
                MsgBox("You are about to register " & a & " student(s) when the remaining space is only " & (max - num) & " of " & max & vbNewLine & "Cannot register students above number allocated for the class.", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' L counts every registration in the current year. The licence check applies only when
            ' Lim is positive: Lim 500, L 498 and 5 selected is refused.
            Dim L As Integer = Dcount("registration", "acadyears_id=" & CurrentAcadYear, "*", False, True)
            If Lim > 0 AndAlso (L + a) > Lim Then
                MsgBox("You are about to register " & a & " student(s) but due to your license, the remaining space is only " & (Lim - L) & " of " & Lim & ". Please upgrade", MsgBoxStyle.Critical, "License Limit")
                Exit Sub
            End If

            ' The empty-selection check runs after both capacity checks, so 0 selected passes them
            ' and is reported here.
            If a = 0 Then
                MsgBox("No student selected", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Dim r As MsgBoxResult = MsgBox("You are about to register " & a & " Student(s)." & vbCrLf & "Do you want to continue?", MsgBoxStyle.YesNo, "Register " & a & " Student(s)?")

            If r = MsgBoxResult.Yes Then
                Dim x, y As Integer
                For y = 0 To DataGridView1.Rows.Count - 1
                    values = dummy
                    If DataGridView1.Rows(y).Selected Then
                        P(0) = DataGridView1.Rows(y).Cells(0).Value
                        ' A failed student marks the batch as failed, but the loop still goes on
                        ' to the other selected rows.
                        If Not Register_student(P(0), P(4), P(3), P(2)) Then
                            SuccessReg = False
                        End If
                    End If
                Next

                If Not SuccessSub Then MsgBox("Automatic registration of subjects failed." & vbCrLf & "Only compulsory subjects can be automatically registered. Or Students are being registered into a class where subjects are not defined.", MsgBoxStyle.Critical)

                If Not SuccessReg Then
                    MsgBox("Registration failed for some students", MsgBoxStyle.Critical)
                Else
                    ' Reloads this grid so the registered students drop out. It also refreshes the
                    ' list on the open form named MainForm.
                    changeOpt()
                    Dim mf As MainForm = Application.OpenForms("MainForm")
                    mf._registrationControl.LoadRegisteredList("")
                    XMsgBox("Selected Student(s) have been registered.", 1, "")
                End If
            End If
        Catch ex As Exception
            MsgBox("An error occured, Make sure you are not registering more than the number allocated for that class.")
        End Try
        ' Clears the field-level tuple list. The local of the same name declared inside the Try is
        ' out of scope here.
        values = ""

    End Sub
    ''' <summary>
    ''' Switches the grid to the admission list.
    ''' </summary>
    Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
        FromLastClass = False
        changeOpt()
    End Sub

    ''' <summary>
    ''' Switches the grid to last year's lower-class registrations.
    ''' </summary>
    Public Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
        FromLastClass = True
        changeOpt()
    End Sub

    ''' <summary>
    ''' Reloads the grid first, then shows the class filters only in previous-class mode.
    ''' </summary>
    Private Sub changeOpt()

        LoadData()

        If Not FromLastClass Then
            checkBox1.Visible = False
            checkBox2.Visible = False
            comboBox1.Visible = False
            comboBox2.Visible = False
            Label3.Visible = False

            Label4.Visible = False
        Else
            checkBox1.Visible = True
            checkBox2.Visible = True
            comboBox1.Visible = True
            comboBox2.Visible = True
            Label3.Visible = True
            Label4.Visible = True


        End If
    End Sub


    Public Sub ComboBox1SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        LoadData()
    End Sub

    Public Sub CheckBox1Click(ByVal sender As Object, ByVal e As EventArgs)
        LoadData()
    End Sub

    Public Sub CheckBox2Click(ByVal sender As Object, ByVal e As EventArgs)
        LoadData()
    End Sub

    ''' <summary>
    ''' Date changes reload only while the date filter is on.
    ''' </summary>
    Public Sub DateTimePicker1ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If checkBox3.Checked Then LoadData()
    End Sub
    Public Sub DateTimePicker2ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If checkBox3.Checked Then LoadData()
    End Sub

    Public Sub CheckBox1CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Public Sub CheckBox2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    ''' <summary>
    ''' Enables the date pickers to match the checkbox, then reloads so the filter takes effect.
    ''' </summary>
    Public Sub CheckBox3Click(ByVal sender As Object, ByVal e As EventArgs)
        If checkBox3.Checked Then
            dateTimePicker1.Enabled = True
            dateTimePicker2.Enabled = True
        Else
            dateTimePicker1.Enabled = False
            dateTimePicker2.Enabled = False
        End If
        LoadData()
    End Sub

    ''' <summary>
    ''' Index 0 selects the admission list. Index 1 selects the previous class only when a lower
    ''' level exists. The list has a single entry when prevLevel is below 1.
    ''' </summary>
    Public Sub ComboBox3SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        Select Case comboBox3.SelectedIndex
            Case 0
                FromLastClass = False
                If prevLevel < 1 Then checkBox1.Checked = False
            Case 1
                If prevLevel < 1 Then
                    checkBox1.Checked = True
                Else
                    FromLastClass = True
                End If
            Case 2

        End Select
        changeOpt()
    End Sub
End Class
