''' <summary>
''' Adds or edits a member of staff (table staff, and section_staff for the sections he works in)
''' and writes his access rights: one security row per right (empid = staff number, secnum =
''' security_items.itemid, secval "1" or "0"), the rows LoadSecurity reads at login. The caller
''' fills comboBox5 (title), comboBox2 (gender) and comboBox6 (role) and calls loadMonths first.
''' </summary>
Public Partial Class Staff
    ''' <summary>
    ''' True when LoadStaff has filled the form; Button1 then runs the UPDATE, and changing the role
    ''' no longer reloads the rights.
    ''' </summary>
    Public Edit As Boolean = False
    ''' <summary>
    ''' For a new member, pre-fills the number, hire date, section, language, the allowed box and
    ''' the last role.
    ''' </summary>
    Public WithDefaults As Boolean = False
    Public OK As Boolean = False
    ''' <summary>
    ''' Staff number whose security rows LoadRights reads. It stays empty for a new member, so he
    ''' has no rows and the role template is used.
    ''' </summary>
    Private tnum As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Both month combos get months 1 to 12 with their names. The value member makes SelectedValue
    ''' the month number that SetDate and GetDate use. This must run before LoadStaff, whose SetDate
    ''' calls set SelectedValue.
    ''' </summary>
    Public Sub loadMonths()
        For Each c As ComboBox In {comboBox1, comboBox3}
            Dim n As New DataTable
            n.Columns.Add("m", GetType(Integer))
            n.Columns.Add("mm")
            For i As Integer = 1 To 12
                n.Rows.Add(i, MonthName(i))
            Next
            c.DataSource = n
            c.ValueMember = "m"
            c.DisplayMember = "mm"
            c.SelectedIndex = -1
        Next
    End Sub

    Sub StaffLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadCombo(comboBox4, "sections", "identifier", "id", sch)
        comboBox7.Items.AddRange({"en", "fr"})
        If Not Edit Then
            If WithDefaults Then
                Dim yy As String = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                ' The number prefix is the last two of the first four characters of the academic
                ' year plus "T", e.g. "2023/2024" gives "23T".
                textBox1.Text = NewStaffNum(Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(yy, 4), 2) & "T")
                SetDate(Date.Today, textBox6, comboBox3, textBox7)
                comboBox4.SelectedValue = sch
                comboBox7.Text = lng
                checkBox1.Checked = True
                If comboBox6.Items.Count > 0 Then comboBox6.SelectedIndex = comboBox6.Items.Count - 1
            End If
            ' Rights for a new member; the edit path loads them in LoadStaff.
            LoadRights()
        End If
        ' Without right 63 the rights tab is disabled, and Button1 then leaves the security rows
        ' untouched.
        tabPage2.Enabled = SecurityVal(63)
        Me.Text = If(Edit, "Edit Staff", "New Staff")
    End Sub

    Private Sub SetDate(d As Object, day As TextBox, month As ComboBox, year As TextBox)
        ' DBNull, non-dates and years before 1900 leave the three fields unchanged.
        If Not IsDate(d) OrElse CDate(d).Year < 1900 Then Exit Sub
        day.Text = CDate(d).Day.ToString
        month.SelectedValue = CDate(d).Month
        year.Text = CDate(d).Year.ToString
    End Sub

    Private Function GetDate(day As TextBox, month As ComboBox, year As TextBox) As Object
        Try
            ' Impossible or blank parts, such as 31 February or an empty day, throw and give
            ' Nothing. The birth date is then stored empty, and the hire date falls back to today
            ' in Button1.
            Return New Date(CInt(year.Text), CInt(month.SelectedValue), CInt(day.Text))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Fills the form with one staff member (Edit).</summary>
    Public Sub LoadStaff(tnum As String)
        Me.tnum = tnum
        Dim dt As DataTable = AcadTable("SELECT * FROM staff WHERE tnum=@1", tnum)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = dt.Rows(0)
        textBox1.Text = tnum
        ' The number is the WHERE key of the UPDATE, so it cannot be changed while editing.
        textBox1.ReadOnly = True
        textBox2.Text = r("tname").ToString
        comboBox5.SelectedValue = r("salute_id")
        comboBox2.SelectedValue = r("gender_id")
        SetDate(r("dob"), textBox3, comboBox1, textBox4)
        textBox5.Text = r("pob").ToString
        SetDate(r("dh"), textBox6, comboBox3, textBox7)
        comboBox4.SelectedValue = r("sections_id")
        comboBox6.SelectedValue = r("roles_id")
        textBox8.Text = r("uname").ToString
        textBox9.Text = r("upassword").ToString
        comboBox7.Text = r("lang").ToString
        ' NULL values in allowed and pwr read as unticked.
        checkBox1.Checked = Not IsDBNull(r("allowed")) AndAlso CBool(r("allowed"))
        checkBox2.Checked = Not IsDBNull(r("pwr")) AndAlso CBool(r("pwr"))
        LoadRights()
    End Sub

    ''' <summary>
    ''' Lists every right (security_items, grouped under their parent), ticked from the member's
    ''' security rows, or from his role's template when he has fewer rows than the template,
    ''' as LoadSecurity decides.
    ''' </summary>
    Private Sub LoadRights(Optional fromRole As Boolean = False)
        CheckSecurityTemplates()
        Dim own As DataTable = AcadTable("SELECT secnum, secval FROM security WHERE empid=@1", tnum)
        ' Role 0 is used when no role is selected.
        Dim role As Integer = If(comboBox6.SelectedValue Is Nothing, 0, CInt(Val(comboBox6.SelectedValue.ToString)))
        Dim tpl As DataTable = AcadTable("SELECT itemid AS secnum, itemval AS secval FROM security_template WHERE roleid=@1", role)
        ' The template replaces the member's own rows when asked to, or when he has fewer rows
        ' than the template, e.g. a new member with 0 rows.
        If fromRole Or own.Rows.Count < tpl.Rows.Count Then own = tpl
        Dim vals As New Dictionary(Of Integer, Boolean)
        For Each r As DataRow In own.Rows
            ' A value counts as ticked when it is numeric and non-zero, or the text "true": "1"
            ' and "True" tick, while "0" and "" do not.
            vals(CInt(r("secnum"))) = Val(r("secval").ToString) <> 0 Or r("secval").ToString.ToLower = "true"
        Next
        dataGridView1.Rows.Clear()
        ' The sort key is the parent's id for children and the item's own id for top items, then
        ' parent (0 first), then itemid. Parent 10 with children 11 and 12 lists 10, 11, 12.
        For Each r As DataRow In AcadTable("SELECT i.itemid, i.description, i.parent FROM security_items i LEFT JOIN security_items p ON (p.itemid=i.parent) ORDER BY COALESCE(p.itemid, i.itemid), i.parent, i.itemid").Rows
            Dim id As Integer = CInt(r("itemid"))
            ' The third column keeps the item id that Button1 writes as secnum. Items missing from
            ' vals start unticked.
            Dim n As Integer = dataGridView1.Rows.Add(vals.ContainsKey(id) AndAlso vals(id), If(CInt(r("parent")) = 0, "", "      ") & r("description").ToString, id)
            ' Top-level items are bold, while children are indented by the leading spaces.
            If CInt(r("parent")) = 0 Then dataGridView1.Rows(n).DefaultCellStyle.Font = New Font(dataGridView1.Font, FontStyle.Bold)
        Next
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        ' Resets the ticks to the role template and discards unsaved changes.
        LoadRights(True)
    End Sub

    ''' <summary>A new member's rights follow the role chosen.</summary>
    Sub ComboBox6SelectionChangeCommitted(sender As Object, e As EventArgs)
        If Not Edit Then LoadRights(True)
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim num As String = textBox1.Text.Trim
        ' The name needs at least three characters after trimming.
        If num = "" Or textBox2.Text.Trim.Length < 3 Then
            MsgBox("Enter the staff number and the name", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If comboBox2.SelectedValue Is Nothing Or comboBox6.SelectedValue Is Nothing Or comboBox4.SelectedValue Is Nothing Then
            MsgBox("Select the gender, the role and the section", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Quotes are doubled because the number goes into a literal condition.
        If Not Edit AndAlso Dcount("staff", "tnum='" & Replace(num, "'", "''") & "'", "*", False, True) > 0 Then
            MsgBox("The staff number is already taken", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' A user name must be unique among other staff numbers. An empty user name is not checked.
        If textBox8.Text.Trim <> "" AndAlso AcadTable("SELECT tnum FROM staff WHERE uname=@1 AND tnum<>@2", textBox8.Text.Trim, num).Rows.Count > 0 Then
            MsgBox("The user name is already taken", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Commits a pending checkbox edit before the rights are read.
        dataGridView1.EndEdit()
        ' @1 tnum ... @14 pwr
        Dim q As String = If(Edit,
            "UPDATE staff SET sections_id=@2, gender_id=@3, tname=@4, dob=@5, pob=@6, dh=@7, allowed=@8, salute_id=@9, roles_id=@10, uname=@11, upassword=@12, lang=@13, pwr=@14 WHERE tnum=@1;",
            "INSERT INTO staff (tnum, sections_id, gender_id, tname, dob, pob, dh, allowed, del, salute_id, roles_id, uname, upassword, lang, pwr) VALUES (@1, @2, @3, @4, @5, @6, @7, @8, 0, @9, @10, @11, @12, @13, @14);")
        ' Administrators and staff of all sections work in every section, the others in their own.
        q &= "DELETE FROM section_staff WHERE tnum=@1; INSERT IGNORE INTO section_staff (section_id, tnum) SELECT id, @1 FROM sections WHERE @14 OR @10 = 1 OR id = @2;"
        If tabPage2.Enabled Then
            ' Security rows are replaced as a whole: all are deleted, then one row is inserted per
            ' grid row with '1' or '0'.
            q &= "DELETE FROM security WHERE empid=@1;"
            For Each r As DataGridViewRow In dataGridView1.Rows
                q &= String.Format("INSERT INTO security (empid, secnum, secval) VALUES (@1, {0}, '{1}');", CInt(r.Cells(2).Value), If(CBool(r.Cells(0).Value), 1, 0))
            Next
        End If
        ' The order follows @1 to @14. The name is capitalised, the hire date defaults to today
        ' and the language to the current lng.
        If AcadRun(q, num, comboBox4.SelectedValue, comboBox2.SelectedValue, CapitalizeNames(textBox2.Text.Trim), GetDate(textBox3, comboBox1, textBox4), textBox5.Text.Trim,
                     If(GetDate(textBox6, comboBox3, textBox7), Date.Today), checkBox1.Checked, comboBox5.SelectedValue, comboBox6.SelectedValue, textBox8.Text.Trim, textBox9.Text,
                     If(comboBox7.Text = "", lng, comboBox7.Text), checkBox2.Checked) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
