''' <summary>
''' Creates and migrates the application's MySQL schema, and keeps student photos in a companion
''' database named after the main database plus "_pictures". Every routine builds its connection
''' from the shared server, uid, pwd and db values. DBSQL runs statement batches through TalneVel's
''' transaction calls and shows errors in a message box instead of throwing. The picture routines
''' call CheckPictureSchema first, and it calls CreatePicsDB when the photo table is not found.
''' UPdataDB case 1 is the upgrade path: TableExists or ColumnType guards each step so it can be
''' rerun, and the run updates public progress counters before writing the application version into
''' profile.
''' </summary>
Module DB_Structure
    ''' <summary>
    ''' MySqlBackup instance kept at module level; only the file-import branch of DBSQLxx assigns
    ''' and uses it.
    ''' </summary>
    Private mb As MySql.Data.MySqlClient.MySqlBackup
    ''' <summary>
    ''' Expected number of progress steps; UPdataDB resets it to 140 when it starts, so 60 only
    ''' holds before the first upgrade run.
    ''' </summary>
    Public _UpgradeCount As Integer = 60
    ''' <summary>
    ''' Progress steps finished so far. UPdataDB restarts it at 1 and adds 1 after each migration
    ''' block, and also once per table or academic year inside the larger blocks.
    ''' </summary>
    Public _upgradeDone As Integer = 0
    ''' <summary>
    ''' UPdataDB sets this True both when the upgrade finishes and when the stored version is
    ''' already current, so anything watching the progress can stop waiting in either case.
    ''' </summary>
    Public _upgradeComplete As Boolean = False
    ''' <summary>
    ''' Writes str to fn as text, replacing any existing file so the import reads only the current
    ''' script; File.CreateText encodes the text as UTF-8.
    ''' </summary>
    Public Sub createfile(ByVal fn As String, ByVal str As String)
        If System.IO.File.Exists(fn) Then
            System.IO.File.Delete(fn)
        End If
        Using oStreamWriter As System.IO.StreamWriter = System.IO.File.CreateText(fn)
            oStreamWriter.Write(str)
            oStreamWriter.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Creates the photo database and its students table if they are missing. IF NOT EXISTS makes
    ''' repeated calls harmless, which is why other routines call it after failures and at the end
    ''' of the upgrade.
    ''' </summary>
    Public Sub CreatePicsDB(Optional ByVal cdb As String = "")
        ' An empty argument falls back to the main database name, so the default call creates
        ' db_pictures.
        If cdb = "" Then cdb = db
        Try
            ' The connection opens on cdb itself while the script creates cdb_pictures, so cdb
            ' must already exist; the USE statement then switches the session to the new database.
            Dim mycon As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & cdb & ";CharSet=utf8;"

            ' snum is varchar(50) here, the width that UPdataDB later widens older photo tables
            ' to. photo is nullable because PicDel clears it rather than deleting the row, and upd
            ' defaults to 1.
            Dim sql As String = "CREATE DATABASE IF NOT EXISTS " & cdb & "_pictures;" & vbCrLf & _
                                "USE " & cdb & "_pictures;" & vbCrLf & _
                                "CREATE TABLE IF NOT EXISTS `students` (" & vbCrLf & _
                                "  `snum` varchar(50) COLLATE utf8_bin NOT NULL," & vbCrLf & _
                                "  `photo` MEDIUMBLOB NULL," & vbCrLf & _
                                "  `upd` TINYINT(1) DEFAULT 1," & vbCrLf & _
                                "  PRIMARY KEY (`snum`)" & vbCrLf & _
                                ") ENGINE=MyISAM DEFAULT CHARSET=utf8 COLLATE=utf8_bin;"
            ' Goes through the explicit-connection path of DBSQL, whose error box appears only
            ' when LoggedIn is True.
            DBSQL(sql, mycon)
        Catch ex As Exception
            ' DBSQL reports its own query failures, so this handler only sees errors raised
            ' outside the query itself.
            MessageBox.Show(ex.Message, "Create Pic DB Error")
        End Try
    End Sub

    ''' <summary>
    ''' Runs every statement in SQLs, in order, inside one transaction and returns True only after
    ''' CommitTransaction succeeds. Any exception calls RollbackTransaction, shows the message
    ''' together with the command text that was current, and leaves the result False. An empty list
    ''' still begins and commits a transaction and returns True.
    ''' </summary>
    Public Function DBSQL(ByVal SQLs As List(Of String), Optional ByVal conn_str As String = "", Optional ByVal onfly As Boolean = True) As Boolean
        DBSQL = False
        ' A non-empty conn_str is used exactly as given, with no command timeout added.
        If conn_str <> "" Then
            Using LNCon As New TalneVel(conn_str)
                Try
                    LNCon.InitializeTransaction()
                    For i As Integer = 0 To SQLs.Count - 1
                        LNCon.ExecuteTransaction(SQLs(i))
                    Next
                    LNCon.CommitTransaction()
                    Return True
                Catch ex As Exception
                    LNCon.RollbackTransaction()
                    MessageBox.Show(ex.Message & vbCrLf & LNCon.Command.CommandText, "Error Executing Data Definition Query")
                End Try
            End Using
            ' Reached only after a failure, since success returns inside the Using block; the
            ' initial False stands.
            Exit Function
        End If
        ' Default path: the main database with a 3600-second command timeout, so long ALTER TABLE
        ' statements on large tables are not cut off by the client.
        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;"
        sConstr &= "default command timeout=3600;"

        Using LNCon As New TalneVel(sConstr)
            Try
                LNCon.InitializeTransaction()
                For i As Integer = 0 To SQLs.Count - 1
                    LNCon.ExecuteTransaction(SQLs(i))
                Next
                LNCon.CommitTransaction()
                Return True
            Catch ex As Exception
                LNCon.RollbackTransaction()
                MessageBox.Show(ex.Message & vbCrLf & LNCon.Command.CommandText, "Error Executing Data Definition Query:")
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Single-statement form with the same transaction and error handling as the list overload, but
    ''' with no result. UPdataDB uses it for most guarded schema changes, so a failure shows a
    ''' message and the upgrade carries on with the next step.
    ''' </summary>
    Public Sub DBSQL(ByVal str As String, Optional ByVal conn_str As String = "", Optional ByVal onfly As Boolean = True)
        If conn_str <> "" Then
            Using LNCon As New TalneVel(conn_str)
                Try
                    LNCon.InitializeTransaction()
                    LNCon.ExecuteTransaction(str)
                    LNCon.CommitTransaction()
                Catch ex As Exception
                    LNCon.RollbackTransaction()
                    ' On the explicit-connection path the error box is shown only when LoggedIn is
                    ' True; otherwise the failure passes silently.
                    If LoggedIn Then MessageBox.Show(ex.Message & vbCrLf & str, "Error Executing Data Definition Query")
                End Try
            End Using
            Exit Sub
        End If

        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;"
        sConstr &= "default command timeout=3600;"

        Using LNCon As New TalneVel(sConstr)
            Try
                LNCon.InitializeTransaction()
                LNCon.ExecuteTransaction(str)
                LNCon.CommitTransaction()
            Catch ex As Exception
                LNCon.RollbackTransaction()
                ' The default path always shows the error, including the failing statement text.
                MessageBox.Show(ex.Message & vbCrLf & str, "Error Executing Data Definition Query:")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Runs a multi-statement SQL script. With onfly, the default, it splits the script itself and
    ''' executes each statement over one connection. Otherwise it writes the script to a temporary
    ''' file and passes that file to MySqlBackup.Import.
    ''' </summary>
    Public Sub DBSQLxx(ByVal str As String, Optional ByVal constr As String = "", Optional ByVal onfly As Boolean = True)
        Try
            ' The module connection string is the fallback for constr, and it is also the string
            ' the import branch uses.
            Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;"

            If constr = "" Then constr = sConstr

            If onfly Then
                Try
                    Using myconct As New MySql.Data.MySqlClient.MySqlConnection(constr)
                    Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                    myCommand = New MySql.Data.MySqlClient.MySqlCommand
                    myCommand.Connection = myconct
                    myconct.Open()
                    ' The script is turned back into a stream so it can be read line by line
                    ' through a StreamReader.
                    Dim bs() As Byte = New Text.UTF8Encoding().GetBytes(str)
                    Dim ms As New System.IO.MemoryStream(bs)
                    Dim sqlQuery As New System.Text.StringBuilder

                    Using reader As System.IO.TextReader = New System.IO.StreamReader(ms)
                        Dim line As String = ""
                        While (Not line Is Nothing)
                            line = reader.ReadLine()
                            If line Is Nothing Then
                                Exit While
                            End If
                            ' Blank lines and lines starting with -- are skipped. Other lines
                            ' accumulate until one ends with a semicolon, which marks the end of a
                            ' statement. For example, a script of "-- note", "CREATE TABLE t (id
                            ' INT);" and "INSERT INTO t VALUES (1);" runs two commands.
                            If Not (line.Length = 0 Or line.StartsWith("--")) Then
                                sqlQuery.Append(line)
                                If line.EndsWith(";") Then
                                    myCommand.CommandText = sqlQuery.ToString()
                                    myCommand.ExecuteNonQuery()
                                    ' A fresh builder starts the next statement; text after the
                                    ' last semicolon is never executed.
                                    sqlQuery = New System.Text.StringBuilder()
                                End If
                            End If
                        End While
                    End Using
                    myconct.Close()
                    End Using
                Catch ex As Exception
                    ' A failure stops the remaining statements, while the earlier ones stay
                    ' executed because no transaction is used here.
                    MessageBox.Show(ex.Message, "Error Creating Extra databases")
                End Try
            Else
                ' Temporary script file in the application folder, deleted after the import.
                Dim tmpfn As String = Application.StartupPath & "\tempsql.tmp"

                mb = New MySql.Data.MySqlClient.MySqlBackup(sConstr)

                createfile(tmpfn, str)

                mb.Import(tmpfn)

                System.IO.File.Delete(tmpfn)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves photos stored in the students table into the photo database. Each non-null photo is
    ''' upserted there through PicSave and then nulled at the source, and the SELECT picks only
    ''' non-null photos, so a moved student is not picked again. An empty ID moves all students; a
    ''' non-empty ID moves only that student.
    ''' </summary>
    Public Sub TransferPic(Optional ByVal ID As String = "")
        ' Makes sure the destination table exists before anything is copied.
        CheckPictureSchema()
        Using LNCon As New TalneVel
            Try
                If ID = "" Then LNCon.SQL = "SELECT * FROM students WHERE photo IS NOT NULL;" Else LNCon.SQL = "SELECT * FROM students WHERE photo IS NOT NULL AND snum = @1;"
                LNCon.InitializeCommand()
                ' The parameter is added only when the filtered SQL that uses @1 was chosen.
                If ID <> "" Then LNCon.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, ID)
                LNCon.OpenConnection()

                LNCon.DataReader = LNCon.Command.ExecuteReader()

                If LNCon.DataReader.HasRows Then
                    While LNCon.DataReader.Read()
                        ' Errors for a single row are swallowed, so one bad record does not stop
                        ' the rest of the transfer.
                        Try
                            ' TryCast yields Nothing when the column does not hold a byte array.
                            ' In that case nothing is copied, but the source photo is still
                            ' cleared below.
                            Dim imageData As Byte() = TryCast(LNCon.DataReader("photo"), Byte())
                            If imageData IsNot Nothing Then
                                ' PicCount returns 0 or 1 because snum is the photo table's
                                ' primary key, so the flag passed on is True exactly when no row
                                ' exists yet.
                                If PicCount(LNCon.DataReader("snum")) = 0 Then
                                    PicSave(LNCon.DataReader("snum").ToString, imageData, True)
                                Else
                                    PicSave(LNCon.DataReader("snum").ToString, imageData, False)
                                End If
                            End If
                            ' Single quotes in the student number are doubled so the number fits
                            ' inside the quoted literal.
                            RunQuery("UPDATE students SET photo=null WHERE snum='" & LNCon.DataReader("snum").ToString.Replace("'", "''") & "'", False, False)
                        Catch ex As Exception
                        End Try
                    End While
                End If
                LNCon.DataReader.Close()
                LNCon.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Stores one student's photo in the photo database with upd set to 1. INSERT ... ON DUPLICATE
    ''' KEY UPDATE replaces the photo when the student already has a row, so one statement serves
    ''' both new and existing students. MySQL reports 1 affected row for an insert and 2 for an
    ''' update, and that count is stored in intRowsAffected.
    ''' </summary>
    Public Sub PicSave(ByVal ID As String, ByVal pic As Byte(), Optional ByVal insert As Boolean = True)
        CheckPictureSchema()

        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;CharSet=utf8;"
        Using LNCon As New TalneVel(sConstr)
            Try
                LNCon.SQL = "INSERT INTO students (photo, snum, upd) VALUES (@1, @2, 1) ON DUPLICATE KEY UPDATE photo = @3, upd = 1;"
                LNCon.InitializeCommand()
                ' @1 and @3 carry the same bytes because the INSERT values and the UPDATE clause
                ' each need their own parameter.
                LNCon.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.MediumBlob, 100000, pic)
                LNCon.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, ID)
                LNCon.AddParameter("@3", MySql.Data.MySqlClient.MySqlDbType.MediumBlob, 100000, pic)
                LNCon.OpenConnection()
                intRowsAffected = LNCon.Command.ExecuteNonQuery()
                LNCon.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Clears a student's photo rather than deleting the row, and returns True when the UPDATE
    ''' affected at least one row; an unknown ID gives False.
    ''' </summary>
    Public Function PicDel(ByVal ID As String) As Boolean
        CheckPictureSchema()

        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;CharSet=utf8;"
        PicDel = False
        Using LNCon As New TalneVel(sConstr)
            Try
                LNCon.SQL = "UPDATE students SET photo=null WHERE snum = @2;"
                LNCon.InitializeCommand()
                LNCon.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, ID)
                LNCon.OpenConnection()
                intRowsAffected = LNCon.Command.ExecuteNonQuery()
                If intRowsAffected > 0 Then PicDel = True
                LNCon.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                ' After an error the photo schema is created if it is missing, so a later call can
                ' succeed; this call still returns False.
                CreatePicsDB()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Looks up the students table of db_pictures in information_schema and calls CreatePicsDB when
    ''' the count is zero. If db_pictures does not exist, the connection itself fails, the error is
    ''' swallowed and cnt stays 0. The database is then created, so this acts as lazy setup for
    ''' every picture routine.
    ''' </summary>
    Public Sub CheckPictureSchema()
        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;CharSet=utf8;"
        Dim cnt As Integer = 0
        Using LNCon As New TalneVel(sConstr)
            Try
                LNCon.SQL = "SELECT COUNT(*) as cnt FROM information_schema.tables WHERE table_schema = @1 AND table_name = 'students'"
                LNCon.InitializeCommand()
                LNCon.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.VarChar, 64, db & "_pictures")
                LNCon.OpenConnection()

                LNCon.DataReader = LNCon.Command.ExecuteReader()

                If LNCon.DataReader.HasRows Then
                    LNCon.DataReader.Read()
                    cnt = LNCon.DataReader("cnt")
                End If
                LNCon.DataReader.Close()
                LNCon.CloseConnection()
            Catch ex As Exception

            End Try
        End Using
        If cnt = 0 Then CreatePicsDB()
    End Sub

    ''' <summary>
    ''' Returns how many photo rows exist for ID. The primary key on snum limits this to 0 or 1, and
    ''' the result is also 0 when the query fails.
    ''' </summary>
    Public Function PicCount(ByVal ID As String) As Integer
        CheckPictureSchema()

        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;CharSet=utf8;"
        Dim cnt As Integer = 0
        Using LNCon As New TalneVel(sConstr)
            Try
                LNCon.SQL = "SELECT count(*) as cnt FROM students WHERE snum = @1;"
                LNCon.InitializeCommand()
                LNCon.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, ID)
                LNCon.OpenConnection()

                LNCon.DataReader = LNCon.Command.ExecuteReader()

                If LNCon.DataReader.HasRows Then
                    LNCon.DataReader.Read()
                    cnt = LNCon.DataReader("cnt")
                End If
                LNCon.DataReader.Close()
                LNCon.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
        Return cnt
    End Function

    ''' <summary>
    ''' Runs the schema upgrade, and only id 1 has steps. Some work runs on every call: the photo
    ''' database, missing results rows and the profile version columns. The stored profile version
    ''' is then compared with the application Version through UptoDate. When the application is
    ''' newer or nothing is stored, all migrations run and the new version is written at the end;
    ''' otherwise only completion is flagged.
    ''' </summary>
    Public Sub UPdataDB(ByVal id As Integer)
        ' Progress restarts at 1 of 140 expected steps before any work, so a watcher never sees
        ' the previous run's totals.
        _upgradeDone = 1
        _UpgradeCount = 140
        _upgradeComplete = False
        Select Case id
            Case 1
                ' Creates the photo table with snum varchar(10); the widening step near the end of
                ' the upgrade changes it to varchar(50).
                If Not DatabaseExists(db & "_pictures") Then
                    Dim str As String = "CREATE DATABASE IF NOT EXISTS " & db & "_pictures;" & vbCrLf & _
                                            "USE " & db & "_pictures;" & vbCrLf & _
                                            "CREATE TABLE IF NOT EXISTS `students` (" & vbCrLf & _
                                            "  `snum` varchar(10) COLLATE utf8_bin NOT NULL," & vbCrLf & _
                                            "  `photo` MEDIUMBLOB NULL," & vbCrLf & _
                                            "  `upd` TINYINT(1) DEFAULT 1," & vbCrLf & _
                                            "  PRIMARY KEY (`snum`)" & vbCrLf & _
                                            ") ENGINE=MyISAM DEFAULT CHARSET=utf8 COLLATE=utf8_bin;"
                    DBSQL(str)
                End If
                ' Counts pairs of subject offer and registration for the current academic year
                ' that have no results row. The LEFT JOIN leaves registration_students_snum NULL
                ' exactly where the results row is missing.
                Dim countSql As String = "SELECT COUNT(*) as c FROM subject_offers INNER JOIN registration ON (classes_id=class_series_classes_id AND series_id=class_series_series_id AND subject_status_id=1 AND acadyears_id=" & CurrentAcadYear & ") INNER JOIN students ON (snum=students_snum AND del = false)"

                ' Once subject_offers has ay_id, which the classesx step adds, offers are stored
                ' per year, so the count must also be limited to the current year's offers.
                If TableExists("subject_offers", "ay_id") Then
                    countSql = "SELECT COUNT(*) as c FROM subject_offers INNER JOIN registration ON (ay_id= " & CurrentAcadYear & " AND classes_id=class_series_classes_id AND series_id=class_series_series_id AND subject_status_id=1 AND acadyears_id=" & CurrentAcadYear & ") INNER JOIN students ON (snum=students_snum AND del = false)"
                End If

                countSql &= " LEFT JOIN results ON (registration_acadyears_id=acadyears_id AND subject_offers.subjects_id = results.subjects_id AND registration_students_snum=students_snum) WHERE registration_students_snum IS NULL"

                Dim dt As DataTable = getdatatable(countSql, "", True, 0)
                If dt.Rows.Count > 0 Then
                    ' Offers and students are read, and rows inserted, only when at least one pair
                    ' is missing.
                    If dt.Rows(0).Item(0) > 0 Then
                        Dim subjects As DataTable
                        ' The same ay_id check decides which offers are read; only offers with
                        ' subject_status_id 1 are used.
                        If countSql.Contains("ay_id") Then
                            subjects = getdatatable("SELECT subjects_id, classes_id, series_id, coef FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND subject_status_id = 1", "", True, 0)
                        Else
                            subjects = getdatatable("SELECT subjects_id, classes_id, series_id, coef FROM subject_offers WHERE subject_status_id = 1", "", True, 0)
                        End If

                        Dim success As Boolean = False
                        ' All inserts run in one transaction, so a failure rolls back every row
                        ' added in this pass.
                        Using LNCon As New TalneVel
                            Try
                                LNCon.InitializeTransaction()
                                Dim sqlt As String
                                Dim sqlr As String
                                For i As Integer = 0 To subjects.Rows.Count - 1
                                    sqlt = "SELECT students_snum FROM registration INNER JOIN students ON (snum=students_snum) WHERE del = false AND acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2}"
                                    With subjects.Rows(i)
                                        sqlt = String.Format(sqlt, CurrentAcadYear, .Item(1), .Item(2))
                                    End With
                                    Dim students As DataTable = getdatatable(sqlt, "", True, 0)
                                    For j As Integer = 0 To students.Rows.Count - 1
                                        ' INSERT IGNORE skips rows that already exist under the
                                        ' results key, so existing marks are kept and only missing
                                        ' rows are added.
                                        sqlr = "INSERT IGNORE INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES ({0}, {1}, '{2}', {3}, {4})"
                                        ' The coefficient is written with a dot as decimal
                                        ' separator; a value rendered as 1,5 under a comma culture
                                        ' becomes 1.5.
                                        sqlr = String.Format(sqlr, subjects.Rows(i).Item(0), CurrentAcadYear, students.Rows(j).Item(0).ToString.Replace("'", "''"), subjects.Rows(i).Item(1), subjects.Rows(i).Item(3).ToString.Replace(",", "."))
                                        LNCon.ExecuteTransaction(sqlr)
                                    Next
                                Next
                                LNCon.CommitTransaction()
                                success = True
                            Catch ex As Exception
                                LNCon.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error updating subjects registration")
                            End Try
                        End Using
                    End If
                End If

                If Save_Pics_in_schoolDB("") Then Save_Pics_in_schoolDB(False)

                ' These two columns are added before the version is read, so the Dlookup below
                ' also works on databases that predate them; a newly added version column defaults
                ' to 0.0.0.
                If Not TableExists("profile", "version") Then DBSQL("ALTER TABLE profile ADD COLUMN version varchar(20) NULL DEFAULT '0.0.0'")
                If Not TableExists("profile", "grn") Then DBSQL("ALTER TABLE profile ADD COLUMN grn varchar(100) NULL DEFAULT ''")

                Dim v As String = Dlookup("version", "profile", "id = 1", False)
                ' The migration block below runs only when UptoDate finds the application version
                ' newer than the stored one, or nothing stored.
                If UptoDate(v) Then

                    ' Photos still held in the main students table are moved to the photo database
                    ' first.
                    TransferPic()

                    _upgradeDone += 1

                    Dim constr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;"
                    Using myconct As New MySql.Data.MySqlClient.MySqlConnection(constr)
                        Using myCommand As New MySql.Data.MySqlClient.MySqlCommand
                            myCommand.Connection = myconct
                            myconct.Open()
                            ' The product is far above the server's maximum packet size, and MySQL
                            ' caps the value at its limit. Any failure is ignored, for example
                            ' when the account lacks the privilege to set a global variable. A
                            ' global setting applies to connections opened afterwards.
                            myCommand.CommandText = "SET GLOBAL max_allowed_packet=1024*1024*1024*1024*1024"
                            Try
                                myCommand.ExecuteNonQuery()
                            Catch ex As Exception
                            End Try
                            myconct.Close()
                        End Using
                    End Using

                    _upgradeDone += 1

                    ' The engine and character-set conversion runs only when greaterVersion does
                    ' not report Version as newer than 2.22.4.
                    If Not greaterVersion(Version, "2.22.4") Then
                        MsgBox(Version & " is older that version " & "2.22.4" & ", Database_authenticate structures will be updated")
                        Try
                            ' Each engine change goes through DBSQL's explicit-connection path
                            ' with a 600-second command timeout.
                            Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;default command timeout=600;"
                            Dim dtEngines As New DataTable
                            LoadDatatable2(dtEngines, "SELECT TABLE_NAME, ENGINE FROM information_schema.TABLES WHERE TABLE_SCHEMA = '" & db & "' AND ENGINE IS NOT NULL")
                            For i As Integer = 0 To dtEngines.Rows.Count - 1
                                ' Every table of the main database whose engine is not InnoDB is
                                ' converted one at a time. Views have a NULL engine and are
                                ' excluded by the query.
                                If dtEngines.Rows(i).Item("ENGINE").ToString <> "InnoDB" Then
                                    DBSQL("ALTER TABLE `" & dtEngines.Rows(i).Item("TABLE_NAME") & "` ENGINE = InnoDB", sConstr)
                                End If
                            Next
                            _upgradeDone += 1
                            ' Lists every table of the main database for the character-set pass.
                            Dim SQL1 As String = "SELECT table_name FROM information_schema.tables WHERE table_schema='" & db & "'"
                            Dim dt1 As DataTable = getdatatable(SQL1, "", True, 0)
                            Using LNCon As New TalneVel
                                Try
                                    LNCon.InitializeTransaction()
                                    Dim str As String
                                    For i As Integer = 0 To dt1.Rows.Count - 1
                                        ' Changes the table's default and then each of its
                                        ' character columns to utf8 with the binary collation. All
                                        ' tables share one transaction, and progress advances once
                                        ' per table.
                                        str = "ALTER TABLE {0} DEFAULT CHARACTER SET utf8 COLLATE utf8_bin;"
                                        str = String.Format(str, dt1.Rows(i).Item(0))
                                        LNCon.ExecuteTransaction(str)
                                        ' Only columns that have a collation, that is, character
                                        ' columns, are selected.
                                        Dim SQL2 As String = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, COLUMN_TYPE, IS_NULLABLE, COLUMN_DEFAULT FROM(INFORMATION_SCHEMA.COLUMNS) WHERE TABLE_SCHEMA = '{0}' AND TABLE_NAME = '{1}' AND NOT COLLATION_NAME IS NULL;"
                                        SQL2 = String.Format(SQL2, db, dt1.Rows(i).Item(0))
                                        Dim dt3 As DataTable = getdatatable(SQL2, "", True, 0)
                                        For j As Integer = 0 To dt3.Rows.Count - 1
                                            ' The full column type (enum values, char length), NOT NULL and the
                                            ' default (quoted by MariaDB) are restated, as MODIFY replaces them all.
                                            Dim colstr As String = "ALTER TABLE {0} MODIFY {1} {2}({3}) CHARACTER SET utf8 COLLATE utf8_bin{5}{6};"
                                            ' varchar columns are rebuilt from DATA_TYPE and
                                            ' length, so a 100-character column gives
                                            ' varchar(100). Other character types reuse the full
                                            ' COLUMN_TYPE, such as an enum's value list or text.
                                            If dt3.Rows(j).Item(1).ToString.ToLower <> "varchar" Then
                                                colstr = "ALTER TABLE {0} MODIFY {1} {4} CHARACTER SET utf8 COLLATE utf8_bin{5}{6};"
                                            End If
                                            ' Arguments 5 and 6 add NOT NULL and the current
                                            ' default only when the column has them. A NOT NULL
                                            ' varchar(20) column c with default 'x' gives MODIFY c
                                            ' varchar(20) CHARACTER SET utf8 COLLATE utf8_bin NOT
                                            ' NULL DEFAULT 'x'.
                                            colstr = String.Format(colstr, dt1.Rows(i).Item(0), dt3.Rows(j).Item(0), dt3.Rows(j).Item(1), dt3.Rows(j).Item(2), dt3.Rows(j).Item(3),
                                                                   If(dt3.Rows(j).Item(4).ToString = "NO", " NOT NULL", ""), If(IsDBNull(dt3.Rows(j).Item(5)), "", " DEFAULT " & dt3.Rows(j).Item(5).ToString))
                                            LNCon.ExecuteTransaction(colstr)
                                        Next
                                        _upgradeDone += 1
                                    Next
                                    ' The commit comes once after all tables, so a failure on any
                                    ' column rolls back the whole pass and skips the remaining
                                    ' tables.
                                    LNCon.CommitTransaction()
                                Catch ex As Exception
                                    LNCon.RollbackTransaction()
                                    MessageBox.Show(ex.Message, "Error changing Database characterset")
                                End Try
                            End Using
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Error updating database engines")
                        End Try

                    End If

                    ' From here on each block checks for its table or column before changing it,
                    ' so a rerun skips work already done. Progress advances whether or not the
                    ' block changed anything.
                    If Not TableExists("profile", "online_read_only") Then
                        DBSQL("ALTER TABLE profile ADD COLUMN online_read_only TINYINT(1) NOT NULL DEFAULT 0")
                    End If
                    _upgradeDone += 1


                    If Not TableExists("students", "oldstudent") Then
                        DBSQL("ALTER TABLE students ADD COLUMN oldstudent tinyint(1) NULL DEFAULT 0")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("students", "account") Then
                        DBSQL("ALTER TABLE students ADD COLUMN account decimal(10,0) NULL DEFAULT 0")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("staff", "off_days") Then
                        DBSQL("ALTER TABLE staff ADD COLUMN off_days varchar(100) NULL")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("classes", "rankmode") Then
                        DBSQL("ALTER TABLE classes ADD COLUMN rankmode int(2) NOT NULL DEFAULT 1")
                    End If
                    _upgradeDone += 1

                    ' comp_based is copied from each flagged section to its classes. A later step
                    ' drops sections.comp_based, so this step must stay ahead of that drop.
                    If Not TableExists("classes", "comp_based") Then
                        DBSQL("ALTER TABLE classes ADD COLUMN comp_based TINYINT(1) NOT NULL DEFAULT 0;")

                        Dim dtsections As DataTable = getdatatable("SELECT * FROM sections", "", True, 0)
                        For r As Integer = 0 To dtsections.Rows.Count - 1
                            ' The check covers a sections table that no longer has the column.
                            If dtsections.Columns.Contains("comp_based") Then
                                If CBool(dtsections.Rows(r).Item("comp_based")) Then
                                    DBSQL("UPDATE classes SET comp_based = 1 WHERE sections_id = " & dtsections.Rows(r).Item("id"))
                                End If
                            End If
                        Next

                    End If
                    _upgradeDone += 1

                    ' Introduces per-year data. classesx holds one row per academic year and
                    ' class, and subject_offers gains ay_id as part of its primary key. Existing
                    ' offers get ay_id 1 through the column default, and then every distinct offer
                    ' is copied to every academic year.
                    If Not TableExists("classesx") Then
                        Dim sqllist = New List(Of String)

                        Dim dtay As DataTable = getdatatable("SELECT id, year_start FROM acadyears", "", True, 0)
                        Dim dtcls As DataTable = getdatatable("SELECT id, comp_based, rct FROM classes", "", True, 0)
                        ' Read before the ALTER statements below, so the copy uses the offers as
                        ' they were; GROUP BY keeps one row per class, series and subject.
                        Dim dtso As DataTable = getdatatable("SELECT * FROM subject_offers GROUP BY classes_id, series_id, subjects_id", "", True, 0)
                        ' The three statements run as one DBSQL batch before the per-year inserts,
                        ' which depend on ay_id.
                        sqllist.Add("CREATE TABLE IF NOT EXISTS classesx(ayx INT(10) NOT NULL,clsx INT(10) NOT NULL,comp_basedx TINYINT(1) NOT NULL DEFAULT 0,rctx INT(11) NOT NULL DEFAULT 1,PRIMARY KEY (ayx, clsx));")
                        sqllist.Add("ALTER TABLE subject_offers ADD COLUMN ay_id int(11) NOT NULL DEFAULT 1 AFTER classes_id, ADD INDEX ay_id_idx (ay_id)")
                        ' The key must include ay_id so that the same offer can exist once per
                        ' academic year.
                        sqllist.Add("ALTER TABLE subject_offers DROP PRIMARY KEY, ADD PRIMARY KEY (subjects_id, classes_id, series_id, ay_id);")
                        DBSQL(sqllist)
                        sqllist.Clear()

                        Dim compdate As Date = New Date(2026, 8, 1)

                        For i As Integer = 0 To dtay.Rows.Count - 1

                            For j As Integer = 0 To dtcls.Rows.Count - 1

                                Dim comp As Integer = 0
                                Dim rct As String = dtcls.Rows(j).Item("rct").ToString
                                ' A NULL rct is written as the SQL literal NULL rather than as
                                ' empty text, which would leave a gap in the VALUES list.
                                If dtcls.Rows(j).Item("rct") Is DBNull.Value Then rct = "NULL"

                                ' comp_basedx is 1 only when the class has comp_based set and the
                                ' year starts after the fixed cutoff date.
                                If dtcls.Rows(j).Item("comp_based") AndAlso dtay.Rows(i).Item("year_start") > compdate Then comp = 1

                                sqllist.Add(String.Format("INSERT IGNORE INTO classesx (ayx, clsx, comp_basedx, rctx) VALUES ({0}, {1}, {2}, {3})", dtay.Rows(i).Item("id"), dtcls.Rows(j).Item("id"), comp, rct))

                            Next

                            ' Each offer row becomes an INSERT IGNORE for this year. For the year
                            ' whose id is 1, the rows already exist with ay_id 1 and are skipped.
                            For j As Integer = 0 To dtso.Rows.Count - 1

                                Dim sqla As New Text.StringBuilder
                                Dim sqlb As New Text.StringBuilder

                                sqla.Append("INSERT IGNORE INTO subject_offers (ay_id")

                                sqlb.Append(" VALUES (")
                                sqlb.Append(dtay.Rows(i).Item("id"))


                                For c As Integer = 0 To dtso.Columns.Count - 1
                                    ' ay_id is left out of the copied columns because this year's
                                    ' id is supplied first. This also keeps it from being listed
                                    ' twice if the source already had the column.
                                    If dtso.Columns(c).ColumnName <> "ay_id" Then
                                        sqlb.Append(", ")
                                        sqla.Append(", ").Append(dtso.Columns(c).ColumnName)
                                        Dim coltype As String = dtso.Columns(c).DataType.ToString
                                        coltype = coltype.Replace("System.", "")
                                        If dtso.Rows(j).Item(c) Is DBNull.Value Then
                                            sqlb.Append("NULL")
                                        Else
                                            ' Values are written according to their .NET type:
                                            ' Int32 as is, Decimal with a dot separator, anything
                                            ' else as a quoted string with doubled quotes, and
                                            ' DBNull as NULL. For year 3 and a row with
                                            ' subjects_id 4, classes_id 2 and coef 2.5, this
                                            ' yields INSERT IGNORE INTO subject_offers (ay_id,
                                            ' subjects_id, classes_id, coef) VALUES (3, 4, 2,
                                            ' 2.5);
                                            Select Case coltype.ToLower
                                                Case "int32"
                                                    sqlb.Append(dtso.Rows(j).Item(c))
                                                Case "decimal"
                                                    sqlb.Append(dtso.Rows(j).Item(c).ToString.Replace(",", "."))
                                                Case Else
                                                    sqlb.Append("'").Append(dtso.Rows(j).Item(c).ToString.Replace("'", "''")).Append("'")
                                            End Select
                                        End If
                                    End If
                                Next

                                sqla.Append(")")
                                sqlb.Append(");")

                                sqllist.Add(sqla.Append(sqlb.ToString).ToString)

                            Next
                            ' Each year's inserts run as one transaction batch; the list is then
                            ' cleared, and progress advances once per year.
                            DBSQL(sqllist)
                            sqllist.Clear()
                            _upgradeDone += 1
                        Next

                    End If
                    _upgradeDone += 1

                    ' The new ay column is filled from yr for existing payments.
                    If Not TableExists("payment", "ay") Then
                        DBSQL("ALTER TABLE payment ADD COLUMN ay int(11) AFTER yr")
                        DBSQL("UPDATE payment SET ay = yr WHERE ay IS NULL")
                    End If
                    _upgradeDone += 1

                    ' The column is dropped only after the comp_based copy above has read it.
                    If TableExists("sections", "comp_based") Then DBSQL("ALTER TABLE sections DROP COLUMN comp_based;")
                    _upgradeDone += 1

                    If Not TableExists("classes", "show_subj_count") Then
                        DBSQL("ALTER TABLE classes ADD COLUMN show_subj_count int(2) NOT NULL DEFAULT 0")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("iditem", "rendermode") Then
                        DBSQL("ALTER TABLE iditem ADD COLUMN rendermode int(2) NOT NULL DEFAULT 0")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("reportcardtemplates") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS reportcardtemplates(id INT AUTO_INCREMENT PRIMARY KEY,tname VARCHAR(150));")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("term") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS term (id INT AUTO_INCREMENT PRIMARY KEY,termname VARCHAR(150),weight DECIMAL(5, 2) NOT NULL);")
                        ' Seeds three terms of equal weight 1 when the table is first created.
                        DBSQL("INSERT INTO term (id, termname, weight) VALUES (1, 'First Term', 1), (2, 'Second Term', 1), (3, 'Third Term', 1);")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("exam") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS exam(id INT AUTO_INCREMENT PRIMARY KEY,e_term INT(10) NOT NULL,e_name VARCHAR(100) NOT NULL,e_exam TINYINT(1) NOT NULL DEFAULT 0,weight DECIMAL(5, 2) NOT NULL);")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("competency") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS competency(ay INT(10) NOT NULL,cls INT(10) NOT NULL,ser INT(10) NOT NULL,subj INT(10) NOT NULL,term INT(10) NOT NULL,corder INT(10) NOT NULL DEFAULT 1,description VARCHAR(255) NOT NULL,weight DECIMAL(5, 2) NOT NULL, PRIMARY KEY (ay, cls, ser, subj, term, corder));")
                        DBSQL("CREATE TABLE IF NOT EXISTS result_competency(c_ay INT(10) NOT NULL,c_snum VARCHAR(50) NOT NULL,c_subj INT(10) NOT NULL,c_term INT(10) NOT NULL,c_order INT(10) NOT NULL,c_weight DECIMAL(5, 2) NULL, c_mk DECIMAL(5, 2) NULL, addby VARCHAR(10) NULL, addtime DATETIME NULL, updby VARCHAR(10) NULL, updtime DATETIME NULL, upd TINYINT(1) NULL, PRIMARY KEY (c_ay, c_snum, c_subj, c_term, c_order));")
                    End If
                    _upgradeDone += 1

                    ' A competency table made before ay existed gets the column first, filled with
                    ' profile's currentyear, and then its key is rebuilt to include it. This
                    ' expects profile to have a row with id 1.
                    If Not TableExists("competency", "ay") Then
                        Dim sql1 As String = "SELECT currentyear FROM profile WHERE id = 1"
                        Dim dt1 As DataTable = getdatatable(sql1, "", True, 0)
                        Dim currentyear As Integer = dt1.Rows(0).Item("currentyear")
                        DBSQL("ALTER TABLE competency ADD COLUMN ay INT(10) NOT NULL FIRST;")
                        DBSQL("UPDATE competency SET ay = " & currentyear & ";")
                        DBSQL("ALTER TABLE competency DROP PRIMARY KEY, ADD PRIMARY KEY (ay, cls, ser, subj, term, corder);")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("test") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS test(id INT AUTO_INCREMENT PRIMARY KEY,t_exam INT(10) NOT NULL,t_name VARCHAR(100) NOT NULL,t_coef DECIMAL(5, 2) NOT NULL);")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("simsuser") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS simsuser(uhost VARCHAR(255) NOT NULL,uname VARCHAR(255) NOT NULL,upass VARCHAR(255) NOT NULL,PRIMARY KEY (uname, uhost));")
                    End If
                    ' LoggedIn stays False while database accounts are synced. Within this module
                    ' it hides DBSQL's error box on the explicit-connection path.
                    LoggedIn = False
                    ' Selects every server account except root and pma.
                    Dim dt2 As DataTable = getdatatable("SELECT Host, User FROM mysql.user WHERE (USER = 'root' OR USER = 'pma') = False", "", True, 0)

                    For u As Integer = 0 To dt2.Rows.Count - 1
                        ' INSERT IGNORE keeps an account already stored under the key (uname,
                        ' uhost) together with its stored password; new accounts are listed with
                        ' the default password.
                        DBSQL(String.Format("INSERT IGNORE INTO simsuser(uhost, uname, upass) VALUES ('{0}', '{1}', '{2}')", dt2.Rows(u).Item("Host").ToString.Replace("'", "''"), dt2.Rows(u).Item("User").ToString.Replace("'", "''"), "<DEFAULT_DB_USER_PASSWORD>"))
                    Next

                    ' The stored list is read again, so accounts listed before this run are
                    ' included as well.
                    dt2 = getdatatable("SELECT * FROM simsuser", "", True, 0)

                    Using LNCon As New TalneVel
                        Try
                            LNCon.InitializeTransaction()

                            Dim host As String, user As String, pass As String
                            ' Each stored account that the current server lacks is created with
                            ' its stored password, or the default when the stored one is empty. It
                            ' is then granted all privileges with grant option. Accounts that
                            ' already exist are left untouched.
                            For u As Integer = 0 To dt2.Rows.Count - 1
                                host = dt2.Rows(u).Item("uhost")
                                user = dt2.Rows(u).Item("uname")
                                pass = dt2.Rows(u).Item("upass").ToString()
                                If pass = "" Then pass = "<DEFAULT_DB_USER_PASSWORD>"

                                Dim dt3 As DataTable = getdatatable(String.Format("SELECT Host, User FROM mysql.user WHERE Host = '{0}' AND User = '{1}'", host.Replace("'", "''"), user.Replace("'", "''")), "", True, 0)

                                ' dt3 is empty when the server has no account for this user and
                                ' host pair.
                                If dt3.Rows.Count = 0 Then LNCon.ExecuteTransaction(String.Format("CREATE USER '{0}'@'{1}' IDENTIFIED BY '{2}';", user.Replace("'", "''"), host.Replace("'", "''"), pass.Replace("'", "''")))
                                If dt3.Rows.Count = 0 Then LNCon.ExecuteTransaction(String.Format("GRANT ALL PRIVILEGES ON *.* TO '{0}'@'{1}' WITH GRANT OPTION;", user.Replace("'", "''"), host.Replace("'", "''")))
                            Next
                            LNCon.CommitTransaction()
                        Catch ex As Exception
                            LNCon.RollbackTransaction()
                            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error Creating database users")
                        End Try
                    End Using

                    LoggedIn = True

                    _upgradeDone += 1

                    If Not TableExists("subject_test") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS subject_test (st_cls INT(10) NOT NULL,st_ser INT(10) NOT NULL,st_subj INT(10) NOT NULL,st_test INT(10) NOT NULL,st_coef DECIMAL(5, 2) NOT NULL,PRIMARY KEY (st_cls, st_ser, st_subj, st_test));")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("exam_result") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS exam_result(r_year INT(10) NOT NULL,r_snum VARCHAR(50) NOT NULL,r_subj INT(10) NOT NULL,r_test INT(10) NOT NULL,r_coef DECIMAL(5, 2) NOT NULL,r_mark DECIMAL(5, 2) NULL,PRIMARY KEY (r_year, r_snum, r_subj, r_test));")
                    End If
                    _upgradeDone += 1

                    ' Columns are added in groups, each checked by its first column, so a table
                    ' created by an earlier step gets whichever groups it lacks.
                    If Not TableExists("exam_result", "upd") Then DBSQL("ALTER TABLE exam_result ADD COLUMN upd TINYINT(1) NULL, ADD COLUMN updtime DATETIME NULL;")
                    If Not TableExists("exam_result", "addtime") Then DBSQL("ALTER TABLE exam_result ADD COLUMN addtime DATETIME NULL;")
                    If Not TableExists("exam_result", "addby") Then DBSQL("ALTER TABLE exam_result ADD COLUMN addby VARCHAR(10) NULL, ADD COLUMN updby VARCHAR(10) NULL;")
                    _upgradeDone += 1

                    If Not TableExists("class_council_item") Then DBSQL("CREATE TABLE IF NOT EXISTS class_council_item(id INT AUTO_INCREMENT PRIMARY KEY,cc_name VARCHAR(100) NOT NULL,cc_term INT(10) NULL,cc_type VARCHAR(50) NOT NULL);")
                    _upgradeDone += 1

                    If Not TableExists("class_council_record_test") Then DBSQL("CREATE TABLE IF NOT EXISTS `class_council_record_test` (`ccr_snum` VARCHAR(50) NOT NULL COLLATE 'utf8_bin',`ccr_year` INT(10) NOT NULL,`ccr_test` INT(10) NOT NULL,`ccr_item` INT(10) NOT NULL,`ccr_value` VARCHAR(500) NULL DEFAULT NULL COLLATE 'utf8_bin',PRIMARY KEY (`ccr_snum`, `ccr_year`, `ccr_test`, `ccr_item`)) COLLATE='utf8_bin' ENGINE=InnoDB;")
                    _upgradeDone += 1

                    If Not TableExists("class_council_record_exam") Then DBSQL("CREATE TABLE IF NOT EXISTS `class_council_record_exam` (`ccr_snum` VARCHAR(50) NOT NULL COLLATE 'utf8_bin',`ccr_year` INT(10) NOT NULL,`ccr_exam` INT(10) NOT NULL,`ccr_item` INT(10) NOT NULL,`ccr_value` VARCHAR(500) NULL DEFAULT NULL COLLATE 'utf8_bin',PRIMARY KEY (`ccr_snum`, `ccr_year`, `ccr_exam`, `ccr_item`)) COLLATE='utf8_bin' ENGINE=InnoDB;")
                    _upgradeDone += 1

                    If Not TableExists("class_council_record") Then DBSQL("CREATE TABLE IF NOT EXISTS class_council_record (ccr_snum VARCHAR(50) NOT NULL,ccr_year INT(10) NOT NULL,ccr_seq INT(10) NOT NULL,ccr_item INT(10) NOT NULL,ccr_value INT(10) NULL,PRIMARY KEY (ccr_snum, ccr_year, ccr_seq, ccr_item));")
                    _upgradeDone += 1

                    If Not TableExists("concurrent_subjects") Then DBSQL("CREATE TABLE IF NOT EXISTS concurrent_subjects(gid INT(10) NOT NULL,cls INT(10) NOT NULL,ser INT(10) NOT NULL,strm INT(10) NOT NULL,subj INT(10) NOT NULL,PRIMARY KEY (cls, ser, strm, subj));")
                    _upgradeDone += 1

                    If Not TableExists("sub_subject_offers") Then DBSQL("CREATE TABLE IF NOT EXISTS sub_subject_offers(ssid INT(10) NOT NULL PRIMARY KEY,ssname varchar(100) NOT NULL,cls INT(10) NOT NULL,ser INT(10) NOT NULL,subj INT(10) NOT NULL,ppd INT(10) NOT NULL,dpw INT(10) NOT NULL);")
                    _upgradeDone += 1

                    If Not TableExists("reportcardtemplatereports") Then DBSQL("CREATE TABLE IF NOT EXISTS reportcardtemplatereports(tid INT(2) NOT NULL, rid INT(2) NOT NULL, PRIMARY KEY (tid, rid));")
                    _upgradeDone += 1

                    If Not TableExists("reportcarddesign") Then DBSQL("CREATE TABLE IF NOT EXISTS reportcarddesign(id INT(5) NOT NULL, exm INT(5) NOT NULL, design LONGTEXT NULL);")
                    _upgradeDone += 1

                    If Not TableExists("class_series", "visible") Then DBSQL("ALTER TABLE class_series ADD COLUMN visible Tinyint(1) NULL DEFAULT 1;")
                    _upgradeDone += 1

                    ' LIMIT 0 reads only the schema. A design column that loads as a byte array
                    ' means a binary type, and that column is changed to LONGTEXT.
                    Dim dtz As New DataTable
                    LoadDatatable2(dtz, "SELECT design FROM reportcarddesign LIMIT 0")
                    If dtz.Columns(0).DataType.ToString.Contains("Byte") Then
                        DBSQL("ALTER TABLE reportcarddesign CHANGE COLUMN `design` `design` LONGTEXT NULL DEFAULT NULL;")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("reportcarddesign", "exm") Then DBSQL("ALTER TABLE reportcarddesign ADD COLUMN exm int(5) NOT NULL DEFAULT 1;")
                    _upgradeDone += 1

                    If Not TableExists("grading", "points") Then DBSQL("ALTER TABLE grading ADD COLUMN points DECIMAL(3,1) NULL DEFAULT 0;")
                    _upgradeDone += 1

                    If Not TableExists("results", "exam1") Then DBSQL("ALTER TABLE results ADD COLUMN exam1 Decimal(4,2) NULL, ADD COLUMN exam2 Decimal(4,2) NULL, ADD COLUMN exam3 Decimal(4,2) NULL;")
                    _upgradeDone += 1

                    ' Adds upd and updtime for each term i and slot 1 to 3, named upd11 to upd33
                    ' and updtime11 to updtime33: 18 columns. The trailing ", " is cut off before
                    ' the semicolon. The addtime block below adds 9 columns and the addby block
                    ' adds 18.
                    If Not TableExists("results", "upd11") Then
                        Dim sql As String = "ALTER TABLE results "
                        For i As Integer = 1 To 3
                            sql &= "ADD COLUMN upd" & i & "1 TINYINT(1) NULL, "
                            sql &= "ADD COLUMN updtime" & i & "1 DATETIME NULL, "
                            sql &= "ADD COLUMN upd" & i & "2 TINYINT(1) NULL, "
                            sql &= "ADD COLUMN updtime" & i & "2 DATETIME NULL, "
                            sql &= "ADD COLUMN upd" & i & "3 TINYINT(1) NULL, "
                            sql &= "ADD COLUMN updtime" & i & "3 DATETIME NULL, "
                        Next
                        sql = sql.Substring(0, sql.Length - 2)
                        sql &= ";"
                        DBSQL(sql)
                    End If

                    If Not TableExists("results", "addtime11") Then
                        Dim sql As String = "ALTER TABLE results "
                        For i As Integer = 1 To 3
                            sql &= "ADD COLUMN addtime" & i & "1 DATETIME NULL, "
                            sql &= "ADD COLUMN addtime" & i & "2 DATETIME NULL, "
                            sql &= "ADD COLUMN addtime" & i & "3 DATETIME NULL, "
                        Next
                        sql = sql.Substring(0, sql.Length - 2)
                        sql &= ";"
                        DBSQL(sql)
                    End If

                    If Not TableExists("results", "addby11") Then
                        Dim sql As String = "ALTER TABLE results "
                        For i As Integer = 1 To 3
                            sql &= "ADD COLUMN addby" & i & "1 varchar(10) NULL, "
                            sql &= "ADD COLUMN updby" & i & "1 varchar(10) NULL, "
                            sql &= "ADD COLUMN addby" & i & "2 varchar(10) NULL, "
                            sql &= "ADD COLUMN updby" & i & "2 varchar(10) NULL, "
                            sql &= "ADD COLUMN addby" & i & "3 varchar(10) NULL, "
                            sql &= "ADD COLUMN updby" & i & "3 varchar(10) NULL, "
                        Next
                        sql = sql.Substring(0, sql.Length - 2)
                        sql &= ";"
                        DBSQL(sql)
                    End If
                    _upgradeDone += 1

                    If Not TableExists("classes", "rby") Then DBSQL("ALTER TABLE classes ADD COLUMN rby int(2) NOT NULL DEFAULT 1,ADD COLUMN sby int(2) NOT NULL DEFAULT 1,ADD COLUMN rct int(2) NOT NULL DEFAULT 1;")
                    _upgradeDone += 1

                    ' New bounds are seeded by id: ids 1 and 4 get 10 to 21, ids 2 and 5 get 5 to
                    ' 10, and ids 3 and 6 get 0 to 5.
                    If Not TableExists("remark", "ub") Then
                        DBSQL("ALTER TABLE remark ADD COLUMN lb DECIMAL(5, 2) NOT NULL DEFAULT 0,ADD COLUMN ub DECIMAL(5, 2) NOT NULL DEFAULT 0;")
                        DBSQL("UPDATE remark SET lb=10, ub=21.0 WHERE id=1 or id=4")
                        DBSQL("UPDATE remark SET lb=5, ub=10 WHERE id=2 or id=5")
                        DBSQL("UPDATE remark SET lb=0, ub=5 WHERE id=3 or id=6")
                    End If
                    _upgradeDone += 1

                    If Not TableExists("subjects", "countable") Then DBSQL("ALTER TABLE `subjects` ADD COLUMN `countable` BOOLEAN NOT NULL DEFAULT TRUE;")
                    _upgradeDone += 1

                    If Not TableExists("subject_type", "storder") Then DBSQL("ALTER TABLE `subject_type` ADD COLUMN storder int(5) NULL DEFAULT 1;")
                    _upgradeDone += 1

                    If TableExists("subject_type", "sorder") Then DBSQL("ALTER TABLE subject_type DROP sorder")
                    _upgradeDone += 1

                    If Not TableExists("classes", "marksheetgrades") Then DBSQL("ALTER TABLE classes ADD COLUMN marksheetgrades tinyint(1) NOT NULL DEFAULT 1")
                    _upgradeDone += 1

                    If Not TableExists("subject_offers", "sorder") Then DBSQL("ALTER TABLE subject_offers ADD COLUMN sorder int(5) NULL DEFAULT 1")
                    _upgradeDone += 1

                    If Not TableExists("payment", "scholarship") Then DBSQL("ALTER TABLE payment ADD COLUMN scholarship tinyint(1) NOT NULL DEFAULT 0")
                    _upgradeDone += 1

                    If Not TableExists("acadyears", "t1w") Then DBSQL("ALTER TABLE acadyears ADD COLUMN t1w int(3) NULL DEFAULT 1, ADD COLUMN t2w int(3) NULL DEFAULT 1, ADD COLUMN t3w int(3) NULL DEFAULT 1;")
                    _upgradeDone += 1

                    If Not TableExists("acadyears", "s1w") Then DBSQL("ALTER TABLE acadyears ADD COLUMN s1w int(3) NULL DEFAULT 1, ADD COLUMN s2w int(3) NULL DEFAULT 1, ADD COLUMN e1w int(3) NULL DEFAULT 1, ADD COLUMN s3w int(3) NULL DEFAULT 1, ADD COLUMN s4w int(3) NULL DEFAULT 1, ADD COLUMN e2w int(3) NULL DEFAULT 1, ADD COLUMN s5w int(3) NULL DEFAULT 1, ADD COLUMN s6w int(3) NULL DEFAULT 1, ADD COLUMN e3w int(3) NULL DEFAULT 1, ADD COLUMN aos tinyint(1) NULL DEFAULT 0, ADD COLUMN aot tinyint(1) NULL DEFAULT 1;")
                    _upgradeDone += 1

                    If Not TableExists("sections", "cr") Then
                        DBSQL("ALTER TABLE sections ADD COLUMN cr tinyint(1) NOT NULL DEFAULT 0")
                        ' Every section gets the same cr value, which is 1 when CustomRCX returns
                        ' True.
                        DBSQL("UPDATE sections SET cr = " & IIf(CustomRCX(""), "1", "0"))
                    End If
                    _upgradeDone += 1

                    If Not TableExists("class_series", "cs_name") Then DBSQL("ALTER TABLE class_series ADD COLUMN cs_name VARCHAR(255) NULL, ADD COLUMN next_cs_name VARCHAR(255) NULL")
                    _upgradeDone += 1

                    If Not TableExists("whatsapp_message") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS `whatsapp_message` (`msgid` INT AUTO_INCREMENT PRIMARY KEY,`msg` varchar(500) NOT NULL,`type` varchar(50) NULL,`sent` TINYINT(1) NULL,`dt` DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,`status` varchar(500) NOT NULL,`tel` varchar(50) NOT NULL) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                    End If
                    _upgradeDone += 1

                    ' Exam names and weights become per subject offer. For term k the exam percent
                    ' comes from ExamPercentk, and the remainder is split evenly between that
                    ' term's two sequences. With an exam share of 20 for k = 1, seq1percent and
                    ' seq2percent each get (100 - 20) / 2 = 40. Term 2 uses seq3 and seq4, and
                    ' term 3 uses seq5 and seq6.
                    If Not TableExists("subject_offers", "ex3name") Then
                        DBSQL("ALTER TABLE subject_offers ADD COLUMN seq1name VARCHAR(40) NULL DEFAULT 'seq1', ADD COLUMN seq1percent DECIMAL(5,2) NULL DEFAULT 50, ADD COLUMN seq2name VARCHAR(40) NULL DEFAULT 'seq2', ADD COLUMN seq2percent DECIMAL(5,2) NULL DEFAULT 50, ADD COLUMN ex1name VARCHAR(40) NULL DEFAULT 'exam1', ADD COLUMN ex1percent DECIMAL(5,2) NULL DEFAULT 0, ADD COLUMN seq3name VARCHAR(40) NULL DEFAULT 'seq3', ADD COLUMN seq3percent DECIMAL(5,2) NULL DEFAULT 50, ADD COLUMN seq4name VARCHAR(40) NULL DEFAULT 'seq4', ADD COLUMN seq4percent DECIMAL(5,2) NULL DEFAULT 50, ADD COLUMN ex2name VARCHAR(40) NULL DEFAULT 'exam2', ADD COLUMN ex2percent DECIMAL(5,2) NULL DEFAULT 0, ADD COLUMN seq5name VARCHAR(40) NULL DEFAULT 'seq5', ADD COLUMN seq5percent DECIMAL(5,2) NULL DEFAULT 50, ADD COLUMN seq6name VARCHAR(40) NULL DEFAULT 'seq6', ADD COLUMN seq6percent DECIMAL(5,2) NULL DEFAULT 50, ADD COLUMN ex3name VARCHAR(40) NULL DEFAULT 'exam3', ADD COLUMN ex3percent DECIMAL(5,2) NULL DEFAULT 0 ;")

                        Dim sql As New Text.StringBuilder
                        For k As Integer = 1 To 3
                            If k > 1 Then sql.Append(", ")
                            Dim ex As Single = 0
                            Select Case k
                                Case 1
                                    ex = ExamPercent1("")
                                Case 2
                                    ex = ExamPercent2("")
                                Case Else
                                    ex = ExamPercent3("")
                            End Select
                            ' The invariant culture keeps the decimal separator a dot in the SQL,
                            ' whatever the machine's culture.
                            sql.Append("ex" & k & "percent=" & ex.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            Dim seq As Single = (100 - ex) / 2
                            sql.Append(", seq" & (2 * k - 1) & "percent=" & seq.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            sql.Append(", seq" & 2 * k & "percent=" & seq.ToString(System.Globalization.CultureInfo.InvariantCulture))
                        Next
                        ' WHERE 1=1 applies the percentages to every offer row.
                        DBSQL("UPDATE subject_offers SET " & sql.ToString & " WHERE 1=1")

                    End If
                    _upgradeDone += 1

                    ' When classes still carries the per-class exam and sequence columns, all 18
                    ' are dropped in one ALTER; commas separate every pair, with none after the
                    ' last.
                    If TableExists("classes", "seq1name") Then
                        Dim sql As New Text.StringBuilder
                        sql.Append("ALTER TABLE classes ")
                        For k As Integer = 1 To 3
                            sql.Append("DROP ex" & k & "name, ")
                            sql.Append("DROP ex" & k & "percent, ")
                            sql.Append("DROP seq" & (2 * k - 1) & "name, ")
                            sql.Append("DROP seq" & (2 * k) & "name, ")
                            sql.Append("DROP seq" & (2 * k - 1) & "percent, ")
                            sql.Append("DROP seq" & (2 * k) & "percent")
                            If k < 3 Then sql.Append(", ")
                        Next
                        DBSQL(sql.ToString)
                    End If
                    _upgradeDone += 1

                    ' Both syllabus tables are created when the plan table is missing.
                    If Not TableExists("syllabus_coverage_plan") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS `syllabus_coverage` (`ay` int(11) NOT NULL,`seq` int(11) NOT NULL,`subj` int(11) NOT NULL,`cls` int(11) NOT NULL,`tp` decimal(5,2) DEFAULT NULL,`td` decimal(5,2) DEFAULT NULL,`tt` decimal(5,2) DEFAULT NULL,`lp` decimal(5,2) DEFAULT NULL,`ld` decimal(5,2) DEFAULT NULL,`lt` decimal(5,2) DEFAULT NULL,PRIMARY KEY (`ay`,`seq`,`subj`,`cls`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                        DBSQL("CREATE TABLE IF NOT EXISTS `syllabus_coverage_plan` (`xay` int(11) NOT NULL,`xsubj` int(11) NOT NULL,`xcls` int(11) NOT NULL,`xtp` decimal(5,2) DEFAULT NULL,`xlp` decimal(5,2) DEFAULT NULL,PRIMARY KEY (`xay`,`xsubj`,`xcls`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                    End If
                    _upgradeDone += 1

                    ' Reads the columns of both syllabus tables to decide whether their keys need
                    ' widening to include series and stream. All column names go into dtI, and the
                    ' key columns are counted per table.
                    Dim sqlCols As String = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = '{0}' AND (TABLE_NAME = '{1}' OR TABLE_NAME = '{2}')"
                    Dim dtII As DataTable = getdatatable(String.Format(sqlCols, db, "syllabus_coverage", "syllabus_coverage_plan"), "", True, 0)
                    Dim dtI As New List(Of String)
                    For iI As Integer = 0 To dtII.Rows.Count - 1
                        dtI.Add(dtII.Rows(iI).Item("COLUMN_NAME").ToString)
                    Next

                    Dim dvI As New DataView(dtII)
                    dvI.RowFilter = "TABLE_NAME='syllabus_coverage' AND COLUMN_KEY='PRI'"
                    Dim sc As Integer = dvI.ToTable.Rows.Count
                    dvI = New DataView(dtII)
                    dvI.RowFilter = "TABLE_NAME='syllabus_coverage_plan' AND COLUMN_KEY='PRI'"
                    Dim pc As Integer = dvI.ToTable.Rows.Count

                    ' The full keys have 6 and 5 columns. Tables created by the step above start
                    ' with 4 and 3 key columns, so they are rebuilt. Once rebuilt, the counts
                    ' match and this step is skipped on later runs.
                    If sc < 6 Or pc < 5 Then
                        Using LNCon As New TalneVel
                            Try
                                LNCon.InitializeTransaction()

                                ' Both tables are emptied first, so their existing rows are
                                ' discarded before the key change.
                                LNCon.ExecuteTransaction("TRUNCATE syllabus_coverage")
                                LNCon.ExecuteTransaction("TRUNCATE syllabus_coverage_plan")

                                If Not dtI.Contains("ser") Then LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage ADD ser INT(11)")
                                If Not dtI.Contains("strm") Then LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage ADD strm INT(11)")

                                If Not dtI.Contains("xser") Then LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage_plan ADD xser INT(11)")
                                If Not dtI.Contains("xstrm") Then LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage_plan ADD xstrm INT(11)")

                                ' An existing key is dropped only when one was counted, since
                                ' dropping a missing primary key fails.
                                If sc > 0 Then LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage DROP PRIMARY KEY")
                                If pc > 0 Then LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage_plan DROP PRIMARY KEY")

                                LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage ADD PRIMARY KEY(ay, seq, subj, cls, ser, strm)")
                                LNCon.ExecuteTransaction("ALTER TABLE syllabus_coverage_plan ADD PRIMARY KEY(xay, xsubj, xcls, xser, xstrm)")

                                LNCon.CommitTransaction()
                            Catch ex As Exception
                                LNCon.RollbackTransaction()
                                MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error Updating syllabus coverage")
                            End Try
                        End Using
                    End If
                    _upgradeDone += 1

                    If Not TableExists("syllabus_coverage_plan", "xdp") Then DBSQL("ALTER TABLE syllabus_coverage_plan ADD COLUMN xdp Decimal(5,2) NULL;")
                    _upgradeDone += 1

                    If Not TableExists("syllabus_coverage", "dlp") Then DBSQL("ALTER TABLE syllabus_coverage ADD COLUMN dlp Decimal(5,2) NULL, ADD COLUMN dld Decimal(5,2) NULL, ADD COLUMN dlt Decimal(5,2) NULL;")

                    ' attendance, parent and student_parent are created together, all triggered by
                    ' attendance being absent.
                    If Not TableExists("attendance") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS `attendance` (`yy` int(4) NOT NULL,`mm` int(2) NOT NULL,`dd` int(2) NOT NULL,`p` int(2) NOT NULL,`students_snum` varchar(10) NOT NULL,`ay` int(11) NOT NULL,`seq` int(11) NOT NULL,`present` TINYINT(1) DEFAULT 0,`upd` TINYINT(1) DEFAULT 0,PRIMARY KEY (`yy`,`mm`,`dd`,`students_snum`,`p`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                        DBSQL("CREATE TABLE IF NOT EXISTS `parent` (`id` INT AUTO_INCREMENT PRIMARY KEY,`pname` varchar(100) NOT NULL,`email` varchar(100) NOT NULL,`telelephone1` varchar(45) NULL,`telelephone2` varchar(45) NULL,`address` varchar(255) NULL,`pwd` varchar(100) NULL,`last_login` DATETIME NULL,`active` TINYINT(1) DEFAULT 1,`upd` TINYINT(1) DEFAULT 0) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                        DBSQL("CREATE TABLE IF NOT EXISTS `student_parent` (`parent_id` int(4) NOT NULL,`students_snum` varchar(10) NOT NULL,`relationship` int(11) NULL,`upd` TINYINT(1) DEFAULT 0,PRIMARY KEY (`parent_id`,`students_snum`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                    End If
                    _upgradeDone += 1

                    ' An attendance table without the period column p gets it, plus a primary key
                    ' that includes it, which allows several records per student per day.
                    If Not TableExists("attendance", "p") Then
                        DBSQL("ALTER TABLE attendance ADD `p` int(2) NOT NULL")
                        DBSQL("ALTER TABLE attendance DROP PRIMARY KEY, ADD PRIMARY KEY (`yy`,`mm`,`dd`,`students_snum`,`p`)")
                    End If
                    _upgradeDone += 1

                    ' Student numbers are widened from varchar(10) to varchar(50) in every table
                    ' that stores them, when either the students or the results column is still
                    ' varchar(10); the comparison ignores case. Each ALTER runs on its own, so a
                    ' failing table shows an error and the others still change.
                    If String.Compare(ColumnType("students", "snum"), "varchar(10)", True) = 0 OrElse String.Compare(ColumnType("results", "registration_students_snum"), "varchar(10)", True) = 0 Then
                        Dim coltype As String = "varchar(50)"
                        DBSQL("ALTER TABLE student_parent MODIFY COLUMN students_snum " & coltype)
                        DBSQL("ALTER TABLE student_exp MODIFY COLUMN snum " & coltype)
                        DBSQL("ALTER TABLE students MODIFY COLUMN snum " & coltype)
                        DBSQL("ALTER TABLE students MODIFY COLUMN bal DECIMAL(10,0)")
                        DBSQL("ALTER TABLE registration MODIFY COLUMN fees DECIMAL(10,0), MODIFY COLUMN paid DECIMAL(10,0);")
                        DBSQL("ALTER TABLE results MODIFY COLUMN registration_students_snum " & coltype)
                        DBSQL("ALTER TABLE registration MODIFY COLUMN students_snum " & coltype)
                        DBSQL("ALTER TABLE payment MODIFY COLUMN students_snum " & coltype)
                        DBSQL("ALTER TABLE guardian MODIFY COLUMN students_snum " & coltype)
                        DBSQL("ALTER TABLE fees MODIFY COLUMN registration_students_snum " & coltype)
                        DBSQL("ALTER TABLE class_council_record_test MODIFY COLUMN ccr_snum " & coltype)
                        DBSQL("ALTER TABLE class_council_record_exam MODIFY COLUMN ccr_snum " & coltype)
                        DBSQL("ALTER TABLE class_council_record MODIFY COLUMN ccr_snum " & coltype)
                        DBSQL("ALTER TABLE attendance MODIFY COLUMN students_snum " & coltype)
                    End If

                    ' The photo database is checked separately and changed through its own
                    ' connection string, since DBSQL's default path connects to the main database.
                    If String.Compare(ColumnType("students", "snum", db & "_pictures"), "varchar(10)", True) = 0 Then
                        Dim coltype As String = "varchar(50)"
                        Dim sConstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures; CharSet=utf8;"
                        DBSQL("ALTER TABLE students MODIFY COLUMN snum " & coltype, sConstr)
                    End If

                    _upgradeDone += 1

                    ' On first creation, each staff member is linked to sections. Those with
                    ' roles_id 1 or pwr set get every section; everyone else gets only their own
                    ' sections_id.
                    If Not TableExists("section_staff") Then
                        DBSQL("CREATE TABLE IF NOT EXISTS `section_staff` (`section_id` int(4) NOT NULL,`tnum` varchar(20) NOT NULL,PRIMARY KEY (`section_id`,`tnum`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;")
                        Dim dtsections As DataTable = getdatatable("SELECT * FROM sections", "", True, 0)
                        Dim dtstaff As DataTable = getdatatable("SELECT * FROM staff", "", True, 0)
                        Dim sql As New Text.StringBuilder
                        Dim sqlx As String = "INSERT IGNORE INTO section_staff (section_id, tnum) VALUES ({0}, '{1}');"
                        For i As Integer = 0 To dtstaff.Rows.Count - 1
                            If dtstaff.Rows(i).Item("roles_id") = 1 OrElse dtstaff.Rows(i).Item("pwr") = True Then
                                For j As Integer = 0 To dtsections.Rows.Count - 1
                                    sql.AppendLine(String.Format(sqlx, dtsections.Rows(j).Item("id"), dtstaff.Rows(i).Item("tnum").ToString.Replace("'", "''")))
                                Next
                            Else
                                sql.AppendLine(String.Format(sqlx, dtstaff.Rows(i).Item("sections_id"), dtstaff.Rows(i).Item("tnum").ToString.Replace("'", "''")))
                            End If
                        Next
                        ' All INSERT lines go to the server as one multi-statement text in a
                        ' single DBSQL call.
                        DBSQL(sql.ToString)
                    End If
                    _upgradeDone += 1

                    DBSQL("INSERT IGNORE security_items (itemid, description, parent) VALUES(66, 'Attendance', 0)")
                    DBSQL("INSERT IGNORE security_items (itemid, description, parent) VALUES(67, 'Parents', 0)")

                    ' Ids are explicit, so the unordered keys of the Hashtable do not matter, and
                    ' INSERT IGNORE keeps questions already stored.
                    Dim sq As New Hashtable
                    sq.Add(1, "What was the name of your first school teacher?")
                    sq.Add(2, "What was the name of your first childhood friend?")
                    sq.Add(3, "What year did you enter college?")
                    sq.Add(4, "What is your grandmother’s middle name?")
                    sq.Add(5, "What is your brightest childhood dream?")
                    sq.Add(6, "What is your oldest sibling’s middle name?")
                    sq.Add(7, "In what city or town did your parents meet?")
                    Using LNCon As New TalneVel
                        Try
                            LNCon.InitializeTransaction()
                            For Each key As Object In sq.Keys
                                Dim question As String = sq(key).ToString
                                question = question.Replace("'", "''")
                                LNCon.ExecuteTransaction(String.Format("INSERT IGNORE INTO security_question(id, question) VALUES ({0}, '{1}')", key, question))
                            Next
                            LNCon.CommitTransaction()
                        Catch ex As Exception
                            LNCon.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error Updating security Questions")
                        End Try
                    End Using

                    ' Makes sure the photo database exists, whatever happened earlier in the
                    ' upgrade.
                    CreatePicsDB()

                    Update_PHP_Files()

                    _upgradeDone += 1
                    ' The version is written last, so an interrupted run finds the older version
                    ' and repeats the migrations next time, with the guards above skipping the
                    ' steps already done.
                    DBSQL("UPDATE profile set version = '" & Version & "' WHERE id = 1")
                    _upgradeDone += 1

                    _upgradeComplete = True
                Else
                    ' Nothing to migrate: completion is flagged and progress stays at 1.
                    _upgradeComplete = True
                    Exit Sub
                End If
            Case 2
            Case 3
        End Select


    End Sub

    ''' <summary>
    ''' Deploys the web files, but only when the htdocs folder exists on drive C and web.sim is
    ''' present in the application's db upgrade folder. The archive is read as a zip, and each file
    ''' entry is written under the simsonline folder there. config2.php is filled from Config
    ''' instead of the archive.
    ''' </summary>
    Public Sub Update_PHP_Files()
        Dim drv As String = ""
        Dim h As String = "c"
        Dim str As String = "simsonline"
        If System.IO.Directory.Exists(h & ":\xampp\htdocs") Then
            drv = h & ":\xampp\htdocs\" & str
            ' basePath ends with a backslash so the prefix check below cannot match a sibling
            ' folder such as simsonline2.
            Dim basePath As String = System.IO.Path.GetFullPath(drv).TrimEnd("\"c) & "\"

            If Not System.IO.File.Exists(Application.StartupPath & "\db upgrade\web.sim") Then Exit Sub
            Using Zip As ICSharpCode.SharpZipLib.Zip.ZipFile = New ICSharpCode.SharpZipLib.Zip.ZipFile(Application.StartupPath & "\db upgrade\web.sim")
                For Each e As ICSharpCode.SharpZipLib.Zip.ZipEntry In Zip
                    If e.IsFile Then
                        Using s As System.IO.Stream = Zip.GetInputStream(e)
                            Dim path As String = e.Name
                            ' A leading simsonline folder is dropped from the entry name and
                            ' separators are turned into backslashes, so simsonline/inc/db.php
                            ' becomes inc\db.php and lands in simsonline\inc\db.php.
                            If path.ToLower.StartsWith("simsonline") Then
                                Dim i As Integer = path.IndexOf("/")
                                path = path.Substring(i + 1).Replace("/", "\")
                            End If

                            Dim destinationPath As String = System.IO.Path.GetFullPath(drv & "\" & path)
                            ' Entries whose resolved path falls outside the target folder, such as
                            ' ..\x.php, are skipped.
                            If Not destinationPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then Continue For
                            Dim destinationDirectoryPath As String = System.IO.Path.GetDirectoryName(destinationPath)
                            Dim d As New System.IO.DirectoryInfo(destinationDirectoryPath)
                            If Not d.Exists Then d.Create()

                            ' The archive's own config2.php content is not used; the file gets the
                            ' current connection settings instead.
                            If destinationPath.EndsWith("config2.php") Then
                                System.IO.File.WriteAllText(destinationPath, Config())
                            Else
                                Using streamWriter As System.IO.FileStream = System.IO.File.Create(destinationPath)
                                    ' VB array bounds are inclusive, so this buffer holds 4097
                                    ' bytes; the loop copies until Read returns 0.
                                    Dim buffer As Byte() = New Byte(4096) {}
                                    Dim bytesRead As Integer
                                    Do
                                        bytesRead = s.Read(buffer, 0, buffer.Length)
                                        streamWriter.Write(buffer, 0, bytesRead)
                                    Loop While bytesRead > 0
                                End Using
                            End If
                        End Using
                    End If
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Builds a PHP file that defines the database server, user, password and database name from
    ''' the module's connection settings.
    ''' </summary>
    Public Function Config() As String
        Dim ss As New System.Text.StringBuilder
        ss.AppendLine("<?php")
        Dim str As String = server
        If str.ToLower = "localhost" Then str = "127.0.0.1"
        ss.AppendLine("define('DB_SERVER', '" & str & "');")
        ss.AppendLine("define('DB_USERNAME', '" & uid & "');")
        ss.AppendLine("define('DB_PASSWORD', '" & pwd & "');")
        ss.AppendLine("define('DB_NAME', '" & db & "');")
        ss.AppendLine("define('SALT', '<SALT>');  //Don't change this")
        ss.AppendLine("?>")
        Return ss.ToString
    End Function

    ''' <summary>
    ''' Returns True when the application Version is newer than the stored version v, comparing
    ''' major, minor and patch numerically. With Version 2.22.4, v 2.21.9 gives True because 22 &gt;
    ''' 21, v 2.22.4 gives False, and v 3.0.0 gives False. An empty v gives True, and a version
    ''' without exactly three parts on either side gives False.
    ''' </summary>
    Public Function UptoDate(ByVal v As String) As Boolean
        If v = "" Then Return True
        Dim appParts() As String = Version.Split(".")
        Dim dbParts() As String = v.Split(".")
        If appParts.Length = 3 And dbParts.Length = 3 Then
            If Val(appParts(0)) <> Val(dbParts(0)) Then Return Val(appParts(0)) > Val(dbParts(0))
            If Val(appParts(1)) <> Val(dbParts(1)) Then Return Val(appParts(1)) > Val(dbParts(1))
            If Val(appParts(2)) > Val(dbParts(2)) Then Return True
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks information_schema for a table, or for a column when col is given, in cdb or by
    ''' default in the main database.
    ''' </summary>
    Public Function TableExists(ByVal tbl As String, Optional ByVal col As String = "", Optional ByVal cdb As String = "") As Boolean
        If cdb = "" Then cdb = db
        TableExists = False
        If col = "" Then
            TableExists = (Dcount("information_schema.tables", "TABLE_SCHEMA = '" & cdb & "' AND TABLE_NAME = '" & tbl & "'", False, False, True) > 0)
        Else
            TableExists = (Dcount("information_schema.COLUMNS", "TABLE_SCHEMA = '" & cdb & "' AND TABLE_NAME = '" & tbl & "' AND COLUMN_NAME='" & col & "'", False, False, True) > 0)
        End If
    End Function

    ''' <summary>
    ''' Returns the column's COLUMN_TYPE, such as varchar(10), as Dlookup gives it; the upgrade
    ''' compares it case-insensitively.
    ''' </summary>
    Public Function ColumnType(ByVal tbl As String, ByVal col As String, Optional ByVal cdb As String = "") As String
        If cdb = "" Then cdb = db
        Return Dlookup("COLUMN_TYPE", "INFORMATION_SCHEMA.COLUMNS", "TABLE_SCHEMA = '" & cdb & "' AND TABLE_NAME = '" & tbl & "' AND COLUMN_NAME='" & col & "'", False)
    End Function

    ''' <summary>
    ''' Searches information_schema.schemata by schema name.
    ''' </summary>
    Public Function DatabaseExists(ByVal database As String) As Boolean
        DatabaseExists = (Dcount("information_schema.schemata", "schema_name = '" & database & "'", "*", False, True) > 0)
    End Function

    ''' <summary>
    ''' Adds students.oldstudent when it is missing, the same step the upgrade performs, for use
    ''' outside the upgrade.
    ''' </summary>
    Public Sub CheckNewStudentField()
        If Not TableExists("students", "oldstudent") Then
            DBSQL("ALTER TABLE students ADD COLUMN oldstudent tinyint(1) NULL DEFAULT 0")
        End If
    End Sub
End Module
