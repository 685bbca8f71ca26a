' Provides database-backed helpers for the DBmodule module: staff permission loading and checks,
' creation of the security and ID-card tables when they are missing, per-subject ranking, image
' shrinking and whitening, numeric key filtering, and report-card settings kept in the settings
' table. Permissions flow through LoadSecurity, which first ensures the security tables exist and
' then fills SecurityX from the employee's own rows or from the role template returned by
' LoadRoleVars. SecurityVal only reads SecurityX, so LoadSecurity must run first for non-admin
' checks to mean anything. The report-card setting functions share one read-or-write pattern keyed
' by fixed settings ids 2 to 10, and text values are escaped by doubling backslashes and single
' quotes before being concatenated into SQL.
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Imaging
Imports MySql.Data.MySqlClient

Partial Module DBmodule
    ''' <summary>
    ''' Runs a non-query statement and treats zero affected rows as failure, so an UPDATE that
    ''' matches nothing shows "Failed to Execute Command" and returns False. Any error is shown in a
    ''' message box rather than raised to the caller.
    ''' </summary>
    Public Function RunQuery2(ByVal SQL As String) As Boolean
        Using acb As New AcBase
            Try

                acb.SQL = SQL
                acb.InitializeCommand()
                acb.OpenConnection()
                Dim count As Integer = acb.Command.ExecuteNonQuery
                ' When ExecuteNonQuery throws, this close is skipped and only the Using disposal
                ' of acb follows.
                acb.CloseConnection()
                If count = 0 Then
                    Throw New Exception("Failed to Execute Command")
                End If
                Return True
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return False
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Shrinks an image until its JPEG encoding is at most s kilobytes (default 50), returning the
    ''' last bitmap that was measured. Each pass resizes to m by n, encodes it to memory and then
    ''' picks the next scale from the measured size.
    ''' </summary>
    Function CompressImage(im As Image, Optional s As Integer = 50) As Drawing.Image
        Dim m As Integer = im.Width
        Dim n As Integer = im.Height
        Dim cm As Integer = 0
        Dim mage As System.Drawing.Bitmap
        Dim imgSize As Long
        Dim ms As MemoryStream
        m = im.Width
        n = im.Height
        Do
            ms = New MemoryStream
            mage = New Bitmap(im, m, n)
            ' From the second pass onward im holds the previous pass's bitmap, so it is disposed
            ' here. The caller's original image (pass 0) is never disposed.
            If cm > 0 Then im.Dispose()
            mage.Save(ms, Imaging.ImageFormat.Jpeg)
            ' The "/" operator gives a Double that is rounded when stored in the Long, so 76.6 KB
            ' counts as 77.
            imgSize = ms.Length / 1024
            ' Larger files shrink faster: 150 KB or more halves both sides, 75 to 149 KB divides
            ' them by 1.5, and under 75 KB divides them by 1.2. For example, 800x600 at 200 KB
            ' becomes 400x300 for the next pass. Integer assignment rounds each result.
            If imgSize < 150 And imgSize >= 75 Then
                m = m / 1.5
                n = n / 1.5
            ElseIf imgSize < 75 Then
                m = m / 1.2
                n = n / 1.2
            Else
                m = m / 2
                n = n / 2
            End If
            im = mage
            ms.Dispose()
            cm += 1
        Loop Until imgSize <= s
        Return mage
    End Function
    ''' <summary>
    ''' Returns the JPEG encoding size in bytes, not kilobytes as in CompressImage.
    ''' </summary>
    Function Imsize(bm As Bitmap) As Long
        Dim ms As New MemoryStream
        bm.Save(ms, Imaging.ImageFormat.Jpeg)
        Return ms.Length
    End Function

    ''' <summary>
    ''' Returns, as text, the number of students in the same class, series and stream for the
    ''' current academic year whose term average in subject subjid is at least mk. If mk is empty,
    ''' no query runs and "" is returned.
    ''' </summary>
    Function SubjRank(mk As String, subjid As Integer, cls As Integer, ser As Integer, strm As Integer) As String
        Dim r As String = ""

        Using acd As New TalneVel
            Try
                Dim Yr As Integer = CurrentAcadYear
                Dim Term As Integer = CurrentTerm
                ' Averages the term's two sequence columns, ignoring NULLs. For term 2 these are
                ' seq3 and seq4. COALESCE(seqX - seqX, 1) is 0 when seqX has a value and 1 when it
                ' is NULL, so the divisor counts the non-NULL columns. Example: seq3=12 and seq4
                ' NULL give (12+0)/(2-(0+1)) = 12.
                Dim o As String = "(COALESCE(seq" & Term * 2 - 1 & ", 0) + COALESCE(seq" & Term * 2 & ", 0)) / (2 -(COALESCE(seq" & Term * 2 - 1 & " - seq" & Term * 2 - 1 & ", 1) + COALESCE(seq" & Term * 2 & " - seq" & Term * 2 & ", 1)))"
                acd.SQL = "SELECT count(*)  FROM registration  INNER JOIN results ON (students_snum = registration_students_snum) and (acadyears_id = registration_acadyears_id)" &
                    " WHERE registration_acadyears_id = " & Yr & " AND class_series_classes_id = " & cls & " AND class_series_series_id = " &
                   ser & " AND class_series_streams_id = " & strm & " AND subjects_id = " & subjid & " AND " & o & " >= " & xVal(mk) & ";"
                acd.InitializeCommand()
                acd.OpenConnection()

                If mk.Length > 0 Then
                    r = acd.Command.ExecuteScalar
                End If


                acd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Resolving per Subject Ranks")
            End Try
            Return r
        End Using

    End Function
    ''' <summary>
    ''' Creates the security_template, security and security_items tables only when
    ''' security_template is missing from schema db. It seeds items 11 to 65, with parents 11 to 16
    ''' as menu groups, and grants role 1 items 11 to 48. If security_template already exists,
    ''' nothing is created even if the other tables are missing.
    ''' </summary>
    Public Sub CheckSecurityTemplates()
        Dim c As Integer = Dcount("information_schema.tables", "table_schema = '" & db & "' AND table_name = 'security_template'", "*", False, True)
        If c = 0 Then
            Dim sq As String = "CREATE TABLE `security_template` (`itemid` int(11) NOT NULL,`roleid` int(11) NOT NULL,`itemval` tinyint(1) NOT NULL,PRIMARY KEY (`itemid`,`roleid`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;" & vbCrLf &
"CREATE TABLE `security` (`empid` varchar(11) NOT NULL,`secnum` int(11) NOT NULL,`secval` varchar(15) COLLATE utf8_bin DEFAULT NULL,PRIMARY KEY (`empid`,`secnum`)) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;" & vbCrLf &
"CREATE TABLE `security_items` (`itemid` int(11) NOT NULL AUTO_INCREMENT,`description` varchar(45) COLLATE utf8_bin NOT NULL,`parent` int(11) NOT NULL DEFAULT '0',PRIMARY KEY (`itemid`)) ENGINE=InnoDB AUTO_INCREMENT=11 DEFAULT CHARSET=utf8 COLLATE=utf8_bin;INSERT INTO `security_items` (`itemid`, `description`, `parent`) VALUES(11, 'Admission', 0),(12, 'Registration', 0),(13, 'Examination', 0),(14, 'ID Cards', 0),(15, 'Teachers', 0),(16, 'Settings', 0),(17, 'Finance', 0),(18, 'Time table', 0),(19, 'Add Student', 11),(20, 'Edit Student', 11),(21, 'Delete Student', 11),(22, 'Print/Export Records', 11),(23, 'Register Student', 12),(24, 'Edit Registration', 12),(25, 'Unregister Student', 12),(26, 'Print/Export Lists', 12),(27, 'Print/Export Contacts', 12),(28, 'Manage Student Subjects', 12),(29, 'Add Class', 13),(30, 'Edit Classes', 13),(31, 'Delete Class', 13),(32, 'View/Edit Subject List', 13),(33, 'View/Edit Broadsheet', 13),(34, 'View Unsubmitted Marks', 13),(35, 'Manage Class Council', 13),(36, 'Print Class Reports', 13),(37, 'Add Subject', 13),(38, 'Edit Subject', 13),(39, 'Delete Subject', 13),(40, 'Add Student', 13),(41, 'Remove Student', 13),(42, 'Enter/Modify/Import Marks', 13),(43, 'Print/Export Records', 13),(44, 'Add Teacher', 15),(45, 'Edit Teacher', 15),(46, 'Delete Teacher', 15),(47, 'Manage Subject Load', 15),(48, 'Export Excel Wookbook', 15),(49, 'School Profile', 16),(50, 'Sections', 16),(51, 'Classes', 16),(52, 'Specialties', 16),(53, 'Streams', 16),(54, 'Subjects', 16),(55, 'Departments', 16),(56, 'Subject Types', 16),(57, 'Academic Years', 16),(58, 'Change Examination Session', 16),(59, 'Exam Settings', 16),(60, 'Grading System', 16),(61, 'SMS Messaging', 16),(62, 'Themes', 16),(63, 'Security Settings', 16),(64, 'Database Backup', 16),(65, 'Database Settings', 16);" & vbCrLf &
"INSERT INTO `security_template` (`itemid`, `roleid`, `itemval`) VALUES(11, 1, 1),(12, 1, 1),(13, 1, 1),(14, 1, 1),(15, 1, 1),(16, 1, 1),(17, 1, 1),(18, 1, 1),(19, 1, 1),(20, 1, 1),(21, 1, 1),(22, 1, 1),(23, 1, 1),(24, 1, 1),(25, 1, 1),(26, 1, 1),(27, 1, 1),(28, 1, 1),(29, 1, 1),(30, 1, 1),(31, 1, 1),(32, 1, 1),(33, 1, 1),(34, 1, 1),(35, 1, 1),(36, 1, 1),(37, 1, 1),(38, 1, 1),(39, 1, 1),(40, 1, 1),(41, 1, 1),(42, 1, 1),(43, 1, 1),(44, 1, 1),(45, 1, 1),(46, 1, 1),(47, 1, 1),(48, 1, 1);"
            DBSQL(sq, "", True)
        End If
    End Sub
    Public Sub CheckIDcardTable()
        Dim c As Integer = Dcount("information_schema.tables", "table_schema = '" & db & "' AND table_name = 'iditem'", "*", False, True)
        If c = 0 Then
            Dim sq As String = "CREATE TABLE IF NOT EXISTS `iditem` (`temp_id` int(11) NOT NULL,`side` int(11) NOT NULL DEFAULT '1',`pos` int(11) NOT NULL,`nm` varchar(255) COLLATE utf8_bin NOT NULL,`txt` varchar(255) COLLATE utf8_bin DEFAULT NULL,`textalign` varchar(10) COLLATE utf8_bin DEFAULT NULL,`fnt` varchar(255) COLLATE utf8_bin DEFAULT NULL,`fcolor` varchar(15) COLLATE utf8_bin DEFAULT NULL,`bw` int(11) NOT NULL,`rec` varchar(50) COLLATE utf8_bin NOT NULL,`bcolor` varchar(15) COLLATE utf8_bin NOT NULL,`linecolor` varchar(15) COLLATE utf8_bin NOT NULL,`borderrad` int(11) NOT NULL DEFAULT '0',`itemtype` varchar(10) COLLATE utf8_bin NOT NULL,`img` longblob,`imagedata` int(11) DEFAULT NULL,`textdata` int(11) DEFAULT NULL,`drawshape` int(11) DEFAULT NULL) ENGINE=InnoDB DEFAULT CHARSET=utf8;"
            sq &= "CREATE TABLE IF NOT EXISTS `ids` (`idid` int(11) NOT NULL,`h` int(11) NOT NULL,`w` int(11) NOT NULL,`im` longblob,`nm` varchar(255) COLLATE utf8_bin NOT NULL,`bw` int(11) NOT NULL,`bcolor` varchar(255) COLLATE utf8_bin NOT NULL,`linecolor` varchar(255) COLLATE utf8_bin NOT NULL,`side` int(11) NOT NULL DEFAULT '1',PRIMARY KEY (`idid`,`side`)) ENGINE=InnoDB DEFAULT CHARSET=utf8;"
            DBSQL(sq, "", True)
        End If
    End Sub
    ''' <summary>
    ''' Builds a hashtable of itemid to itemval text for role r. When r is 0 the current RoleID is
    ''' used. The primary key (itemid, roleid) keeps keys unique within one role, so Add does not
    ''' meet duplicates.
    ''' </summary>
    Function LoadRoleVars(Optional r As Integer = 0) As Hashtable

        Dim ht As New Hashtable
        Using ls As New TalneVel
            Try
                If r = 0 Then r = RoleID
                ls.SQL = "Select * from security_template where roleid = " & r & ";"
                ls.InitializeCommand()
                ls.OpenConnection()
                ls.DataReader = ls.Command.ExecuteReader
                If ls.DataReader.HasRows Then
                    While ls.DataReader.Read
                        ht.Add(ls.DataReader.Item("itemid"), ls.DataReader.Item("itemval").ToString)
                    End While
                End If
                ls.DataReader.Close()
                ls.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Standard Staff Security Info")
            End Try
        End Using

        Return ht

    End Function
    ''' <summary>
    ''' Fills SecurityX for employee ID and calls CheckSecurityTemplates first, so the queried
    ''' tables exist on first run.
    ''' </summary>
    Sub LoadSecurity(ID As String)
        CheckSecurityTemplates()
        Dim k As Integer
        Dim val As String
        Using ls As New TalneVel
            Try
                SecurityX.Clear()
                ls.SQL = "Select * from security where empid = '" & Replace(Replace(ID, "\", "\\"), "'", "''") & "';"
                ls.InitializeCommand()
                ls.OpenConnection()
                ls.DataReader = ls.Command.ExecuteReader
                If ls.DataReader.HasRows Then
                    While ls.DataReader.Read
                        SecurityX.Add(ls.DataReader.Item("secnum"), ls.DataReader.Item("secval").ToString)
                    End While
                End If


                'Load From Default from standard Template if security not set or less than default... otherwise from template
                Dim ht As Hashtable = LoadRoleVars()
                ' The template is used whole, not merged: an employee with 5 saved rows under a
                ' 38-item template gets exactly the template values, and the saved rows are
                ' discarded.
                If SecurityX.Count < ht.Count Then SecurityX = ht

                'For testing purposes
                val = ""
                For Each k In SecurityX.Keys
                    val &= k & " " & SecurityX(k).ToString & vbNewLine
                Next

                ls.DataReader.Close()
                ls.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Staff Security Info")
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Role 1 is granted everything regardless of SecurityX. Otherwise a missing key, or a value
    ''' that CBool cannot convert, counts as denied.
    ''' </summary>
    Function SecurityVal(Secid As Integer) As Boolean
        'Gives Right to Admin
        If Val(RoleID) = 1 Then Return True

        If SecurityX.ContainsKey(Secid) Then
            Try
                If CBool(SecurityX(Secid)) Then Return True Else Return False
            Catch ex As Exception
                Return False
            End Try
        Else : Return False
        End If
    End Function
    ''' <summary>
    ''' Opens the DBQuery dialog modally when subject_offers has no rows for the current academic
    ''' year, or when the query fails for any reason, such as a missing ppd column.
    ''' </summary>
    Public Sub TestGrade()
        Using lg As New TalneVel
            Try

                lg.SQL = "Select ppd from subject_offers WHERE ay_id= " & CurrentAcadYear & ";"
                lg.InitializeCommand()
                lg.OpenConnection()
                lg.DataReader = lg.Command.ExecuteReader
                If lg.DataReader.HasRows Then

                Else
                    Dim q As New DBQuery
                    q.ShowDialog()
                    q.Dispose()
                End If
                lg.DataReader.Close()
                lg.CloseConnection()
            Catch ex As Exception

                Dim d As New DBQuery
                d.ShowDialog()
                d.Dispose()

            End Try
        End Using
    End Sub
    ''' <summary>
    ''' A KeyPress filter that blocks a key by setting e.Handled, so it only restricts typing and
    ''' does not check pasted text. sender must expose a Text property, because it is read
    ''' late-bound.
    ''' </summary>
    Public Function number(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim a As String = sender.text
        'This allows only numbers to be enterred in the text box and allows only one decimal place

        If e.KeyChar.ToString = "-" Then
            ' A second minus is blocked, but the first may be typed at any caret position.
            If a.Contains("-") Then e.Handled = True
        End If
        ' Once the text has a decimal point, only digits and control keys such as Backspace pass,
        ' so both "." and "-" are blocked. Example: text "12.5" rejects ".".
        If a.Contains(".") Then
            If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then

                e.Handled = True
            End If
        Else
            If Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar.ToString = "-" Or Char.IsControl(e.KeyChar)) Then

                e.Handled = True

            End If
        End If

    End Function
    ''' <summary>
    ''' Keeps only digits and dots, so currency symbols, spaces, commas and the minus sign are
    ''' dropped. For example, "-1,250.50 XAF" becomes 1250.50. CDec runs outside the Try, so text
    ''' with two dots such as "1.2.3" raises to the caller.
    ''' </summary>
    Public Function unformat(str As String) As Decimal
        Dim curr As String
        Try
            curr = ""
            str = Trim(str)
            str = Replace(str, " ", "")
            str = Replace(str, ",", "")
            For i As Integer = 0 To str.Length - 1
                If Char.IsDigit(str(i)) Or str(i) = "." Then
                    curr = curr & str(i)
                End If
            Next
            If Trim(curr) = "" Then curr = "0"
        Catch ex As Exception
            curr = "0"
        End Try
        Return CDec(curr)

    End Function

    Public Function TextFitsWithinBounds(ByVal g As Graphics, ByVal str As String, ByVal fnt As Font, ByVal rect As Rectangle) As Boolean
        Dim fmt As New StringFormat
        Dim carea As SizeF
        Dim c As Integer = 0
        Dim l As Integer = 0

        ' The layout height is rect.Height + 1500, so the text wraps at the rectangle's width and
        ' its full height can be measured beyond the rectangle. The fit test then compares only
        ' that height.
        carea = g.MeasureString(str, fnt, New Size(rect.Width, rect.Height + 1500), fmt, c, l)

        If carea.Height > rect.Height Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Paints a white layer with alpha int (default 210 of 255) over img itself, so the caller's
    ''' image is changed and returned. The copy in bmp is disposed. If drawing fails, for example
    ''' when Graphics.FromImage rejects an indexed-pixel image, the untouched copy bmp is returned
    ''' instead.
    ''' </summary>
    Function WashPicture(img As Drawing.Image, Optional int As Integer = 210) As Drawing.Image

        Dim bmp As New Bitmap(img)
        Try
            Dim bnds As New Rectangle(0, 0, img.Width, img.Height)
            Dim bs As New SolidBrush(Color.FromArgb(int, 255, 255, 255))
            Dim gr As Graphics
            gr = Graphics.FromImage(img)
            gr.FillRectangle(bs, bnds)
            bmp.Dispose()
            bmp = img
            gr.Dispose()

        Catch ex As Exception

        End Try

        Return bmp
    End Function


#Region "Report Card Settings"
    ''' <summary>
    ''' Each setting function below reads its value when val is empty, returning it through
    ''' Conv2bool. Otherwise it writes: it inserts with a Description when the stored value is
    ''' empty, retries without Description if that insert fails, and updates when a value exists.
    ''' After a write the Boolean functions return False.
    ''' </summary>
    Function DisplayAA(Optional val As String = "") As Boolean
        Dim id As Integer = 2
        If val = "" Then

            Return Conv2bool(Dlookup("val", "settings", "id=2", False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=2", False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (2, " & val & ", 'Display annual average on all terminal report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (2, " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=2;", False, False)
            End If
        End If
    End Function
    Function CummAVG(Optional val As String = "") As Boolean
        If val = "" Then
            Return Conv2bool(Dlookup("val", "settings", "id=3", False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=3", False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (3, " & val & ", 'Annual AVg is cummulative');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (3, " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=3;", False, False)
            End If
        End If
    End Function
    Function DisplayPhoto(Optional val As String = "") As Boolean
        If val = "" Then
            Return Conv2bool(Dlookup("val", "settings", "id=4", False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=4", False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (4, " & val & ", 'Display picture on Report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (4, " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=4;", False, False)
            End If
        End If
    End Function
    Function Two_per_page(Optional val As String = "") As Boolean
        If val = "" Then
            Return Conv2bool(Dlookup("val", "settings", "id=5", False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=5", False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (5, " & val & ", 'Print 2 sequence report per page');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (5, " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=5;", False, False)
            End If
        End If
    End Function
    Function Use_Long_name(Optional val As String = "") As Boolean
        If val = "" Then
            Return Conv2bool(Dlookup("val", "settings", "id=6", False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=6", False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (6, " & val & ", 'Print Long names on report');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (6, " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=6;", False, False)
            End If
        End If
    End Function
    Function AutoRemarks(Optional val As String = "") As Boolean
        Dim id As Integer = 7
        If val = "" Then
            Return Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Automatically display remarks on report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Like the boolean settings, but the value is stored as quoted text without the true/false
    ''' conversion. A write returns "".
    ''' </summary>
    Function Dfont(Optional val As String = "") As String
        Dim id As Integer = 8
        Dim r As String = ""
        If val = "" Then
            r = Dlookup("val", "settings", "id=" & id, False).ToString
        Else
            val = Replace(Replace(val, "\", "\\"), "'", "''")
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & val & "', 'Report card data font');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & val & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val & "' WHERE id=" & id & ";", False, False)
            End If
        End If
        Return r
    End Function
    ''' <summary>
    ''' Stores the class list setting under id 9 as quoted text and returns it on read, or "" after
    ''' a write.
    ''' </summary>
    Function classList(Optional val As String = "") As String
        Dim id As Integer
        Dim r As String = ""
        id = 9
        If val = "" Then
            r = Dlookup("val", "settings", "id=" & id, False).ToString
        Else
            val = Replace(Replace(val, "\", "\\"), "'", "''")
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & val & "', 'Class list settings');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & val & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val & "' WHERE id=" & id & ";", False, False)
            End If
        End If
        Return r
    End Function
    Function Watermarks(Optional val As String = "") As Boolean
        Dim id As Integer
        Dim r As Boolean = False
        id = 10
        If val = "" Then
            r = Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            val = SettingLiteral(val)
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Display watermarks on report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
        Return r
    End Function
    ''' <summary>
    ''' Turns boolean text into an unquoted 1 or 0 and quotes anything else after escaping. For
    ''' example, " True " gives 1, "false" gives 0, and "1" gives '1', because Boolean.TryParse does
    ''' not accept digits.
    ''' </summary>
    Private Function SettingLiteral(v As String) As String
        Dim b As Boolean
        If Boolean.TryParse(Trim(v), b) Then Return If(b, "1", "0")
        Return "'" & Replace(Replace(v, "\", "\\"), "'", "''") & "'"
    End Function
#End Region

End Module
