' Runs an unattended MySQL backup loop on a background thread. RunRoutine starts Routine, which on
' each pass reloads settings, lists the matching databases and, for each one, checks dump headers
' through LastBackupTime to decide whether to call CreateHourly and CreateBackup. Shared module
' fields carry connection settings, the backup root, one-shot and status flags, and the last error
' text between this thread and its callers. AppOpen ends the loop, and RunBackup forces a full
' backup on the next pass.
Imports System
Imports System.Windows.Forms
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Module XModule
    ''' <summary>
    ''' Scheduled daily time for full backups, parsed from the "bkt" setting on every pass; if
    ''' parsing fails it becomes DateTime.MinValue.
    ''' </summary>
    Public BackupTime As DateTime
    Public backDB As String = ""
    Public Bth As System.Threading.Thread
    Public server As String = "dbhost.example"
    Public uid As String = "mysqluser"
    Public pwd As String = ""
    Public db As String = "simsdb"
    Public Ver As String = "3.0.9"
    ''' <summary>
    ''' Backup root folder, overwritten by LoadConnectionSettings on every pass.
    ''' </summary>
    Public Dir As String = "c:\"
    Public theme As Integer = 1
    Public xslt As String() = New String(2) {}
    ''' <summary>
    ''' Routine checks this between databases and before each pass, so clearing it stops the loop
    ''' within one sleep interval.
    ''' </summary>
    Public AppOpen As Boolean = True
    ''' <summary>
    ''' Holds only the most recent failure; each new error overwrites it.
    ''' </summary>
    Public ErrorMsg As String = ""

    ''' <summary>
    ''' Returns 0 for Nothing, DBNull, empty or unparsable input. Otherwise it strips spaces and
    ''' turns commas into dots before parsing with the current thread culture: "1 234,50" becomes
    ''' "1234.50", which is 1234.5 under en-US.
    ''' </summary>
    Public Function xVal(ByVal xvalue As Object) As Decimal
        Try
            Dim sval As String = ""
            If xvalue Is Nothing OrElse xvalue Is DBNull.Value OrElse xvalue.ToString() = "" Then
                sval = "0"
            Else
                sval = xvalue.ToString()
            End If

            If sval.Contains(" ") Then
                sval = sval.Replace(" ", "")
            End If

            If sval.Contains(",") Then
                sval = sval.Replace(",", ".")
            End If

            Dim v As Decimal = 0

            If (sval = "") Then
                Return 0
            ElseIf Decimal.TryParse(sval, v) Then
                Return v
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' True only while CreateBackup is past the table-count check and exporting.
    ''' </summary>
    Public running As Boolean = False
    ''' <summary>
    ''' One-shot request for a full backup: Routine copies it and clears it at the start of a pass.
    ''' </summary>
    Public RunBackup As Boolean = False
    Public Sub RunRoutine()
        Bth = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Routine))
        ' A background thread does not keep the process alive when the forms close.
        Bth.IsBackground = True
        Bth.Start()
    End Sub
    ''' <summary>
    ''' Returns an empty table when the query fails, so that pass of Routine backs nothing up and
    ''' ErrorMsg holds the cause.
    ''' </summary>
    Function getAllDBs() As DataTable
        Dim ConStr As String = "server=" + server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;convertzerodatetime=true;"

        Dim dTable As New DataTable
        Dim Qy As String = "SELECT schema_name FROM information_schema.schemata WHERE lcase(schema_name) LIKE '%simsdb%' AND lcase(schema_name) NOT LIKE '%_pictures'"
        Try
            Using DA As New MySqlDataAdapter(Qy, ConStr)
                DA.Fill(dTable)
            End Using
        Catch ex As Exception
            'if exist the datatable contains all Database
            ErrorMsg = "Could not list databases: " + ex.Message
        End Try
        Return dTable
    End Function

    ''' <summary>
    ''' Each database is handled in sequence with a 5-second pause, and each pass is followed by a
    ''' 60-second wait, so backups are checked roughly once a minute.
    ''' </summary>
    Public Sub Routine()
        While AppOpen
            LoadConnectionSettings()
            Dim DT As DataTable = getAllDBs()
            Dim ForceRun As Boolean = RunBackup
            If ForceRun = True Then
                RunBackup = False
            End If
            For i1 As Integer = 0 To DT.Rows.Count - 1
                Dim DBN As String = DT.Rows(i1).Item(0).ToString
                backDB = DBN

                'Auto Hourly backup
                Dim PBkDate As DateTime = LastBackupTime(Dir & "\" & DBN & "\Hourly\SIMS Partial Backup.bkp")
                ' A missing or unreadable partial backup yields a time three days back, so the
                ' hourly backup runs at once.
                If PBkDate < DateTime.Now.AddHours(-1) Then
                    CreateHourly(DBN)
                End If

                'Auto Backup
                Dim yBackupDTime As DateTime = BackupTime.AddDays(-1)

                Dim BkDate As DateTime = LastBackupTime(Dir & "\" & DBN & "\SIMS Auto backup.bkp")
                Dim Run As Boolean = False
                ' Either the last full dump is over a day old, or the scheduled time has passed
                ' and the dump predates it. Example: schedule 18:00, last dump 09:00 the same day,
                ' now 18:01 gives Run = True. If BackupTime failed to parse (MinValue), only the
                ' 24-hour rule can fire.
                If BkDate < DateTime.Now.AddDays(-1) Then
                    Run = True
                ElseIf (DateTime.Now > BackupTime) And (BkDate < BackupTime) Then
                    Run = True
                End If
                ' The flag is read once per pass, so every database handled in this pass
                ' gets the forced backup.
                If ForceRun = True Then
                    Run = True
                End If
                If Run = True AndAlso AppOpen Then
                    CreateBackup(DBN)
                End If
                System.Threading.Thread.Sleep(5000)
                ' After Exit no connection is opened: under Mono one opened while the program shuts down never returns.
                If Not AppOpen Then Exit Sub
            Next
            System.Threading.Thread.Sleep(60000)
        End While
    End Sub

    ''' <summary>
    ''' Does nothing when the backup root is missing. Any failure is recorded and stalls the loop
    ''' for 10 seconds.
    ''' </summary>
    Public Sub CreateHourly(ByVal cDB As String)
        If Directory.Exists(Dir) Then
            Try
                Dim bdir As String = Dir & "\" & cDB & "\Hourly"
                If Not Directory.Exists(bdir) Then
                    Directory.CreateDirectory(bdir)
                End If

                Dim ConStr As String = "server=" + server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & cDB & ";CharSet=utf8;convertzerodatetime=true;"
                Dim MySbcB As New MelreTra_MySQL_Backup(ConStr)
                ' The dump text is read from MySbcB.sb after this call.
                MySbcB.ExportStart()

                Dim HourlyFileName As String = bdir & "\SIMS Partial Backup.bkp"
                If File.Exists(HourlyFileName) Then
                    ' Keeps 24 older generations. Deletes _24, then shifts from oldest to newest
                    ' (_23→_24 … _0→_1) so no move lands on an existing file, and finally renames
                    ' the current file to _1.
                    Dim xh = 24
                    Dim npt As String = bdir & "\SIMS Partial Backup_" & xh & ".bkp"
                    If File.Exists(npt) Then
                        File.Delete(npt)
                    End If
                    Dim opt As String = ""

                    For n As Integer = 0 To xh - 1
                        npt = bdir & "\SIMS Partial Backup_" & xh - n & ".bkp"
                        opt = bdir & "\SIMS Partial Backup_" & xh - n - 1 & ".bkp"
                        If File.Exists(opt) Then
                            File.Move(opt, npt)
                        End If
                    Next
                    npt = bdir & "\SIMS Partial Backup_1.bkp"
                    opt = bdir & "\SIMS Partial Backup.bkp"
                    If File.Exists(opt) Then
                        File.Move(opt, npt)
                    End If
                End If
                ' Written fresh after rotation, so its dump-time header is what the next hourly
                ' check reads.
                File.WriteAllText(bdir & "\SIMS Partial Backup.bkp", MySbcB.sb.ToString, System.Text.Encoding.UTF8)

                Dim xBackupFile As String = bdir & "\SIMS Partial Backup.bkp"

                'Copy to Yearly BAckup Directory

                Dim bdir2 = Dir & "\" & cDB & "\Yearly"
                If Not Directory.Exists(bdir2) Then
                    Directory.CreateDirectory(bdir2)
                End If

                ' Overwrites one file per academic-year name, so the Yearly folder holds the
                ' latest hourly dump for each year.
                File.Copy(xBackupFile, bdir2 & "\" & removeSpecialChar(MySbcB.MyAcademicYearName) & ".sql", True)
            Catch ex As Exception
                ErrorMsg = "Hourly backup error: " + ex.Message
                System.Threading.Thread.Sleep(10000) ' wait 10 seconds
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Replaces every character that is not an ASCII letter, digit or underscore with "_", keeping
    ''' the length: "2023/2024" becomes "2023_2024".
    ''' </summary>
    Public Function removeSpecialChar(ByVal str As String) As String
        Dim OutDT As String = "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ_"
        Dim sb As New Text.StringBuilder
        For ix As Integer = 0 To str.Length - 1
            If Not OutDT.Contains(str(ix)) Then
                sb.Append("_")
            Else
                sb.Append(str(ix))
            End If
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Refuses to back up when the root is missing, the clock is implausibly early, the server
    ''' cannot be reached, or the table count is too low. Each refusal records ErrorMsg and, except
    ''' one connection-state case, waits 10 seconds.
    ''' </summary>
    Public Sub CreateBackup(ByVal cDB As String)
        If Not Directory.Exists(Dir) Then
            ErrorMsg = "Backup directory does not exist"
            System.Threading.Thread.Sleep(10000) ' wait 10 seconds
            Exit Sub
        End If
        Dim crrDate As Date = Date.Today
        Dim tstDate As New Date(2024, 3, 21)
        If crrDate < tstDate Then
            ErrorMsg = "System time is not correct, Auto Backup is stopped."
            System.Threading.Thread.Sleep(10000) ' wait 10 seconds
            Exit Sub
        End If
        Dim ConStr As String = "server=" + server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & cDB & ";CharSet=utf8;convertzerodatetime=true;"

        ' Opening and closing a throwaway connection first fails fast on bad credentials or host
        ' before any file is rotated.
        Using conn As New MySqlConnection(ConStr)
            Try
                conn.Open()
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                Else
                    ErrorMsg = "Could not Open Connection to Database"
                    Exit Sub
                End If
            Catch ex As Exception
                ErrorMsg = ex.Message
                System.Threading.Thread.Sleep(10000) ' wait 10 seconds
                Exit Sub
            End Try
        End Using

        Try
            ' Fixes formatting for the export on this thread. Because Routine runs on the same
            ' thread, later DateTime.Parse calls in LastBackupTime also use en-US afterwards.
            System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
            System.Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")

            Using connMX As New MySqlConnection(ConStr)
                Using CMDMX As New MySqlCommand()
                    CMDMX.Connection = connMX
                    connMX.Open()
                    ' This sets a server-wide variable and needs privilege for it. If it fails,
                    ' the backup goes on without it.
                    CMDMX.CommandText = "SET GLOBAL max_allowed_packet = 1024*1024*1024*1024*1024"
                    Try
                        CMDMX.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    connMX.Close()
                End Using
            End Using

            Dim numTables As Integer = 0
            Using connTbs As New MySqlConnection(ConStr)
                Using CMDTbs As New MySqlCommand()
                    CMDTbs.Connection = connTbs
                    connTbs.Open()
                    CMDTbs.CommandText = "SELECT COUNT(*) as numTables FROM information_schema.tables WHERE table_schema = @schema;"
                    CMDTbs.Parameters.AddWithValue("@schema", cDB)
                    ' ExecuteScalar returns the COUNT(*) as an object that is converted implicitly
                    ' to Integer.
                    numTables = CMDTbs.ExecuteScalar()
                    connTbs.Close()
                End Using
            End Using
            ' A database with 60 or fewer tables takes the Else branch and is not exported.
            If numTables > 60 Then
                ' Set only for a database backed up, so a refused one shows its error and no success balloon.
                ' Every path after this reaches the reset at the end, because the Try catches all exceptions.
                running = True
                If Not Directory.Exists(Dir & "\" & cDB) Then
                    Directory.CreateDirectory(Dir & "\" & cDB)
                End If

                Dim BackupFileName As String = Dir & "\" & cDB & "\SIMS Auto backup.bkp"

                If File.Exists(BackupFileName) Then
                    ' Shifts from the oldest down (_30→_31, then _29→_30, … _1→_2), deleting any
                    ' target first, so up to 31 numbered copies exist beside the current file. A
                    ' failed move is logged and the loop continues.
                    Dim CDX As Integer = 30
                    For i As Integer = 0 To CDX - 1
                        Try
                            Dim dOld As String = Dir & "\" & cDB & "\SIMS Auto backup_" & CDX - i & ".bkp"
                            Dim dNew As String = Dir & "\" & cDB & "\SIMS Auto backup_" & CDX - i + 1 & ".bkp"

                            If File.Exists(dOld) Then
                                If File.Exists(dNew) Then
                                    File.Delete(dNew)
                                End If
                                File.Move(dOld, dNew)
                            End If
                        Catch ex As Exception
                            ErrorMsg = ex.Message
                            System.Threading.Thread.Sleep(10000) ' wait 10 seconds
                        End Try
                    Next
                    ' Frees the base name so the new export does not collide with the previous
                    ' one.
                    File.Move(BackupFileName, Dir & "\" & cDB & "\SIMS Auto backup_1.bkp")
                End If

                ' Writes both table structure and row data to the base file name.
                Dim MyBackup As New MySqlBackup(ConStr)
                MyBackup.BackupRowsData = True
                MyBackup.BackupTableStructure = True
                MyBackup.Export(BackupFileName)
            Else
                ErrorMsg = "The database [" + cDB + "] is detected to be corrupt or in an inconsistent state" + vbCrLf + "Backup NOT done"
                System.Threading.Thread.Sleep(10000) ' wait 10 seconds
            End If
        Catch ex As Exception
            ErrorMsg = ex.Message
            System.Threading.Thread.Sleep(10000) ' wait 10 seconds
        End Try


        running = False
    End Sub


    ''' <summary>
    ''' Scans at most the first 12 lines for the dump-time header and parses the text after its
    ''' 14-character prefix. A missing file, an absent header or a parse failure all return a time
    ''' three days back, which makes the callers treat the backup as due.
    ''' </summary>
    Public Function LastBackupTime(ByVal filePath As String) As DateTime
        Dim Tdiff As DateTime = DateTime.Now.AddDays(-3)
        If Not File.Exists(filePath) Then
            Return Tdiff
        End If
        Try
            Dim xcons As Integer = 0
            Using objReader = New IO.StreamReader(filePath)
                Do While objReader.Peek() >= 0

                    Dim sLine As String = objReader.ReadLine()
                    If sLine.StartsWith("-- Dump time:") Then
                        sLine = sLine.Substring(14)
                        Tdiff = DateTime.Parse(sLine)
                        Exit Do
                    Else
                        If xcons > 10 Then
                            Exit Do
                        Else
                            xcons += 1
                        End If
                    End If
                Loop
            End Using
        Catch ex As Exception
            ErrorMsg = ex.Message
            ' A parse or read error also pauses the backup thread for 10 seconds before the
            ' default is returned.
            System.Threading.Thread.Sleep(10000) ' wait 10 seconds
        End Try
        Return Tdiff
    End Function

    ''' <summary>
    ''' A missing or nonexistent "bkl" folder falls back to a folder under the user's Documents,
    ''' which is created if needed.
    ''' </summary>
    Public Sub LoadConnectionSettings()
        server = SaveSettings.GetSetting("server", "")
        uid = SaveSettings.GetSetting("uid", "")
        db = SaveSettings.GetSetting("db", "")
        pwd = SaveSettings.GetSetting("pwd", "")
        Dir = SaveSettings.GetSetting("bkl", "")

        If Not Directory.Exists(Dir) Then
            Dir = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "SIMS Backup")
            If Not Directory.Exists(Dir) Then
                Directory.CreateDirectory(Dir)
            End If
        End If
        ' TryParse sets BackupTime to DateTime.MinValue when "bkt" is empty or invalid, which
        ' disables the scheduled-time rule in Routine.
        DateTime.TryParse(SaveSettings.GetSetting("bkt", ""), BackupTime)
    End Sub

End Module
