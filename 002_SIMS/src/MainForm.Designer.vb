<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.menuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHome = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAcademic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStudents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.sm1 = New System.Windows.Forms.ToolStripButton()
        Me.sm2 = New System.Windows.Forms.ToolStripButton()
        Me.sm3 = New System.Windows.Forms.ToolStripButton()
        Me.sm4 = New System.Windows.Forms.ToolStripButton()
        Me.sm5 = New System.Windows.Forms.ToolStripButton()
        Me.sm6 = New System.Windows.Forms.ToolStripButton()
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.statusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.contentPanel = New System.Windows.Forms.Panel()
        Me.loginPanel = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.dbLink = New System.Windows.Forms.LinkLabel()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.lnkMigration = New System.Windows.Forms.LinkLabel()
        Me.dataMigration1 = New DataMigration()
        Me.homePanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnClasses = New System.Windows.Forms.Button()
        Me.btnStudents = New System.Windows.Forms.Button()
        Me.btnParents = New System.Windows.Forms.Button()
        Me.btnFinance = New System.Windows.Forms.Button()
        Me.btnIncome = New System.Windows.Forms.Button()
        Me.btnExpenditure = New System.Windows.Forms.Button()
        Me.menuStrip1.SuspendLayout()
        Me.toolStrip1.SuspendLayout()
        Me.statusStrip1.SuspendLayout()
        Me.contentPanel.SuspendLayout()
        Me.loginPanel.SuspendLayout()
        Me.homePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuStrip1
        '
        Me.menuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuAdmin, Me.mnuAcademic, Me.mnuMarks, Me.mnuReports, Me.mnuStudents, Me.mnuOnline, Me.mnuHelp})
        Me.menuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip1.Name = "menuStrip1"
        Me.menuStrip1.Size = New System.Drawing.Size(1000, 24)
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHome, Me.mnuLogout, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "File"
        Me.mnuHome.Name = "mnuHome"
        Me.mnuHome.Text = "Home"
        AddHandler Me.mnuHome.Click, AddressOf Me.MainMenu
        Me.mnuLogout.Name = "mnuLogout"
        Me.mnuLogout.Text = "Log out"
        AddHandler Me.mnuLogout.Click, AddressOf Me.MnuLogoutClick
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "Exit"
        AddHandler Me.mnuExit.Click, AddressOf Me.MnuExitClick
        '
        'area menus
        '
        Me.mnuAdmin.Name = "mnuAdmin"
        Me.mnuAdmin.Text = "Administration"
        ' admin: items of the administration area
        Me.mnuSecurity = New System.Windows.Forms.ToolStripMenuItem("Access rights (role templates)", Nothing, AddressOf Me.MnuSecurityClick)
        Me.mnuDbUsers = New System.Windows.Forms.ToolStripMenuItem("Database users", Nothing, AddressOf Me.MnuDbUsersClick)
        Me.mnuBackupPictures = New System.Windows.Forms.ToolStripMenuItem("Export student photos", Nothing, AddressOf Me.MnuBackupPicturesClick)
        Me.mnuRestorePictures = New System.Windows.Forms.ToolStripMenuItem("Import student photos", Nothing, AddressOf Me.MnuRestorePicturesClick)
        Me.mnuReceivePhotos = New System.Windows.Forms.ToolStripMenuItem("Receive photos from phones (port 51041)", Nothing, AddressOf Me.MnuReceivePhotosClick)
        Me.mnuContacts = New System.Windows.Forms.ToolStripMenuItem("Staff contacts", Nothing, AddressOf Me.MnuContactsClick)
        Me.mnuProfile = New System.Windows.Forms.ToolStripMenuItem("School Profile", Nothing, AddressOf Me.MnuProfileClick)
        Me.mnuSession = New System.Windows.Forms.ToolStripMenuItem("Examination Session", Nothing, AddressOf Me.MnuSessionClick)
        Me.mnuAdmin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProfile, Me.mnuSession, Me.mnuSecurity, Me.mnuDbUsers, Me.mnuContacts, Me.mnuBackupPictures, Me.mnuRestorePictures, Me.mnuReceivePhotos})
        AddHandler Me.mnuAdmin.DropDownOpening, AddressOf Me.MnuAdminDropDownOpening
        ' end admin
        Me.mnuAcademic.Name = "mnuAcademic"
        Me.mnuAcademic.Text = "Academic"
        ' academic: the forms nothing else opens
        Me.mnuAcademic.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripMenuItem("Academic Years", Nothing, AddressOf Me.MnuAcadAcademicYearClick), New System.Windows.Forms.ToolStripMenuItem("Terms", Nothing, AddressOf Me.MnuAcadTermsClick), New System.Windows.Forms.ToolStripMenuItem("Sections, Classes, Series and Streams", Nothing, AddressOf Me.MnuAcadClassesSettingsClick), New System.Windows.Forms.ToolStripMenuItem("New Subject", Nothing, AddressOf Me.MnuAcadSubjectsAddClick), New System.Windows.Forms.ToolStripMenuItem("Subject Types", Nothing, AddressOf Me.MnuAcadsubjecttypesClick), New System.Windows.Forms.ToolStripMenuItem("Concurrent Subjects", Nothing, AddressOf Me.MnuAcadConcurrentClick), New System.Windows.Forms.ToolStripMenuItem("Staff", Nothing, AddressOf Me.MnuAcadStaffClick), New System.Windows.Forms.ToolStripMenuItem("Teachers' Subjects", Nothing, AddressOf Me.MnuAcadTeacherLoadClick), New System.Windows.Forms.ToolStripMenuItem("Import Staff", Nothing, AddressOf Me.MnuAcadStaffImportClick), New System.Windows.Forms.ToolStripMenuItem("Staff Days Off", Nothing, AddressOf Me.MnuAcadStaffoffdaysClick), New System.Windows.Forms.ToolStripMenuItem("Timetable", Nothing, AddressOf Me.MnuAcadTTFormClick), New System.Windows.Forms.ToolStripMenuItem("Class Timetable", Nothing, AddressOf Me.MnuAcadClassTimetableClick), New System.Windows.Forms.ToolStripMenuItem("New Test in the Current Sequence", Nothing, AddressOf Me.MnuAcadTestAddClick), New System.Windows.Forms.ToolStripMenuItem("Transcript Reference", Nothing, AddressOf Me.MnuAcadTReferenceClick), New System.Windows.Forms.ToolStripMenuItem("Check Registrations", Nothing, AddressOf Me.MnuAcadCheckregistrationinconsistenciesClick), New System.Windows.Forms.ToolStripMenuItem("Student's Marks", Nothing, AddressOf Me.MnuAcadStudentMarksClick)})
        Me.mnuAcademic.DropDownItems.Add(New System.Windows.Forms.ToolStripMenuItem("Tests within Sequences", Nothing, AddressOf Me.MnuDynamicSequenceClick))
        AddHandler Me.mnuAcademic.DropDownOpening, AddressOf Me.MnuAcademicOpening
        ' end academic
        Me.mnuMarks.Name = "mnuMarks"
        Me.mnuMarks.Text = "Marks && Results"
        ' marks: the forms of the marks area that nothing else opens
        Me.mnuMarksGrading = New System.Windows.Forms.ToolStripMenuItem("Grading System", Nothing, AddressOf Me.MnuMarksGradingClick)
        Me.mnuMarksWorkbooks = New System.Windows.Forms.ToolStripMenuItem("Import/Export Marks Workbooks", Nothing, AddressOf Me.MnuMarksWorkbooksClick)
        Me.mnuMarksSMS = New System.Windows.Forms.ToolStripMenuItem("SMS Messaging", Nothing, AddressOf Me.MnuMarksSMSClick)
        Me.mnuMarksPhone = New System.Windows.Forms.ToolStripMenuItem("Marks Entry by Phone", Nothing, AddressOf Me.MnuMarksPhoneClick)
        Me.mnuMarks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarksGrading, Me.mnuMarksWorkbooks, Me.mnuMarksSMS, Me.mnuMarksPhone})
        Me.mnuMarks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripMenuItem("Confirm Blank Marks on Save", Nothing, AddressOf Me.MnuConfirmBlankClick), New System.Windows.Forms.ToolStripMenuItem("Save Marks as Typed", Nothing, AddressOf Me.MnuAutoSaveClick)})
        AddHandler Me.mnuMarks.DropDownOpening, AddressOf Me.MnuMarksOpening
        ' end marks
        Me.mnuReports.Name = "mnuReports"
        Me.mnuReports.Text = "Reports"
        ' reports area: report card settings, ID cards and transcripts (nothing else opens them)
        Me.mnuReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {
            New System.Windows.Forms.ToolStripMenuItem("Report card settings", Nothing, AddressOf Me.MnuReportSettingsClick),
            New System.Windows.Forms.ToolStripMenuItem("Student ID cards", Nothing, AddressOf Me.MnuIDCardsClick),
            New System.Windows.Forms.ToolStripMenuItem("Transcript...", Nothing, AddressOf Me.MnuTranscriptClick)})
        Me.mnuStudents.Name = "mnuStudents"
        Me.mnuStudents.Text = "Students && Finance"
        ' students: the forms nothing else opens
        Me.mnuStudents.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripMenuItem("New Student (register later)", Nothing, AddressOf Me.MnuNewStudentClick), New System.Windows.Forms.ToolStripMenuItem("Fee Receipts", Nothing, AddressOf Me.MnuReceiptsClick), New System.Windows.Forms.ToolStripMenuItem("Banks", Nothing, AddressOf Me.MnuBanksClick), New System.Windows.Forms.ToolStripMenuItem("Fee Inconsistency Removal", Nothing, AddressOf Me.MnuFeeRepairClick), New System.Windows.Forms.ToolStripMenuItem("Shield Finance", Nothing, AddressOf Me.MnuShieldFinanceClick), New System.Windows.Forms.ToolStripMenuItem("Guardians Tab on the Student Record", Nothing, AddressOf Me.MnuEnableParentsClick)})
        AddHandler Me.mnuStudents.DropDownOpening, AddressOf Me.MnuStudentsOpening
        Me.mnuStudents.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripMenuItem("Two Receipts per Page", Nothing, AddressOf Me.MnuReceiptDoubleClick), New System.Windows.Forms.ToolStripMenuItem("Registration Number Infix...", Nothing, AddressOf Me.MnuNumberInfixClick)})
        Me.mnuOnline.Name = "mnuOnline"
        Me.mnuOnline.Text = "Online"
        ' online: SIMS Online (nothing else opens it)
        Me.mnuOnline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripMenuItem("SIMS Online", Nothing, AddressOf Me.MnuSimsOnlineClick)})
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "Help"
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "About"
        AddHandler Me.mnuAbout.Click, AddressOf Me.MnuAboutClick
        '
        'toolStrip1
        '
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sm1, Me.sm2, Me.sm3, Me.sm4, Me.sm5, Me.sm6})
        Me.toolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.sm1.Name = "sm1"
        Me.sm1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sm1.Visible = False
        AddHandler Me.sm1.Click, AddressOf Me.SmClick
        Me.sm2.Name = "sm2"
        Me.sm2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sm2.Visible = False
        AddHandler Me.sm2.Click, AddressOf Me.SmClick
        Me.sm3.Name = "sm3"
        Me.sm3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sm3.Visible = False
        AddHandler Me.sm3.Click, AddressOf Me.SmClick
        Me.sm4.Name = "sm4"
        Me.sm4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sm4.Visible = False
        AddHandler Me.sm4.Click, AddressOf Me.SmClick
        Me.sm5.Name = "sm5"
        Me.sm5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sm5.Visible = False
        AddHandler Me.sm5.Click, AddressOf Me.SmClick
        Me.sm6.Name = "sm6"
        Me.sm6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sm6.Visible = False
        AddHandler Me.sm6.Click, AddressOf Me.SmClick
        '
        'statusStrip1
        '
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLabel})
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusLabel.Name = "statusLabel"
        '
        'contentPanel
        '
        Me.contentPanel.Controls.Add(Me.homePanel)
        Me.contentPanel.Controls.Add(Me.loginPanel)
        Me.contentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contentPanel.Name = "contentPanel"
        '
        'loginPanel
        '
        Me.loginPanel.Controls.Add(Me.dataMigration1)
        Me.loginPanel.Controls.Add(Me.label1)
        Me.loginPanel.Controls.Add(Me.label2)
        Me.loginPanel.Controls.Add(Me.label3)
        Me.loginPanel.Controls.Add(Me.txtUser)
        Me.loginPanel.Controls.Add(Me.txtPassword)
        Me.loginPanel.Controls.Add(Me.dbLink)
        Me.loginPanel.Controls.Add(Me.btnLogin)
        Me.loginPanel.Controls.Add(Me.btnInstall)
        Me.loginPanel.Controls.Add(Me.lnkMigration)
        Me.loginPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.loginPanel.Name = "loginPanel"
        Me.label1.Location = New System.Drawing.Point(330, 150)
        Me.label1.Size = New System.Drawing.Size(100, 23)
        Me.label1.Text = "User name"
        Me.label2.Location = New System.Drawing.Point(330, 185)
        Me.label2.Size = New System.Drawing.Size(100, 23)
        Me.label2.Text = "Password"
        Me.label3.Location = New System.Drawing.Point(330, 220)
        Me.label3.Size = New System.Drawing.Size(100, 23)
        Me.label3.Text = "School"
        Me.txtUser.Location = New System.Drawing.Point(440, 150)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(220, 23)
        Me.txtPassword.Location = New System.Drawing.Point(440, 185)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(220, 23)
        Me.txtPassword.UseSystemPasswordChar = True
        Me.dbLink.Location = New System.Drawing.Point(440, 220)
        Me.dbLink.Name = "dbLink"
        Me.dbLink.Size = New System.Drawing.Size(300, 23)
        AddHandler Me.dbLink.LinkClicked, AddressOf Me.DbLinkLinkClicked
        Me.btnLogin.Location = New System.Drawing.Point(440, 255)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(100, 30)
        Me.btnLogin.Text = "Login"
        AddHandler Me.btnLogin.Click, AddressOf Me.BtnLoginClick
        Me.btnInstall.Location = New System.Drawing.Point(560, 255)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(100, 30)
        Me.btnInstall.Text = "New school"
        AddHandler Me.btnInstall.Click, AddressOf Me.BtnInstallClick
        Me.lnkMigration.Location = New System.Drawing.Point(440, 300)
        Me.lnkMigration.Name = "lnkMigration"
        Me.lnkMigration.Size = New System.Drawing.Size(220, 23)
        Me.lnkMigration.Text = "Data migration"
        AddHandler Me.lnkMigration.LinkClicked, AddressOf Me.LnkMigrationLinkClicked
        Me.dataMigration1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dataMigration1.Name = "dataMigration1"
        Me.dataMigration1.Visible = False
        '
        'homePanel
        '
        Me.homePanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnClasses, Me.btnStudents, Me.btnParents, Me.btnFinance, Me.btnIncome, Me.btnExpenditure})
        Me.homePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.homePanel.Name = "homePanel"
        Me.homePanel.Padding = New System.Windows.Forms.Padding(40)
        Me.homePanel.Visible = False
        Me.btnClasses.Size = New System.Drawing.Size(180, 80)
        Me.btnClasses.Text = "Classes"
        AddHandler Me.btnClasses.Click, AddressOf Me.BtnClassesClick
        Me.btnStudents.Size = New System.Drawing.Size(180, 80)
        Me.btnStudents.Text = "Registered students"
        AddHandler Me.btnStudents.Click, AddressOf Me.BtnStudentsClick
        Me.btnParents.Size = New System.Drawing.Size(180, 80)
        Me.btnParents.Text = "Parents"
        AddHandler Me.btnParents.Click, AddressOf Me.BtnParentsClick
        Me.btnFinance.Size = New System.Drawing.Size(180, 80)
        Me.btnFinance.Text = "Income statement"
        AddHandler Me.btnFinance.Click, AddressOf Me.BtnFinanceClick
        Me.btnIncome.Size = New System.Drawing.Size(180, 80)
        Me.btnIncome.Text = "Income"
        AddHandler Me.btnIncome.Click, AddressOf Me.BtnIncomeClick
        Me.btnExpenditure.Size = New System.Drawing.Size(180, 80)
        Me.btnExpenditure.Text = "Expenditure"
        AddHandler Me.btnExpenditure.Click, AddressOf Me.BtnExpenditureClick
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.contentPanel)
        Me.Controls.Add(Me.statusStrip1)
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.menuStrip1)
        Me.MainMenuStrip = Me.menuStrip1
        Me.AcceptButton = Me.btnLogin
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SIMS"
        AddHandler Me.Load, AddressOf Me.MainFormLoad
        AddHandler Me.FormClosing, AddressOf Me.MainFormFormClosing
        Me.menuStrip1.ResumeLayout(False)
        Me.toolStrip1.ResumeLayout(False)
        Me.statusStrip1.ResumeLayout(False)
        Me.contentPanel.ResumeLayout(False)
        Me.loginPanel.ResumeLayout(False)
        Me.loginPanel.PerformLayout()
        Me.homePanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend menuStrip1 As System.Windows.Forms.MenuStrip
    Friend mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend mnuHome As System.Windows.Forms.ToolStripMenuItem
    Friend mnuLogout As System.Windows.Forms.ToolStripMenuItem
    Friend mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend mnuAdmin As System.Windows.Forms.ToolStripMenuItem
    ' admin
    Friend mnuProfile, mnuSession, mnuSecurity, mnuDbUsers, mnuContacts, mnuBackupPictures, mnuRestorePictures, mnuReceivePhotos As System.Windows.Forms.ToolStripMenuItem
    Friend mnuAcademic As System.Windows.Forms.ToolStripMenuItem
    Friend mnuMarks As System.Windows.Forms.ToolStripMenuItem
    ' marks
    Friend mnuMarksGrading, mnuMarksWorkbooks, mnuMarksSMS, mnuMarksPhone As System.Windows.Forms.ToolStripMenuItem
    Friend mnuReports As System.Windows.Forms.ToolStripMenuItem
    Friend mnuStudents As System.Windows.Forms.ToolStripMenuItem
    Friend mnuOnline As System.Windows.Forms.ToolStripMenuItem
    Friend mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend toolStrip1 As System.Windows.Forms.ToolStrip
    Public sm1 As System.Windows.Forms.ToolStripButton
    Public sm2 As System.Windows.Forms.ToolStripButton
    Public sm3 As System.Windows.Forms.ToolStripButton
    Public sm4 As System.Windows.Forms.ToolStripButton
    Public sm5 As System.Windows.Forms.ToolStripButton
    Public sm6 As System.Windows.Forms.ToolStripButton
    Friend statusStrip1 As System.Windows.Forms.StatusStrip
    Friend statusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend contentPanel As System.Windows.Forms.Panel
    Friend loginPanel As System.Windows.Forms.Panel
    Friend label1 As System.Windows.Forms.Label
    Friend label2 As System.Windows.Forms.Label
    Friend label3 As System.Windows.Forms.Label
    Friend txtUser As System.Windows.Forms.TextBox
    Friend txtPassword As System.Windows.Forms.TextBox
    Friend dbLink As System.Windows.Forms.LinkLabel
    Friend btnLogin As System.Windows.Forms.Button
    Friend btnInstall As System.Windows.Forms.Button
    Friend lnkMigration As System.Windows.Forms.LinkLabel
    Friend dataMigration1 As DataMigration
    Friend homePanel As System.Windows.Forms.FlowLayoutPanel
    Friend btnClasses As System.Windows.Forms.Button
    Friend btnStudents As System.Windows.Forms.Button
    Friend btnParents As System.Windows.Forms.Button
    Friend btnFinance As System.Windows.Forms.Button
    Friend btnIncome As System.Windows.Forms.Button
    Friend btnExpenditure As System.Windows.Forms.Button
End Class
