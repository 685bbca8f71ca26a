Imports MySql.Data.MySqlClient

''' <summary>
''' The main window: the login screen (with the DataMigration panel), the home panel, and the
''' panels it hosts. The context buttons sm1 … sm6 act on the panel in view.
''' </summary>
Public Class MainForm
    ''' <summary>
    ''' Read by LeaveMarks to decide whether to ask about unsaved marks, and cleared there when the
    ''' user declines to save.
    ''' </summary>
    Public savePending As Boolean = False
    ''' <summary>
    ''' The panel fields stay Nothing until their panel is first opened. After that the same
    ''' instance is reused and only hidden between uses.
    ''' </summary>
    Public _classesControl As AcadClassesPanel
    Public _subjectsControl As AcadSubjectsPanel
    Public _marksControl As AcadMarksPanel
    Public _registrationControl As RegistrationControl
    Private _financeControl As Finance_Summary
    Private _inExpControl As income_Expenditure
    Private _parentsControl As student_parents
    Private _progress As ProcessProgress
    ''' <summary>
    ''' The panel last passed to ShowPanel. SmClick and LeaveMarks compare it with the panel fields.
    ''' </summary>
    Private current As Control
    ''' <summary>
    ''' Filled by Getdbs and handed to Databases_List when the school link is clicked.
    ''' </summary>
    Friend dbs As DataTable

    Public Sub New()
        InitializeComponent()
        ' SetGlobals runs right after the designer setup, before Load, so the shared globals exist
        ' before any panel or module reads them.
        SetGlobals()
    End Sub

    ''' <summary>The globals the modules read and nothing else creates.</summary>
    Public Shared Sub SetGlobals()
        SetColData()
        _sc = New DataTable
        _sc.Columns.Add("en")
        _sc.Columns.Add("fr")
        ' VB array bounds are upper indexes, so these give 4, 10 and 3 elements.
        Schoolnames = New String(3) {}
        SchData = New String(9) {}
        exam_percentages = New Integer(2) {}
        SecurityX = New Hashtable
        classes_cache = New DataTable
        SDS = New DataSet
        ' One empty table per cached list. StartSession's LoadData calls fill them by these names.
        For Each t As String In New String() {"classes", "sections", "series", "streams", "subject_type", "exam", "gender", "staff"}
            SDS.Tables.Add(t)
        Next
        ' The interface language comes from the local settings file, defaulting to "en". Login may
        ' replace it with the user's own language.
        lng = SaveSettings.GetSetting("lang", "en")
        ' The version has three parts (major.minor.build) taken from the assembly. Install and
        ' upgrade compare against it.
        Version = GetType(MainForm).Assembly.GetName().Version.ToString(3)
        imPath = IO.Path.Combine(Application.StartupPath, "images")
        clor = SystemColors.Control
        xslt = New String(2) {}
        ReportsStart.SetPrintGlobals()
    End Sub

    Sub MainFormLoad(sender As Object, e As EventArgs)
        LoadServerSettings()
        ' TestConnect adapts the password or database name after some refusals, so it is asked again.
        Dim r As Object = TestConnect()
        ' At most three attempts in all. A Boolean result ends the loop, and anything else is
        ' treated as error text.
        For i As Integer = 1 To 2
            If TypeOf r Is Boolean Then Exit For
            r = TestConnect()
        Next
        ' An unknown database means the server answers: a blank server gets its first school from the login screen.
        If Not TypeOf r Is Boolean AndAlso Not r.ToString.Contains("Unknown database") Then
            If MsgBox("The database server does not answer:" & vbCrLf & r.ToString & vbCrLf & vbCrLf & "Open the repair wizard?", MsgBoxStyle.YesNo, "SIMS") = MsgBoxResult.Yes Then
                Dim f As New mysql_repair
                f.ShowDialog(Me)
                f.Dispose()
            End If
        End If
        ' The database list is read whatever the connection test gave, so the login screen shows
        ' what the server holds.
        Getdbs()
        focusLogin()
    End Sub

    ''' <summary>
    ''' The school databases on the server: name, school name, online flag and read-only flag, as
    ''' Databases_List reads them.
    ''' </summary>
    Public Sub Getdbs()
        dbs = New DataTable
        dbs.Columns.Add("db")
        dbs.Columns.Add("school")
        dbs.Columns.Add("online", GetType(Boolean))
        dbs.Columns.Add("readonly", GetType(Boolean))
        ' Only databases whose names contain "simsdb" are listed, leaving out the picture
        ' databases. Each one is then queried for its own profile and settings.
        Dim names As DataTable = getdatatable("SELECT schema_name FROM information_schema.schemata WHERE lcase(schema_name) LIKE '%simsdb%' AND lcase(schema_name) NOT LIKE '%_pictures' ORDER BY schema_name", "information_schema", False)
        For Each n As DataRow In names.Rows
            Dim name As String = n(0).ToString
            Dim p As DataTable = getdatatable("SELECT * FROM profile WHERE id = 1", name, False)
            Dim o As DataTable = getdatatable("SELECT val FROM settings WHERE id = 76", name, False)
            Dim school As String = name, ro As Boolean = False
            If p.Rows.Count > 0 AndAlso p.Columns.Contains("sch_name") Then
                ' The text before the first "|" is split on "*" and the last piece is taken. For
                ' example, "A*B|C" gives "B". An empty piece keeps the database name as the label.
                Dim s As String() = p.Rows(0)("sch_name").ToString.Split("|"c)(0).Split("*"c)
                If s(s.Length - 1) <> "" Then school = s(s.Length - 1)
                If p.Columns.Contains("online_read_only") AndAlso Not IsDBNull(p.Rows(0)("online_read_only")) Then ro = CBool(p.Rows(0)("online_read_only"))
            End If
            ' A database counts as online when setting 76 has a non-empty value.
            dbs.Rows.Add(name, school, o.Rows.Count > 0 AndAlso o.Rows(0)(0).ToString <> "", ro)
        Next
        ' The current db is kept if the list has it, otherwise the first listed database is used.
        ' With no databases, db stays unchanged. Quotes are doubled for the DataTable filter.
        If dbs.Select("db = '" & db.Replace("'", "''") & "'").Length = 0 AndAlso dbs.Rows.Count > 0 Then db = dbs.Rows(0)(0).ToString
        ShowDbLabel()
    End Sub

    Private Sub ShowDbLabel()
        Dim r As DataRow() = If(dbs Is Nothing, New DataRow() {}, dbs.Select("db = '" & db.Replace("'", "''") & "'"))
        dbLink.Text = If(r.Length > 0, r(0)("school").ToString, "(no school database: click New school)")
    End Sub

    Sub DbLinkLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' With no school databases there is nothing to choose, so no list opens.
        If dbs Is Nothing OrElse dbs.Rows.Count = 0 Then Exit Sub
        Dim f As New Databases_List
        f.DT = dbs
        f.Lab = dbLink
        f.StartPosition = FormStartPosition.Manual
        ' The list opens just below the link, in screen coordinates.
        f.Location = dbLink.PointToScreen(New Point(0, dbLink.Height))
        f.Show(Me)
    End Sub

    Public Sub focusLogin()
        ' This returns to a logged-out state with the menu hidden. It is used at start-up, at
        ' logout and when StartSession refuses a session.
        LoggedIn = False
        statusLabel.Text = ""
        ShowPanel(loginPanel)
        dataMigration1.Visible = False
        menuStrip1.Visible = False
        txtPassword.Clear()
        txtUser.Focus()
    End Sub

    Sub LnkMigrationLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        dataMigration1.Visible = True
        dataMigration1.BringToFront()
    End Sub

    Sub BtnInstallClick(sender As Object, e As EventArgs)
        Dim name As String = InputX(Me, "New school database name (with ""simsdb"")").Trim
        If name = "" Then Exit Sub
        ' The school list and the backup program find only databases whose names contain "simsdb".
        If Not name.ToLower.Contains("simsdb") Then
            MsgBox("The name of a school database must contain ""simsdb"".", MsgBoxStyle.Exclamation, "New school")
            Exit Sub
        End If
        ' The list is reread after the install whether or not it succeeded, so a new database
        ' shows in the list at once.
        If InstallNewSchool(name, Me) Then MsgBox("The school database " & name & " is ready. Log in as admin / admin.", MsgBoxStyle.Information, "New school")
        Getdbs()
    End Sub

    Sub BtnLoginClick(sender As Object, e As EventArgs)
        If Not Login(txtUser.Text, txtPassword.Text) Then
            MsgBox(If(lng = "fr", "Nom d'utilisateur ou mot de passe incorrect", "Invalid username or password"), MsgBoxStyle.Exclamation, "SIMS")
            txtPassword.Clear()
            Exit Sub
        End If
        StartSession()
    End Sub

    ''' <summary>
    ''' Checks the user name or staff number and the password against table staff and sets the
    ''' user's globals.
    ''' </summary>
    Public Function Login(ByVal user As String, ByVal password As String) As Boolean
        ' An empty user name is refused without a query.
        If user = "" Then Return False
        Dim dt As New DataTable
        Using lg As New TalneVel
            Try
                ' The same text is matched against the user name and the staff number. Deleted
                ' staff (del <> 0) are left out, and only the first returned row is checked.
                lg.SQL = "SELECT * FROM staff WHERE del = 0 AND (uname = @user OR tnum = @user)"
                lg.InitializeCommand()
                lg.AddParameter("@user", MySqlDbType.VarChar, 100, user)
                lg.OpenConnection()
                dt.Load(lg.Command.ExecuteReader())
                lg.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Login")
                Return False
            End Try
        End Using
        If dt.Rows.Count = 0 Then Return False
        Dim r As DataRow = dt.Rows(0)
        ' The password must match the stored upassword exactly, including case.
        If StrComp(password, r("upassword").ToString, CompareMethod.Binary) <> 0 Then Return False
        ' The allowed column is optional, and NULL counts as allowed. Only an explicit false
        ' blocks the login.
        If dt.Columns.Contains("allowed") AndAlso Not IsDBNull(r("allowed")) AndAlso Not CBool(r("allowed")) Then Return False
        CurrUserNum = r("tnum").ToString
        CurrUsername = r("uname").ToString
        CurrUserID = r("tnum").ToString
        RoleID = CInt(r("roles_id"))
        ' For example, roles_id 2 gives "Admin", 3 gives "AAdmin", 4 gives "Power", and 7 gives
        ' "User".
        Select Case RoleID
            Case 1, 2 : AccessLevel = "Admin"
            Case 3 : AccessLevel = "AAdmin"
            Case 4 : AccessLevel = "Power"
            Case Else : AccessLevel = "User"
        End Select
        ' The staff member's own section is used when it is above 0. Otherwise the local setting
        ' "sch" is used, defaulting to 1. Val turns a NULL or empty value into 0.
        sch = If(dt.Columns.Contains("sections_id") AndAlso Val(r("sections_id").ToString) > 0, CInt(r("sections_id")), CInt(Val(SaveSettings.GetSetting("sch", "1"))))
        lng = If(dt.Columns.Contains("lang") AndAlso r("lang").ToString <> "", r("lang").ToString, SaveSettings.GetSetting("lang", "en"))
        LoggedIn = True
        Return True
    End Function

    ''' <summary>What follows a login: the school's profile and licence, the rights, the upgrade.</summary>
    Public Sub StartSession()
        ' Without a readable profile the session is abandoned and the login screen shown again.
        If Not ReadProfile() Then
            MsgBox("The school profile could not be read.", MsgBoxStyle.Exclamation, "SIMS")
            focusLogin()
            Exit Sub
        End If
        ' A locked database still admits roles 1 and 2. Every other role is sent back to the
        ' login.
        If ClientLock AndAlso RoleID > 2 Then
            MsgBox("This database is locked by the administrator.", MsgBoxStyle.Exclamation, "SIMS")
            focusLogin()
            Exit Sub
        End If
        ReadSection(sch)
        LoadSecurity(CurrUserNum)
        SetStandardSecurity(RoleID)
        _progress = New ProcessProgress
        _progress.Dock = DockStyle.Top
        contentPanel.Controls.Add(_progress)
        _progress.BringToFront()
        ' DoEvents lets the progress strip paint before UPdataDB holds the UI thread.
        _progress.SetText("Updating the database structure . . .")
        Application.DoEvents()
        ' UPdataDB alters the ID card table; the code's own creator of it runs first, as at the first run.
        CheckIDcardTable()
        UPdataDB(1)
        contentPanel.Controls.Remove(_progress)
        _progress.Dispose()
        TestGrade()
        Cache_All_Classes()
        ' The lists the forms' combo boxes read from the cache.
        LoadData("classes", "sections_id=" & sch, "level")
        LoadData("series", "sections_id=" & sch, "series_name")
        LoadData("streams", "", "name")
        LoadData("sections", "", "")
        LoadData("gender", "", "")
        LoadData("subject_type", "", "")
        LoadData("staff", "del=false", "tname")
        statusLabel.Text = SchData(1) & "   |   " & db & "   |   " & CurrUsername & "   |   " & lstate
        Me.Text = "SIMS - " & SchData(1)
        menuStrip1.Visible = True
        ' LoggedIn is already True here, so MainMenu shows the home panel.
        MainMenu(Nothing, Nothing)
        ' The online sync of the school databases and the built-in server of the school's network.
        StartOnlineSync()
        ' A failing built-in server only shows a message. The session goes on.
        Try
            WebServer.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SIMS server")
        End Try
    End Sub

    ''' <summary>The host of ProcessProgress: its Cancel button asks to stop the work in hand.</summary>
    Public Sub abort()
        _exit = True
    End Sub

#Region "admin: the administration menu"
    ''' <summary>The items follow the user's rights: 49 school profile, 58 examination session, 63 security settings, 64 backup, 65 database settings, 45 edit teacher.</summary>
    Sub MnuAdminDropDownOpening(sender As Object, e As EventArgs)
        ' Setting 64 controls three items: picture backup, picture restore and photo receiving.
        mnuProfile.Visible = SecurityVal(49)
        mnuSession.Visible = SecurityVal(58)
        mnuSecurity.Visible = SecurityVal(63)
        mnuDbUsers.Visible = SecurityVal(65)
        mnuContacts.Visible = SecurityVal(45)
        mnuBackupPictures.Visible = SecurityVal(64)
        mnuRestorePictures.Visible = SecurityVal(64)
        mnuReceivePhotos.Visible = SecurityVal(64)
    End Sub

    Sub MnuProfileClick(sender As Object, e As EventArgs)
        Dim f As New School_Profile
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuSessionClick(sender As Object, e As EventArgs)
        Dim f As New Exam_Session
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuSecurityClick(sender As Object, e As EventArgs)
        Dim f As New SecurityTemplate
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuDbUsersClick(sender As Object, e As EventArgs)
        Dim f As New Database_Users
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    ''' <summary>A staff member's contacts: the member is chosen in the teachers' list.</summary>
    Sub MnuContactsClick(sender As Object, e As EventArgs)
        Dim t As New Select_Teacher
        t.ShowDialog(Me)
        ' The contact form opens only when a teacher was actually chosen.
        If t.selected AndAlso t.SID <> "" Then
            Dim f As New Contact With {.tid = t.SID}
            f.ShowDialog(Me)
            f.Dispose()
        End If
        t.Dispose()
    End Sub

    Sub MnuBackupPicturesClick(sender As Object, e As EventArgs)
        Dim f As New Backup_Pictures
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuRestorePicturesClick(sender As Object, e As EventArgs)
        Dim f As New Restore_Pictures
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuReceivePhotosClick(sender As Object, e As EventArgs)
        ' The check mark is flipped first, so its new state decides whether receiving starts or
        ' stops.
        mnuReceivePhotos.Checked = Not mnuReceivePhotos.Checked
        If mnuReceivePhotos.Checked Then StartReceivingPhotos() Else AbortReceivingPhotos()
    End Sub
#End Region

    Sub MnuLogoutClick(sender As Object, e As EventArgs)
        ' A cancelled unsaved-marks prompt keeps the user logged in. Otherwise the online session
        ' is closed before the login screen.
        If Not LeaveMarks() Then Exit Sub
        CloseOnline()
        focusLogin()
    End Sub

    Sub MnuExitClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Sub MnuAboutClick(sender As Object, e As EventArgs)
        Dim f As New About
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MainFormFormClosing(sender As Object, e As FormClosingEventArgs)
        ' Closing is cancelled when the user cancels the unsaved-marks prompt.
        If Not LeaveMarks() Then e.Cancel = True
    End Sub

    ''' <summary>Asks about unsaved marks before the marks panel is left; False keeps the user there.</summary>
    Private Function LeaveMarks() As Boolean
        ' The prompt appears only while the marks panel is in view and has pending changes.
        If current Is _marksControl AndAlso _marksControl IsNot Nothing AndAlso savePending Then
            Select Case MsgBox("Changes made to the marks have not been saved. Do you wish to save changes?", MsgBoxStyle.YesNoCancel)
                ' Yes saves and lets the move go on. No drops the changes by clearing the flag.
                ' Cancel or closing the box returns False.
                Case MsgBoxResult.Yes : _marksControl.SaveMarks()
                Case MsgBoxResult.No : savePending = False
                Case Else : Return False
            End Select
        End If
        Return True
    End Function

    Private Sub ShowPanel(ByVal c As Control)
        ' Every context button is hidden and enabled first. SetButtons then shows the ones the new
        ' panel uses.
        For Each s As ToolStripItem In toolStrip1.Items
            s.Visible = False
            s.Enabled = True
        Next
        For Each x As Control In contentPanel.Controls
            ' Other panels are only hidden, not removed, so they keep their state for the next
            ' visit.
            If x IsNot c Then x.Visible = False
        Next
        ' A panel is docked and added to contentPanel on its first showing only.
        If Not contentPanel.Controls.Contains(c) Then
            c.Dock = DockStyle.Fill
            contentPanel.Controls.Add(c)
        End If
        c.Visible = True
        c.BringToFront()
        current = c
    End Sub

    Private Sub SetButtons(ParamArray texts As String())
        ' Button i takes texts(i), and an empty or missing text hides it. For example,
        ' SetButtons("Edit subject", "Delete subject", "", "", "Add subject", "Copy subjects
        ' from") shows sm1, sm2, sm5 and sm6.
        Dim b As ToolStripButton() = {sm1, sm2, sm3, sm4, sm5, sm6}
        For i As Integer = 0 To b.Length - 1
            b(i).Text = If(i < texts.Length, texts(i), "")
            b(i).Visible = b(i).Text <> ""
        Next
    End Sub

    ''' <summary>The home panel.</summary>
    Public Sub MainMenu(sender As Object, e As EventArgs)
        ' Nothing happens before login, or when the user cancels the unsaved-marks prompt.
        If Not LoggedIn OrElse Not LeaveMarks() Then Exit Sub
        ShowPanel(homePanel)
    End Sub

    Sub BtnClassesClick(sender As Object, e As EventArgs)
        switch2Classes(True)
    End Sub

    Public Sub switch2Classes(ByVal reload As Boolean)
        If Not LeaveMarks() Then Exit Sub
        ' Whether the panel is new is captured before SubjectsPanel runs, because it decides the
        ' first load below.
        Dim isNew As Boolean = _classesControl Is Nothing
        ' The classes panel opens a class through _subjectsControl, which must have been shown once.
        SubjectsPanel()
        If isNew Then
            _classesControl = New AcadClassesPanel
            _classesControl.imloc = IO.Path.Combine(Application.StartupPath, "theme") & IO.Path.DirectorySeparatorChar
        End If
        ShowPanel(_classesControl)
        ' Classes load on the first showing, or whenever the caller asks for a reload.
        If isNew OrElse reload Then _classesControl.LoadClasses()
    End Sub

    ''' <summary>Shows the subjects panel; LoadSubjects calls this, so it does not load again.</summary>
    Public Sub switch2Subjects(ByVal cls As Integer, ByVal ser As Integer, ByVal strm As Integer, ByVal cname As String)
        If Not LeaveMarks() Then Exit Sub
        SubjectsPanel()
        ' ShowPanel is skipped when the subjects panel is already in view, so it is not re-shown.
        If current IsNot _subjectsControl Then ShowPanel(_subjectsControl)
        SetButtons("Edit subject", "Delete subject", "", "", "Add subject", "Copy subjects from")
    End Sub

    ''' <summary>
    ''' On first use the panel is created hidden, docked, added and shown once. Later calls return
    ''' the same instance without showing it.
    ''' </summary>
    Private Function SubjectsPanel() As AcadSubjectsPanel
        If _subjectsControl Is Nothing Then
            _subjectsControl = New AcadSubjectsPanel
            _subjectsControl.imloc = IO.Path.Combine(Application.StartupPath, "theme") & IO.Path.DirectorySeparatorChar
            _subjectsControl.Visible = False
            _subjectsControl.Dock = DockStyle.Fill
            contentPanel.Controls.Add(_subjectsControl)
            ' Its Load event, which sets its link to this form, fires once the control is shown.
            ShowPanel(_subjectsControl)
        End If
        Return _subjectsControl
    End Function

    Public Sub switch2Marks(ByVal cls As Integer, ByVal ser As Integer, ByVal strm As Integer, ByVal cname As String, ByVal subj As Integer, ByVal sname As String, ByVal coef As Single, ByVal subjType As String, ByVal comp_based As Boolean)
        If _marksControl Is Nothing Then
            _marksControl = New AcadMarksPanel
        End If
        ShowPanel(_marksControl)
        SetButtons("Save changes", "Delete student", "Print result sheet", "", "Add student", "")
        ' LoadMarks runs after the panel is in view and its buttons are set.
        _marksControl.LoadMarks(cls, ser, strm, cname, subj, sname, coef, subjType, comp_based)
    End Sub

    Sub BtnStudentsClick(sender As Object, e As EventArgs)
        If _registrationControl Is Nothing Then _registrationControl = New RegistrationControl
        ShowPanel(_registrationControl)
        SetButtons("Register students", "Unregister", "Edit registration", "Class list", "Export list", "")
        _registrationControl.LoadClasses()
    End Sub

    Sub BtnParentsClick(sender As Object, e As EventArgs)
        If _parentsControl Is Nothing Then _parentsControl = New student_parents
        ShowPanel(_parentsControl)
        _parentsControl.LoadList()
    End Sub

    Sub BtnFinanceClick(sender As Object, e As EventArgs)
        If _financeControl Is Nothing Then
            _financeControl = New Finance_Summary
            ' The link back to this form is set once, when the panel is created.
            _financeControl.mf = Me
        End If
        ShowPanel(_financeControl)
        _financeControl.DisplaySummary(CurrentAcadYear)
    End Sub

    Sub BtnIncomeClick(sender As Object, e As EventArgs)
        ShowInExp(True)
    End Sub

    Sub BtnExpenditureClick(sender As Object, e As EventArgs)
        ShowInExp(False)
    End Sub

    Private Sub ShowInExp(ByVal income As Boolean)
        If _inExpControl Is Nothing Then _inExpControl = New income_Expenditure
        ShowPanel(_inExpControl)
        ' Income is set before the groups and entries are loaded, so both loads run after it has
        ' its new value.
        _inExpControl.Income = income
        _inExpControl.LoadGroups()
        _inExpControl.LoadIn_Exp()
    End Sub

    ''' <summary>The context buttons act on the panel in view.</summary>
    Sub SmClick(sender As Object, e As EventArgs)
        ' The number comes from the button's name, so "sm3" gives 3. The buttons must keep the
        ' names sm1 to sm6.
        Dim n As Integer = CInt(CType(sender, ToolStripItem).Name.Substring(2))
        If current Is _subjectsControl Then
            ' The numbers match the SetButtons positions. Positions with no case, such as 3 and 4
            ' here, do nothing.
            Select Case n
                Case 1 : _subjectsControl.EditToolStripMenuItemClick(Nothing, Nothing)
                Case 2 : _subjectsControl.DeleteToolStripMenuItemClick(Nothing, Nothing)
                Case 5 : _subjectsControl.AddToolStripMenuItemClick(Nothing, Nothing)
                Case 6 : _subjectsControl.CopySubjectsFromToolStripMenuItemClick(Nothing, Nothing)
            End Select
        ElseIf current Is _marksControl Then
            Select Case n
                Case 1 : _marksControl.SaveChangesToolStripMenuItemClick(Nothing, Nothing)
                Case 2 : _marksControl.DeleteStudentToolStripMenuItemClick(Nothing, Nothing)
                Case 3 : _marksControl.PrintSheetToolStripMenuItemClick(Nothing, Nothing)
                Case 5 : _marksControl.AddStudentToolStripMenuItemClick(Nothing, Nothing)
            End Select
        ElseIf current Is _registrationControl Then
            Select Case n
                Case 1 : _registrationControl.RegStudent(Nothing, Nothing)
                Case 2 : _registrationControl.UnregStudent(Nothing, Nothing)
                Case 3 : _registrationControl.RegnEdit(Nothing, Nothing)
                Case 4 : _registrationControl.RegList(Nothing, Nothing)
                Case 5 : _registrationControl.ExportReg(Nothing, Nothing)
            End Select
        End If
    End Sub

#Region "students: mnuStudents items"
    ''' <summary>Finance is closed to users other than the super administrator when ShieldFinance is set, as at registration.</summary>
    Private Function FinanceAllowed() As Boolean
        ' Role 1 always passes. Other roles pass only while ShieldFinance("") is off.
        Return LoggedIn AndAlso (RoleID = 1 OrElse Not ShieldFinance(""))
    End Function

    Sub MnuNewStudentClick(sender As Object, e As EventArgs)
        If Not LoggedIn Then Exit Sub
        ' Without a class the student form offers the class after saving (Direct_Register).
        Dim f As New Student
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuReceiptsClick(sender As Object, e As EventArgs)
        If Not FinanceAllowed() Then Exit Sub
        Dim f As New payment_search
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuBanksClick(sender As Object, e As EventArgs)
        If Not FinanceAllowed() Then Exit Sub
        Dim f As New Banks
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuFeeRepairClick(sender As Object, e As EventArgs)
        If Not FinanceAllowed() Then Exit Sub
        Dim f As New FeeInconsistencyRemoval
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuShieldFinanceClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        Dim f As New Shield_Finance
        f.ShowDialog(Me)
        f.Dispose()
    End Sub
    ''' <summary>The guardians tab of the student record shows while setting 104 (EnableParents) is on; the item turns it on or off.</summary>
    Sub MnuEnableParentsClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        ' Called with "" the setting is read. Called with "True" or "False" it is written, so this
        ' stores the opposite of the current value.
        EnableParents(If(EnableParents(""), "False", "True"))
    End Sub
    Sub MnuStudentsOpening(sender As Object, e As EventArgs)
        ' These check marks are found by position, so items 5 and 6 of the menu must stay the
        ' guardians and double-receipt items.
        If LoggedIn Then CType(mnuStudents.DropDownItems(5), ToolStripMenuItem).Checked = EnableParents("")
        If LoggedIn Then CType(mnuStudents.DropDownItems(6), ToolStripMenuItem).Checked = FeeReceiptIsDouble("")
    End Sub
    ''' <summary>Fee receipts print two copies on a page while setting 87 (FeeReceiptIsDouble) is on.</summary>
    Sub MnuReceiptDoubleClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        FeeReceiptIsDouble(If(FeeReceiptIsDouble(""), "False", "True"))
    End Sub
    ''' <summary>New registration numbers are the year, setting 23 (NumberFormat) and a running number.</summary>
    Sub MnuNumberInfixClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        Dim v As String = Xinput("Text after the year in new registration numbers (now """ & NumberFormat("") & """)", "Registration Number Infix", "Save")
        ' An empty answer keeps the current infix.
        If v <> "" Then NumberFormat(v)
    End Sub
#End Region

    ''' <summary>"clsId-serId-strmId" → class display name.</summary>
    Public Function LoadClassesHastable() As Hashtable
        Return ClassHashtable()
    End Function

    ''' <summary>The marks panel's "Import marks" item: the current sequence's marks.</summary>
    Public Sub ImportMarks(sender As Object, e As EventArgs)
        _marksControl.ImportsMarks()
    End Sub

    ''' <summary>The marks panel's "Import from a teacher's workbook" item.</summary>
    Public Sub ImportMarksFromExcelWorkbookToolStripMenuItemClick(sender As Object, e As EventArgs)
        _marksControl.ImportWorkBook()
    End Sub

#Region "academic: mnuAcademic items"
    Private Sub ShowAcademic(f As Form)
        f.ShowDialog(Me)
        f.Dispose()
    End Sub
    Sub MnuAcadAcademicYearClick(sender As Object, e As EventArgs)
        ShowAcademic(New Academic_Year)
    End Sub
    Sub MnuAcadTermsClick(sender As Object, e As EventArgs)
        ShowAcademic(New Terms)
    End Sub
    Sub MnuAcadClassesSettingsClick(sender As Object, e As EventArgs)
        ShowAcademic(New Classes_Settings)
    End Sub
    Sub MnuAcadSubjectsAddClick(sender As Object, e As EventArgs)
        ShowAcademic(New Subjects_Add)
    End Sub
    Sub MnuAcadsubjecttypesClick(sender As Object, e As EventArgs)
        ShowAcademic(New subject_types)
    End Sub
    Sub MnuAcadStaffImportClick(sender As Object, e As EventArgs)
        ShowAcademic(New Staff_Import)
    End Sub
    Sub MnuAcadStaffoffdaysClick(sender As Object, e As EventArgs)
        ShowAcademic(New Staff_off_days)
    End Sub
    Sub MnuAcadTTFormClick(sender As Object, e As EventArgs)
        ShowAcademic(New TTForm)
    End Sub
    Sub MnuAcadClassTimetableClick(sender As Object, e As EventArgs)
        ShowAcademic(New Class_Timetable)
    End Sub
    ''' <summary>Sequences are made of tests (DynamicExams) while setting 93 (DynamicSequence) is on.</summary>
    Sub MnuDynamicSequenceClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        ' The new value is the opposite of the cached DynamicExams. The setting is then read back
        ' so the cache matches what was stored.
        DynamicSequence(If(DynamicExams, "False", "True"))
        DynamicExams = DynamicSequence("")
    End Sub
    Sub MnuAcademicOpening(sender As Object, e As EventArgs)
        ' The last item of the menu is taken to be the dynamic-sequence toggle.
        If LoggedIn Then CType(mnuAcademic.DropDownItems(mnuAcademic.DropDownItems.Count - 1), ToolStripMenuItem).Checked = DynamicExams
    End Sub
    Sub MnuAcadTestAddClick(sender As Object, e As EventArgs)
        ShowAcademic(New Test_Add With {.exid = CurrentSeq})
    End Sub
    Sub MnuAcadTReferenceClick(sender As Object, e As EventArgs)
        ShowAcademic(New T_Reference)
    End Sub
    Sub MnuAcadCheckregistrationinconsistenciesClick(sender As Object, e As EventArgs)
        ShowAcademic(New Check_registration_inconsistencies)
    End Sub
    Sub MnuAcadConcurrentClick(sender As Object, e As EventArgs)
        Dim g As New AddConcurrentGroup
        g.ShowDialog(Me)
        If g.OK Then
            ' The new group is the highest gid; its classes are ticked in concurrent_subjects.
            Dim f As New concurrent_subjects
            ' The highest gid is read through Val, so an empty table gives 0.
            f.gid = CInt(Val(DMax("concurrent_subjects", "gid", "", False).ToString))
            ShowAcademic(f)
        End If
        g.Dispose()
    End Sub
    Sub MnuAcadStaffClick(sender As Object, e As EventArgs)
        ShowAcademic(New Select_Teacher)
    End Sub
    Sub MnuAcadTeacherLoadClick(sender As Object, e As EventArgs)
        Dim t As New Select_Teacher
        t.ShowDialog(Me)
        If t.selected AndAlso t.SID <> "" Then
            Dim f As New AddTeacherSubject
            f.teacher = t.SID
            f.acadyear = CurrentAcadYear
            ShowAcademic(f)
        End If
        t.Dispose()
    End Sub
    Sub MnuAcadStudentMarksClick(sender As Object, e As EventArgs)
        ' A student found by name, then his marks of the current term.
        Dim t As New Select_Student
        t.ShowDialog(Me)
        If t.selected AndAlso t.SID <> "" Then
            Dim f As New Students_subjects_edit
            f.SID = t.SID
            f.t = CurrentTerm
            ' The student's name and current class are put on the form's labels before it is
            ' shown.
            f.label2.Text = t.TN
            f.label4.Text = CurrentClass(t.SID, 1)
            ShowAcademic(f)
        End If
        t.Dispose()
    End Sub
#End Region

#Region " marks: menu items "
    ''' <summary>Saving asks about blank marks while setting 71 (ConfirmBlankEntries) is on; marks are saved as typed while setting 24 (AutoSaveMarks) is on.</summary>
    Sub MnuConfirmBlankClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        ConfirmBlankEntries(If(ConfirmBlankEntries(""), "False", "True"))
    End Sub
    Sub MnuAutoSaveClick(sender As Object, e As EventArgs)
        If Not LoggedIn OrElse RoleID <> 1 Then Exit Sub
        AutoSaveMarks(If(AutoSaveMarks(""), "False", "True"))
        ' AutoSave caches the setting for the marks panel, so it is reread right after the flip.
        AutoSave = AutoSaveMarks("")
    End Sub
    Sub MnuMarksOpening(sender As Object, e As EventArgs)
        If Not LoggedIn Then Exit Sub
        ' Items 4 and 5 of the marks menu are taken to be the blank-confirmation and auto-save
        ' toggles.
        CType(mnuMarks.DropDownItems(4), ToolStripMenuItem).Checked = ConfirmBlankEntries("")
        CType(mnuMarks.DropDownItems(5), ToolStripMenuItem).Checked = AutoSaveMarks("")
    End Sub

    Sub MnuMarksGradingClick(sender As Object, e As EventArgs)
        Dim f As New Grade
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuMarksWorkbooksClick(sender As Object, e As EventArgs)
        Dim f As New Import_Export_Workbook
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuMarksSMSClick(sender As Object, e As EventArgs)
        Dim f As New SMS_Main
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Sub MnuMarksPhoneClick(sender As Object, e As EventArgs)
        Dim f As New Marks_Messaging
        f.ShowDialog(Me)
        f.Dispose()
    End Sub
#End Region

#Region "reports area"
    Sub MnuReportSettingsClick(sender As Object, e As EventArgs)
        Using f As New ReportSettings
            f.ShowDialog(Me)
        End Using
    End Sub

    Sub MnuIDCardsClick(sender As Object, e As EventArgs)
        Using f As New Student_ID_Cards
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Transcript of one student: the years and classes of the student, one page per cycle.
    ''' </summary>
    Sub MnuTranscriptClick(sender As Object, e As EventArgs)
        ' InputBox returns "" on Cancel, which ends the command.
        Dim sid As String = InputBox("Registration number of the student", "Transcript")
        If sid = "" Then Return
        Dim pages As New Dictionary(Of String, Hashtable)
        ' Rows are grouped by cycle, one Hashtable per page, each mapping year id to class id. For
        ' example, years 5 and 6 in cycle "1" and year 7 in cycle "2" give two pages. A second row
        ' for the same year replaces the first.
        For Each r As DataRow In ParamTable("SELECT acadyears_id, class_series_classes_id, cycle FROM registration INNER JOIN classes ON (class_series_classes_id=classes.id) WHERE students_snum=@p0 ORDER BY acadyears_id", sid).Rows
            Dim cyc As String = r("cycle").ToString()
            If Not pages.ContainsKey(cyc) Then pages(cyc) = New Hashtable
            pages(cyc)(CInt(r("acadyears_id"))) = r("class_series_classes_id")
        Next
        Using t As New Transcript
            t.PrintTranscript(sid, pages.Values.ToList())
        End Using
    End Sub
#End Region

#Region "online area"
    ''' <summary>SIMS Online: activation, uploads of the lists, marks download, database backup online.</summary>
    Sub MnuSimsOnlineClick(sender As Object, e As EventArgs)
        Using f As New UploadLists
            f.ShowDialog(Me)
        End Using
    End Sub
#End Region
End Class
