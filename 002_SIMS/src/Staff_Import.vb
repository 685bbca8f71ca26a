Imports System.IO
Imports OfficeOpenXml
Imports MySql.Data.MySqlClient

Partial Public Class Staff_Import
    ''' <summary>
    ''' Set to True whenever save marks a ticked row as successful, whether the row was inserted or
    ''' already had a staff number; it is never reset within this form.
    ''' </summary>
    Public affected As Boolean = False
    ''' <summary>
    ''' Labels handed to the mapping dialog; each label's position equals the index of the table
    ''' column it feeds in ReadOrderedData, e.g. position 2, "Name", fills column 2.
    ''' </summary>
    Dim labs As New List(Of String)
    Dim si As New List(Of Integer)
    ''' <summary>
    ''' Maps a table column index (1 to 6) to a zero-based sheet column. It is kept between sheet
    ''' selections so the dialog receives the previous mapping, and it stays Nothing until the first
    ''' time the dialog returns OK.
    ''' </summary>
    Dim colMap As Hashtable
    Dim sheet As String = "sheet1"
    Dim workFile As String = ""
    ''' <summary>
    ''' Day-first parsing culture; GetDate uses it instead of cultureUS only when TestCulture has
    ''' set UseCulture.
    ''' </summary>
    Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("en-GB")
    Dim cultureUS As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
    Dim UseCulture As Boolean = False
    ''' <summary>
    ''' Assigned DateTimeStyles.None by TestCulture and shared by both TryParse paths there and in
    ''' GetDate.
    ''' </summary>
    Dim styles As System.Globalization.DateTimeStyles
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        labs.Add("[None]") : si.Add(0)
        ' The position of each label in labs must match a column of the table built in
        ' ReadOrderedData.
        labs.Add("Reg. Num.") : si.Add(1)
        labs.Add("Name") : si.Add(2)
        labs.Add("Sex") : si.Add(3)
        labs.Add("Date of Birth") : si.Add(4)
        labs.Add("Place of Birth") : si.Add(5)
        labs.Add("Contact") : si.Add(6)

    End Sub
    ''' <summary>
    ''' Resets the record counter to zero before any sheet is read.
    ''' </summary>
    Sub Staff_ImportLoad(sender As Object, e As EventArgs)
        label3.Text = 0 & " Records to Import"
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub
    ''' <summary>
    ''' Lets the user choose a workbook and keeps its path in workFile; Getdata0, Getdata and
    ''' ReadOrderedData reopen that file on every read.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        Try
            Dim choofdlog As New OpenFileDialog()
            choofdlog.Filter = "Excel files (*.xlsx)|*.xlsx"
            choofdlog.FilterIndex = 2
            If (choofdlog.ShowDialog() = DialogResult.OK) Then
                workFile = choofdlog.FileName
                getExcelSheetsName(choofdlog.FileName)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Import Error")
        End Try
    End Sub
    ''' <summary>
    ''' Lists every worksheet name in sheetList and then opens the first one. Worksheets are indexed
    ''' from 1 here, so worksheet sh goes into grid row sh - 1, and grid row r later maps back to
    ''' worksheet r + 1.
    ''' </summary>
    Private Sub getExcelSheetsName(ByVal Excelfilename As String)
        Try
            sheetList.Rows.Clear()
            'Package already takes file stream so , this will be open stream instead of using Using statement
            Dim fl As New System.IO.FileStream(Excelfilename, IO.FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            Using xlPackage As New OfficeOpenXml.ExcelPackage(fl)
                For sh As Integer = 1 To xlPackage.Workbook.Worksheets.Count
                    sheetList.Rows.Add()
                    sheetList.Rows(sh - 1).Cells(0).Value = xlPackage.Workbook.Worksheets(sh).Name
                Next
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Opening file")
        End Try
        ' Runs even after an exception, as long as some rows were added before it.
        If sheetList.Rows.Count > 0 Then
            Getdata0(0)
        End If

    End Sub
    ''' <summary>
    ''' Compares only the first character, lower-cased. "Male" and "man" give "m" and return 1,
    ''' while "Female" gives "f" and returns 2. An empty string makes Chars(0) throw, and the Catch
    ''' returns 1.
    ''' </summary>
    Function gender(ByVal g As String) As Integer
        Try
            Dim str As String = g.Chars(0)
            Select Case LCase(str)
                Case "1", "m", "male", "masculin", "masculine", "boy", "man"
                    Return 1
                Case Else
                    Return 2
            End Select

        Catch
            Return 1
        End Try
    End Function
    ''' <summary>
    ''' Parses with one exact pattern and rewrites the value in ISO form; with the defaults,
    ''' "03/15/1990" becomes "1990-03-15". Any mismatch returns the text "Invalid date" rather than
    ''' throwing.
    ''' </summary>
    Function DOBXx(ByVal d As String, Optional ByVal dateformat As String = "MM/dd/yyyy", Optional ByVal Prov As String = "en-US") As String
        Try
            Dim cultureInfo As System.Globalization.CultureInfo = New System.Globalization.CultureInfo(Prov)
            Dim dd As Date = Date.ParseExact(d, dateformat, cultureInfo)
            Return Format(dd, "yyyy-MM-dd")

        Catch ex As Exception
            Return "Invalid date"
        End Try
    End Function
    ''' <summary>
    ''' Returns a boxed Date, or Nothing when the text cannot be parsed, so callers test with Is
    ''' Nothing. The culture depends on UseCulture, so TestCulture must run first. For example,
    ''' "03/04/1990" is read as 3 April under en-GB and as 4 March under en-US.
    ''' </summary>
    Function GetDate(ByVal d As String) As Object
        Dim dateval As Date
        Try
            If UseCulture Then
                If Date.TryParse(d, culture, styles, dateval) Then
                    Return dateval
                Else : Return Nothing
                End If
            Else
                If Date.TryParse(d, cultureUS, styles, dateval) Then
                    Return dateval
                Else : Return Nothing
                End If
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Sub Button3Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Sub Button2Click(sender As Object, e As System.EventArgs)
        save(dataGridView1)
    End Sub

    ''' <summary>
    ''' Writes only ticked rows, and reports each result in the last grid column. A row whose number
    ''' cell is empty is inserted under a new staff number. A row that already has a number, which
    ''' was found by GetExistingNum while the sheet was read, is marked successful without any
    ''' database write.
    ''' </summary>
    Sub save(ByVal DGV As DataGridView)
        Dim sch1Col As Int32 = DGV.Columns.Count - 1
        Dim cc, snum As String
        Dim row As DataGridViewRow
        cc = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        ' Keeps characters 3 and 4 of the academic year text. For example, "ABCDEF" becomes "ABCD"
        ' and then "CD", and NewStaffNum receives "CDT".
        cc = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(cc, 4), 2)
        For ik As Integer = 0 To DGV.Rows.Count - 1
            row = DGV.Rows(ik)
            If row.Cells(0).Value = True Then
                If row.Cells(1).Value = "" Then
                    snum = NewStaffNum(cc + "T")
                    ' This fallback is replaced on both branches below. A cell that is already a
                    ' DateTime is used as is, and text goes through GetDate. process has already
                    ' unticked rows whose text GetDate could not parse.
                    Dim dob As Date = DateTime.Today.AddYears(-100)
                    If DGV.Rows(ik).Cells(4).Value.GetType = GetType(DateTime) Then
                        dob = DGV.Rows(ik).Cells(4).Value
                    Else
                        dob = GetDate(DGV.Rows(ik).Cells(4).Value.ToString())
                    End If
                    Dim pob As String = ""
                    ' A Nothing value makes ToString throw; the empty Catch then leaves pob as "".
                    If row.Cells(5).Value IsNot DBNull.Value Then
                        Try
                            pob = row.Cells(5).Value.ToString()
                        Catch ex As Exception

                        End Try
                    End If
                    Dim contact As String = ""
                    If row.Cells(6).Value IsNot DBNull.Value Then
                        Try
                            contact = row.Cells(6).Value.ToString()
                        Catch ex As Exception

                        End Try
                    End If
                    ' Column 3 text is reduced to 1 or 2 by gender, and the return value decides
                    ' whether the status cell turns green or red.
                    If SaveStaff(snum, gender(row.Cells(3).Value.ToString()), row.Cells(2).Value.ToString, dob, pob, contact) Then
                        row.Cells(sch1Col).Value = "Successfull"
                        row.Cells(sch1Col).Style.BackColor = Color.Green
                        row.Cells(sch1Col).ToolTipText = "Successfull"
                        affected = True
                    Else
                        row.Cells(sch1Col).Value = "Failed to import"
                        row.Cells(sch1Col).Style.BackColor = Color.Red
                        row.Cells(sch1Col).ToolTipText = "Failed to import" & vbNewLine & "This can be caused by system trying to " & _
                        "create duplicate data or connection loss"
                    End If
                Else
                    ' The name already exists in staff, so the row counts as done and nothing is
                    ' inserted.
                    snum = row.Cells(1).Value
                    row.Cells(sch1Col).Value = "Successfull"
                    row.Cells(sch1Col).Style.BackColor = Color.Green
                    row.Cells(sch1Col).ToolTipText = "Successfull"
                    affected = True
                End If
            End If
            row = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Cleans the name before the duplicate check and the insert. For example, "  doe,  john " is
    ''' trimmed to "doe,  john", has its double space reduced to "doe, john", and loses the comma to
    ''' become "doe john". A case-insensitive match in staff asks the user whether to continue, and
    ''' answering No returns False, so the row shows as failed.
    ''' </summary>
    Function SaveStaff(ByVal snum As String, sex As Integer, sname As String, dob As Date, pob As String, contact As String) As Boolean
        Dim go As Boolean = True
        sname = Trim(sname)
        sname = sname.Replace("  ", " ")
        sname = sname.Replace(",", "")
        sname = CapitalizeNames(sname)
        sname = MySqlHelper.EscapeString(sname)
        Dim dbDup As Long = Dcount("staff", "LOWER(tname) = LOWER('" & sname & "')", "*", False, True)
        Dim res As New MsgBoxResult
        If dbDup > 0 Then
            res = MsgBox("'" & sname & "' already exists. Do you want to continue and add this staff as a duplicate?", MsgBoxStyle.YesNo)
            If res = MsgBoxResult.No Then
                go = False
            End If
        End If
        If go Then
            Dim ds As String = Format(Date.Today, "yyyy-MM-dd")
            ' The placeholders are filled below: {7} reuses the sex value, the staff number fills
            ' both tnum and uname, {9} is a fresh generated password, and today's date goes into
            ' dh.
            Dim sq As String = "INSERT INTO staff (tnum, sections_id, gender_id, tname, dob, pob, dh, allowed, del, salute_id, roles_id, uname, upassword, lang, pwr) VALUES ('{0}', {1}, {2},'{3}', '{4}', '{5}', '{6}', 1, 0, {7}, 5, '{8}', '{9}', '{10}', 1);"
            Dim passs As String = GeneratePass()
            sq = String.Format(sq, Trim(snum), sch, sex, sname, Format(dob, "yyyy-MM-dd"), MySqlHelper.EscapeString(Trim(pob)), ds, sex, Trim(snum), passs, "en")

            ' Section ids are read before the transaction begins; the new staff number is then
            ' linked to each of them.
            Dim dt As DataTable = getdatatable("SELECT id FROM sections", "", True, 0)
            Dim hasError As Boolean = False
            ' Every statement for one staff member runs in one transaction. A failure at any step
            ' rolls back the staff row together with its section links.
            Using cmd As New TalneVel
                Try
                    cmd.InitializeTransaction()
                    cmd.ExecuteTransaction(sq)
                    If contact.Length > 0 Then
                        Dim cnt_typ As String = ""
                        sq = "UPDATE staff SET {0} = '{1}' WHERE tnum = '{2}';"
                        ' Text containing "@" is stored as email. Anything else has its dashes
                        ' removed, so "677-12-34" becomes "6771234", and is stored in tel1.
                        If contact.Contains("@") Then
                            cnt_typ = "email"
                        Else
                            contact = contact.Replace("-", "")
                            cnt_typ = "tel1"
                        End If
                        cmd.ExecuteTransaction(String.Format(sq, cnt_typ, MySqlHelper.EscapeString(contact), snum))
                    End If
                    For j As Integer = 0 To dt.Rows.Count - 1
                        ' INSERT IGNORE lets an existing section and staff pair pass without
                        ' raising an error.
                        cmd.ExecuteTransaction(String.Format("INSERT IGNORE INTO section_staff (section_id, tnum) VALUES ({0}, '{1}');", dt.Rows(j).Item(0), Trim(snum)))
                    Next
                    cmd.CommitTransaction()
                    ' Despite its name, hasError becomes True only after the commit succeeds, so
                    ' the function returns True on success.
                    hasError = True
                Catch ex As Exception
                    cmd.RollbackTransaction()
                    MessageBox.Show(ex.Message, "Error save saving data")
                End Try
            End Using

            Return hasError
        End If

        Return False
    End Function
    ''' <summary>
    ''' Builds an 8-character string from a 31-character alphabet. Each character comes from 4
    ''' random bytes read as a UInt32 and taken modulo 31; a value of 100 gives 100 mod 31 = 7,
    ''' which is "H".
    ''' </summary>
    Function GeneratePass() As String
        Dim s As String = ""
        Dim chars As String = "ABCDEFGHJKLMNPQRTUVWXYZ23456789"
        Using ran As New System.Security.Cryptography.RNGCryptoServiceProvider()
            Dim buf(3) As Byte
            For x As Integer = 0 To 7
                ran.GetBytes(buf)
                Dim i As Int32 = CInt(BitConverter.ToUInt32(buf, 0) Mod CUInt(chars.Length))
                s += chars.Chars(i)
            Next
        End Using
        Return s
    End Function
    ''' <summary>
    ''' Takes a zero-based sheetList row index, so worksheet sheetname + 1 is opened. A sheet with
    ''' no used range stops with a message. Otherwise the mapping dialog gets the worksheet, the
    ''' labels and the last mapping, and only OK saves the new mapping and reads the rows through
    ''' ReadOrderedData.
    ''' </summary>
    Sub Getdata0(ByVal sheetname As Integer)
        Try
            Dim fl_in = New System.IO.FileStream(workFile, System.IO.FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            'Package already takes file stream so , this will be open stream instead of using Using statement
            Using xlPackage As New OfficeOpenXml.ExcelPackage(fl_in)

                Dim worksheet As ExcelWorksheet = xlPackage.Workbook.Worksheets(sheetname + 1)

                If worksheet.Dimension Is Nothing Then
                    MessageBox.Show("Sheet not found", "Error finding sheet")
                    Return
                End If


                Dim iColCount As Int32 = worksheet.Dimension.Columns
                Dim iRowCount As Int32 = worksheet.Dimension.Rows
                Dim f As New Import_students_map()
                f.worksheet = worksheet
                f.labs = labs
                f.csi = colMap
                f.ShowDialog()
                If f.OK Then
                    colMap = f.csi
                    ReadOrderedData(sheetname, f.csi)
                End If
                f.Dispose()
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error opening sheet")
        End Try
    End Sub
    ''' <summary>
    ''' Reads by fixed position and ignores any sheet column after the fourth. Sheet column 1 is the
    ''' name, looked up for an existing number; columns 2 to 4 fill sex, date of birth and place of
    ''' birth. The contact column is never filled, and a blank sex or date gets "M" or "0001-01-01".
    ''' </summary>
    Sub Getdata(ByVal sheetname As Integer)
        Try
            Dim nTable = New DataTable
            nTable.Columns.Add("sel", GetType(Boolean))
            nTable.Columns.Add("num", GetType(String))
            nTable.Columns.Add("name", GetType(String))
            nTable.Columns.Add("sex", GetType(String))
            nTable.Columns.Add("dob", GetType(String))
            nTable.Columns.Add("pob", GetType(String))
            nTable.Columns.Add("contact", GetType(String))

            Try
                Dim fl_in = New System.IO.FileStream(workFile, System.IO.FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                'Package already takes file stream so , this will be open stream instead of using Using statement
                Using xlPackage As New OfficeOpenXml.ExcelPackage(fl_in)

                    Dim worksheet As ExcelWorksheet = xlPackage.Workbook.Worksheets(sheetname + 1)
                    nTable.Rows.Clear()
                    Dim bb As String
                    If worksheet.Dimension IsNot Nothing Then
                        Dim iColCount As Int32 = worksheet.Dimension.Columns
                        Dim iRowCount As Int32 = worksheet.Dimension.Rows
                        If iColCount > 4 Then iColCount = 4
                        For i As Integer = 1 To iRowCount
                            bb = ""
                            Try
                                nTable.Rows.Add()
                                nTable.Rows(i - 1).Item(0) = True
                                For j As Integer = 1 To 4
                                    If j <= iColCount Then
                                        bb = CStr(worksheet.Cells(i, j).Text).Trim
                                    Else
                                        bb = ""
                                    End If
                                    ' The order of replacements matters. For example, five spaces
                                    ' become two after the four-space pass, and one after the
                                    ' two-space pass.
                                    bb = bb.Replace("    ", " ")
                                    bb = bb.Replace("   ", " ")
                                    bb = bb.Replace("  ", " ")
                                    bb = bb.Replace("  ", " ")
                                    Select Case j
                                        Case 1
                                            nTable.Rows(i - 1).Item(j) = GetExistingNum(bb)
                                        Case 2
                                            If bb = "" Then bb = "M"
                                        Case 3
                                            If bb = "" Then bb = "0001-01-01"
                                    End Select
                                    ' Writes at j + 1, because table column 1 holds the looked-up
                                    ' number and sheet column j belongs one position to the right.
                                    nTable.Rows(i - 1).Item(j + 1) = bb.Trim
                                Next
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, "Error Extracting data from sheet")
                            End Try
                        Next
                    End If

                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Reading sheet")
            End Try

            Dim checkEmpty As Boolean = True
            ' The loop walks backwards because Delete on a newly added, unaccepted row removes it
            ' at once, which would shift the rows not yet visited.
            For i As Integer = nTable.Rows.Count - 1 To 0 Step -1
                checkEmpty = True
                For j As Integer = 2 To nTable.Columns.Count - 1
                    If Trim(nTable.Rows(i).Item(j).ToString()) <> "" Then
                        If checkEmpty = True Then checkEmpty = False
                    End If
                Next
                If checkEmpty Then nTable.Rows(i).Delete()
            Next
            dataGridView1.Rows.Clear()
            For i As Integer = 0 To nTable.Rows.Count - 1
                dataGridView1.Rows.Add()
                For j As Integer = 0 To nTable.Columns.Count - 1
                    ' Unticks the first row when its name cell reads "name", "names" or starts
                    ' with "name ", treating it as a header row.
                    If i = 0 And j = 2 Then
                        Dim lstd As String = nTable.Rows(i).Item(j).ToString().ToLower().Trim()
                        If lstd = "name" Or lstd = "names" Or lstd.StartsWith("name ") Then dataGridView1.Rows(i).Cells(0).Value = False
                    End If
                    dataGridView1.Rows(i).Cells(j).Value = nTable.Rows(i).Item(j)
                Next
            Next
            ' The save button is enabled only when at least one row was loaded.
            If dataGridView1.Rows.Count > 0 Then
                button2.Enabled = True
            Else
                button2.Enabled = False
            End If
            process(dataGridView1)
            label3.Text = dataGridView1.Rows.Count & " Records to Import"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Import Error")
        End Try
    End Sub
    ''' <summary>
    ''' Validates every grid row after a load. TestCulture runs first so that GetDate uses one
    ''' culture for the whole sheet. A row is marked OK and Pending only when its date parses and
    ''' its name is longer than 4 characters; "abcde" passes and "abc" fails. The last two grid
    ''' columns receive the check text and the status.
    ''' </summary>
    Sub process(ByVal DGV As DataGridView)
        Try
            Dim trow As DataGridViewRow
            Dim sch1Col As Int32 = DGV.Columns.Count - 1

            TestCulture(DGV)
            For cc As Integer = 0 To DGV.Rows.Count - 1
                Try
                    trow = DGV.Rows(cc)
                    trow.Cells(4).Tag = ""
                    Try
                        ' "0001-01-01", the fill value for a blank date, parses under both
                        ' cultures, so a blank date does not make a row invalid.
                        If GetDate(trow.Cells(4).Value.ToString()) Is Nothing Then
                            trow.Cells(4).Tag = "Invalid date"
                            trow.Cells(4).ToolTipText = "Invalid date"
                            ' Unticks the row so that save skips it, then jumps past the OK
                            ' branch.
                            trow.Cells(0).Value = False
                            GoTo skip
                        Else
                            trow.Cells(4).Tag = "OK"
                            trow.Cells(4).ToolTipText = Format(GetDate(trow.Cells(4).Value.ToString()), "dd MMM yyyy")
                        End If
                    Catch ex As Exception

                    End Try
skip:
                    If trow.Cells(4).Tag <> "Invalid date" AndAlso trow.Cells(2).Value IsNot DBNull.Value AndAlso trow.Cells(2).Value IsNot Nothing AndAlso trow.Cells(2).Value.ToString.Length > 4 Then
                        trow.Cells(sch1Col - 1).Value = "OK"
                        trow.Cells(sch1Col).Value = "Pending"
                        trow.DefaultCellStyle.BackColor = Color.White
                        trow.Cells(sch1Col).ToolTipText = "Pending"
                    Else
                        trow.Cells(sch1Col - 1).Value = "Invalid data"
                        trow.Cells(sch1Col).Value = "cannot import"
                        trow.DefaultCellStyle.BackColor = Color.Red
                        trow.Cells(sch1Col).ToolTipText = "cannot import"
                    End If
                    trow = Nothing
                Catch ex As Exception
                    MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Invalidate Data detected")
                End Try
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Error Processing")
        End Try
    End Sub
    ''' <summary>
    ''' Decides between day-first and month-first by majority. "25/12/1990" parses only under en-GB
    ''' and adds to eTrueCount. "12/25/1990" fails under en-GB and adds to eFalseCount. "01/02/1990"
    ''' parses under both and is counted in neither. A tie chooses en-US.
    ''' </summary>
    Sub TestCulture(ByVal DGV As DataGridView)
        styles = System.Globalization.DateTimeStyles.None
        Dim eTrueCount As Int32 = 0
        Dim eFalseCount As Int32 = 0
        Dim dateval As Date
        Dim trow As DataGridViewRow
        For cc As Integer = 0 To DGV.Rows.Count - 1
            trow = DGV.Rows(cc)
            ' DBNull and empty cells take no part in the vote.
            If IsDBNull(trow.Cells(4).Value) Then
            ElseIf trow.Cells(4).Value = "" Then
            Else
                If Date.TryParse(trow.Cells(4).Value.ToString(), culture, styles, dateval) Then
                    If Date.TryParse(trow.Cells(4).Value.ToString(), cultureUS, styles, dateval) Then
                    Else
                        eTrueCount += 1
                    End If
                Else
                    eFalseCount += 1
                End If
            End If
            trow = Nothing
        Next


        If eTrueCount > eFalseCount Then
            UseCulture = True
        Else
            UseCulture = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the tnum of the first staff row whose name matches case-insensitively, or "" when
    ''' there is no match or an error occurs. Single quotes are doubled so that a name such as
    ''' O'Neil still forms valid SQL.
    ''' </summary>
    Function GetExistingNum(ByVal nm As String) As String
        GetExistingNum = ""
        Using cmd As New TalneVel()
            Try
                cmd.SQL = "SELECT tnum FROM staff WHERE LOWER(tname) = LOWER('" & nm.Trim.Replace("'", "''") & "') LIMIT 1;"
                cmd.InitializeCommand()
                cmd.OpenConnection()
                cmd.DataReader = cmd.Command.ExecuteReader()
                If cmd.DataReader.HasRows Then
                    cmd.DataReader.Read()
                    GetExistingNum = cmd.DataReader("tnum").ToString
                End If
                cmd.DataReader.Close()
                cmd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
    End Function
    Public Sub ListBox1SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Clicking a sheet name reopens the mapping dialog for that sheet.
    ''' </summary>
    Public Sub SheetListCellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        Getdata0(e.RowIndex)
    End Sub
    ''' <summary>
    ''' Reads rows using the mapping. selCol maps a table column index to a zero-based sheet column,
    ''' and 1 is added because sheet cells are 1-based. Unmapped columns stay "".
    ''' </summary>
    Sub ReadOrderedData(ByVal sheetname As Integer, ByVal selCol As Hashtable)
        Try
            Dim nTable = New DataTable
            nTable.Columns.Add("sel", GetType(Boolean))
            nTable.Columns.Add("num", GetType(String))
            nTable.Columns.Add("name", GetType(String))
            nTable.Columns.Add("sex", GetType(String))
            nTable.Columns.Add("dob", GetType(String))
            nTable.Columns.Add("pob", GetType(String))
            nTable.Columns.Add("contact", GetType(String))

            Try
                Dim fl_in = New System.IO.FileStream(workFile, System.IO.FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                'Package already takes file stream so , this will be open stream instead of using Using statement
                Using xlPackage As New OfficeOpenXml.ExcelPackage(fl_in)

                    Dim worksheet As ExcelWorksheet = xlPackage.Workbook.Worksheets(sheetname + 1)
                    nTable.Rows.Clear()
                    Dim sheetCol As Integer
                    Dim bb As String
                    If worksheet.Dimension IsNot Nothing Then
                        Dim iColCount As Int32 = worksheet.Dimension.Columns
                        Dim iRowCount As Int32 = worksheet.Dimension.Rows
                        For i As Integer = 1 To iRowCount
                            nTable.Rows.Add()
                            nTable.Rows(i - 1).Item(0) = True
                            For j As Integer = 1 To nTable.Columns.Count - 1
                                bb = ""
                                If selCol.ContainsKey(j) Then
                                    sheetCol = selCol.Item(j)
                                    bb = CStr(worksheet.Cells(i, sheetCol + 1).Text).Trim
                                    bb = bb.Replace("    ", " ")
                                    bb = bb.Replace("   ", " ")
                                    bb = bb.Replace("  ", " ")
                                    bb = bb.Replace("  ", " ")
                                    Select Case j
                                        Case 2
                                            ' Runs after column 1 has been filled. A name longer
                                            ' than 3 characters therefore replaces any mapped
                                            ' number with the existing staff number, or with ""
                                            ' when no staff has that name.
                                            If bb.Length > 3 Then nTable.Rows(i - 1).Item(1) = GetExistingNum(bb)
                                    End Select
                                End If
                                nTable.Rows(i - 1).Item(j) = bb.Trim
                            Next
                        Next
                    End If

                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error Reading sheet")
            End Try
            Dim checkEmpty As Boolean = True
            ' Deletes, walking backwards, any row whose mapped columns are all blank and any row
            ' without a name, so only named rows reach the grid.
            For i As Integer = nTable.Rows.Count - 1 To 0 Step -1
                checkEmpty = True
                For j As Integer = 1 To nTable.Columns.Count - 1
                    If Trim(nTable.Rows(i).Item(j).ToString()) <> "" Then
                        If checkEmpty = True Then checkEmpty = False
                    End If
                Next
                If checkEmpty OrElse nTable.Rows(i).Item(2).ToString() = "" Then nTable.Rows(i).Delete()
            Next
            dataGridView1.Rows.Clear()
            For i As Integer = 0 To nTable.Rows.Count - 1
                dataGridView1.Rows.Add()
                For j As Integer = 0 To nTable.Columns.Count - 1
                    ' The first row is a sheet row like the others, unticked when it is the header.
                    If i = 0 And j = 2 Then
                        Dim lstd As String = nTable.Rows(i).Item(j).ToString().ToLower().Trim()
                        If lstd = "name" Or lstd.StartsWith("name ") Then dataGridView1.Rows(i).Cells(0).Value = False
                    End If
                    ' The defaults are applied only here, after the empty-row test, so a row that
                    ' has only a name survives and shows "M" and "0001-01-01".
                    If j = 3 Then
                        If Trim(nTable.Rows(i).Item(j).ToString()) = "" Then
                            dataGridView1.Rows(i).Cells(j).Value = "M"
                        Else
                            dataGridView1.Rows(i).Cells(j).Value = nTable.Rows(i).Item(j)
                        End If
                    ElseIf j = 4 Then
                        If Trim(nTable.Rows(i).Item(j).ToString()) = "" Then
                            dataGridView1.Rows(i).Cells(j).Value = "0001-01-01"
                        Else
                            dataGridView1.Rows(i).Cells(j).Value = nTable.Rows(i).Item(j)
                        End If
                    Else
                        dataGridView1.Rows(i).Cells(j).Value = nTable.Rows(i).Item(j)
                    End If
                Next
            Next
            If dataGridView1.Rows.Count > 0 Then
                button2.Enabled = True
            Else
                button2.Enabled = False
            End If
            ' The same validation used after Getdata runs here, setting ticks and status for each
            ' row.
            process(dataGridView1)
            label3.Text = dataGridView1.Rows.Count & " Records to Import"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Import Error")
        End Try
    End Sub
End Class
