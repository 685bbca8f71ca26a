Imports Autobackup_4.x

''' <summary>
''' 001_Autobackup4x: hourly and full backups of school databases (ab_simsdb_*), their rotation and
''' read-back, the 60-table refusal, and the settings the routine loads. Run with MONO_IOMAP=all.
''' </summary>
Public Class AutobackupTests
    Implements IDisposable
    ''' <summary>
    ''' Names of the databases School creates, so Dispose can drop them even when a test fails
    ''' partway.
    ''' </summary>
    Private ReadOnly made As New List(Of String)
    ''' <summary>
    ''' The process id keeps this scratch folder apart from that of another test run on the same
    ''' machine.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "ab_tests_" & Process.GetCurrentProcess().Id)

    ''' <summary>
    ''' Each test gets a new instance, so the folder exists and the connection fields, backup root
    ''' and error text are reset before any backup call.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(folder)
        XModule.server = TestDb.Server : XModule.uid = TestDb.User : XModule.pwd = TestDb.Password
        XModule.Dir = folder : XModule.ErrorMsg = ""
    End Sub

    ''' <summary>
    ''' The recursive delete is needed because backups leave a subfolder per database inside the
    ''' scratch folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each d As String In made
            TestDb.Exec("DROP DATABASE IF EXISTS `" & d & "`")
        Next
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>A school database with profile, acadyears (current year 2024/2025) and small tables up to the count given.</summary>
    Private Function School(name As String, tables As Integer) As String
        ' Recorded before the script runs, so Dispose drops the database even if its creation
        ' fails.
        made.Add(name)
        ' The leading DROP makes a leftover from an interrupted run harmless; profile.currentyear
        ' = 1 points at acadyears row 1, '2024/2025', which names the yearly copy.
        Dim sql As New Text.StringBuilder("DROP DATABASE IF EXISTS `" & name & "`; CREATE DATABASE `" & name & "`; USE `" & name & "`;" &
            "CREATE TABLE acadyears (id INT PRIMARY KEY, academic_year VARCHAR(20)); INSERT INTO acadyears VALUES (1,'2024/2025');" &
            "CREATE TABLE profile (id INT PRIMARY KEY, currentyear INT); INSERT INTO profile VALUES (1,1);")
        ' acadyears and profile are the first two tables, so for tables = 80 this adds t3 to t80,
        ' 80 tables in all; each row holds a value with a quote the dump must escape.
        For i As Integer = 3 To tables
            sql.Append("CREATE TABLE t" & i & " (id INT PRIMARY KEY, v VARCHAR(9)); INSERT INTO t" & i & " VALUES (1,'a''b');")
        Next
        TestDb.Exec(sql.ToString())
        Return name
    End Function

    <Fact>
    Public Sub HourlyBackupRotatesAndKeepsTheYearCopy()
        ' 80 tables, above the 60 at which a full backup refuses.
        Dim db As String = School("ab_simsdb_hourly", 80)
        XModule.CreateHourly(db)
        ' The second call moves the first file to the _1 name.
        XModule.CreateHourly(db)
        Dim hourly As String = Path.Combine(folder, db, "Hourly")
        ' The last table created, t80, appears in the current file, so the dump reaches the end of
        ' the database.
        Assert.Contains("INSERT INTO `t80`", File.ReadAllText(Path.Combine(hourly, "SIMS Partial Backup.bkp")))
        Assert.True(File.Exists(Path.Combine(hourly, "SIMS Partial Backup_1.bkp")))
        ' The year copy takes the current academic year as its name, with the slash turned into an
        ' underscore.
        Assert.True(File.Exists(Path.Combine(folder, db, "Yearly", "2024_2025.sql")))
    End Sub

    <Fact>
    Public Sub FullBackupRotatesAndReadsItsDumpTimeBack()
        Dim db As String = School("ab_simsdb_full", 61)
        Dim file As String = Path.Combine(folder, db, "SIMS Auto backup.bkp")
        ' Before any backup exists, the read-back time is more than two days old.
        Assert.True(XModule.LastBackupTime(file) < Now.AddDays(-2))
        XModule.CreateBackup(db)
        XModule.CreateBackup(db)
        Assert.Equal("", XModule.ErrorMsg)
        Assert.True(IO.File.Exists(Path.Combine(folder, db, "SIMS Auto backup_1.bkp")))
        ' After two backups the newest file's dump time lies within the last two minutes.
        Assert.InRange(XModule.LastBackupTime(file), Now.AddMinutes(-2), Now)
        ' Create Backup in the tray menu forces a full backup of every school database of the next pass, though none is due.
        Dim db2 As String = School("ab_simsdb_full2", 61)
        ' db2's own backup here makes the routine's forced one its _1.
        XModule.CreateBackup(db2)
        SaveSettings.SettingsFile = Path.Combine(folder, "sims.simsettings")
        ' The settings name db as the database and the scratch folder as the backup location, with
        ' the password stored encrypted.
        IO.File.WriteAllText(SaveSettings.SettingsFile, "<config><Settings><server>127.0.0.1</server><uid>sims</uid><pwd>" & LicCrypt.Encrypt("sims", "abcdefgh") &
            "</pwd><db>" & db & "</db><bkt>2:30 PM</bkt><bkl>" & folder & "</bkl></Settings></config>")
        ' RunBackup forces the full backups; AppOpen keeps the routine's loop going.
        XModule.RunBackup = True
        XModule.AppOpen = True
        XModule.RunRoutine()
        Dim t0 As Date = Now
        ' Polls for up to 90 seconds for db's third file and db2's second.
        While Not (IO.File.Exists(Path.Combine(folder, db, "SIMS Auto backup_2.bkp")) AndAlso IO.File.Exists(Path.Combine(folder, db2, "SIMS Auto backup_1.bkp"))) AndAlso Now < t0.AddSeconds(90)
            Threading.Thread.Sleep(200)
        End While
        ' Clearing AppOpen lets the routine's thread end, so the Join can succeed.
        XModule.AppOpen = False
        Assert.True(XModule.Bth.Join(30000))
        Assert.True(IO.File.Exists(Path.Combine(folder, db, "SIMS Auto backup_2.bkp")))
        Assert.True(IO.File.Exists(Path.Combine(folder, db2, "SIMS Auto backup_1.bkp")))
    End Sub

    <Fact>
    Public Sub FullBackupRefusesADatabaseOfSixtyTables()
        Dim db As String = School("ab_simsdb_small", 60)
        ' The window's timers show the balloons while the backup runs on its own thread, as the routine runs it.
        ' Mono may show the window while it is made (its Load starts the routine): with AppOpen off that routine ends at once.
        XModule.AppOpen = False
        ' AppOpen is already off, so the routine the form's Load starts ends at once.
        Dim f As New MainForm
        ' The tray icon is a private field, reached through reflection.
        Dim icon = CType(GetType(MainForm).GetField("notifyIcon1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), NotifyIcon)
        Dim balloons As New List(Of String)
        ' The backup runs on its own thread so this one can pump the timers that set the balloon
        ' text.
        Dim worker As New Threading.Thread(Sub() XModule.CreateBackup(db))
        worker.Start()
        Dim done As Date = Date.MaxValue
        ' Pumping goes on for one second after the worker ends, so a balloon set last is still
        ' caught.
        While Now < done
            Application.DoEvents()
            ' Each change of balloon text is recorded once.
            If balloons.LastOrDefault() <> icon.BalloonTipText Then balloons.Add(icon.BalloonTipText)
            If done = Date.MaxValue AndAlso Not worker.IsAlive Then done = Now.AddSeconds(1)
            Threading.Thread.Sleep(20)
        End While
        f.Dispose()
        Assert.Single(balloons, Function(b) b.Contains("corrupt"))
        Assert.DoesNotContain(balloons, Function(b) b.Contains("Successfully"))
        Assert.Equal("", XModule.ErrorMsg)
        Assert.False(File.Exists(Path.Combine(folder, db, "SIMS Auto backup.bkp")))
    End Sub

    <Fact>
    Public Sub ExitDuringAPassStopsTheBackups()
        Dim db As String = School("ab_simsdb_exit", 60)
        SaveSettings.SettingsFile = Path.Combine(folder, "sims.simsettings")
        File.WriteAllText(SaveSettings.SettingsFile, "<config><Settings><server>127.0.0.1</server><uid>sims</uid><pwd>" & LicCrypt.Encrypt("sims", "abcdefgh") &
            "</pwd><db>" & db & "</db><bkt>2:30 PM</bkt><bkl>" & folder & "</bkl></Settings></config>")
        ' backDB is cleared so the loop below can tell when the routine has taken up a database.
        XModule.AppOpen = True : XModule.backDB = ""
        Dim f As New MainForm
        ' Showing the form raises its Load, which starts the routine.
        f.Show()
        Dim t0 As Date = Now
        While XModule.backDB = "" AndAlso Now < t0.AddSeconds(30)
            Application.DoEvents()
        End While
        ' WithDialogs answers Yes and returns the texts of the dialogs shown: exactly the one exit
        ' question is expected.
        Assert.Equal({"Are you sure you want to exit the autobackup utility?"}, TestDb.WithDialogs(Sub() f.ExitToolStripMenuItemClick(Nothing, Nothing), DialogResult.Yes))
        ' The database in hand ends its step (at most its 10 s wait and the 5 s pause); then the worker stops.
        Assert.True(XModule.Bth.Join(30000))
    End Sub

    <Fact>
    Public Sub SettingsComeFromTheSharedStoreAndAMissingFolderFallsBack()
        SaveSettings.SettingsFile = Path.Combine(folder, "sims.simsettings")
        File.WriteAllText(SaveSettings.SettingsFile, "<config><Settings><server>127.0.0.1</server><uid>sims</uid><pwd>" & LicCrypt.Encrypt("sims", "abcdefgh") &
            "</pwd><db>simsdb</db><bkt>2:30 PM</bkt><bkl>" & Path.Combine(folder, "gone") & "</bkl></Settings></config>")
        ' The password is decrypted, "2:30 PM" gives hour 14, and the missing "gone" folder makes
        ' Dir fall back to SIMS Backup under My Documents.
        XModule.LoadConnectionSettings()
        Assert.Equal("sims", XModule.pwd)
        Assert.Equal(14, XModule.BackupTime.Hour)
        Assert.Equal(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "SIMS Backup"), XModule.Dir)
    End Sub
End Class
