Public Partial Class Import_Export_Workbook
    Public TID As String = ""
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	''' <summary>
	''' Button availability comes from the security flags. For "User" access, button1 follows flag
	''' 43; for other access levels its designer state is left unchanged. Button2 follows flag 42
	''' for every access level.
	''' </summary>
	Sub Import_Export_WorkbookLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me,"")
		If AccessLevel="User" Then
            If SecurityVal(43) Then button1.Enabled = True Else button1.Enabled = False
        End If
        If SecurityVal(42) Then button2.Enabled = True Else button2.Enabled = False
	End Sub
	
    Sub Button3Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
    
    ''' <summary>
    ''' The export dialog opens only for "User" access and receives the current user's number. For
    ''' any other access level, clicking does nothing.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        If AccessLevel = "User" Then
            Dim frm As New Exporting_Booklet
            frm.Tid = CurrUserNum
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub
    
    ''' <summary>
    ''' The import dialog opens for every access level, but a teacher number is passed only for
    ''' "User" access. For other levels, teacher is left at whatever ImportWorkbook sets.
    ''' </summary>
    Sub Button2Click(sender As Object, e As EventArgs)
        Dim frm As New ImportWorkbook
        If AccessLevel = "User" Then frm.teacher = CurrUserNum 
        frm.ShowDialog()
        frm.Dispose()
	End Sub
	
    ''' <summary>
    ''' The chosen text file is read line by line, turned into a DataSet by DecodeToDataSet, and
    ''' passed to import. Any exception that escapes those steps, such as an unreadable file or a
    ''' malformed layout, is reported in a message box.
    ''' </summary>
    Sub Button4Click(sender As Object, e As EventArgs)
        Try
            Dim dd As New OpenFileDialog
            dd.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            If dd.ShowDialog(Me) = DialogResult.OK Then
                Dim filedata() As String = System.IO.File.ReadAllLines(dd.FileName)
                Dim ds As DataSet = DecodeToDataSet(filedata)
                import(ds)
            End If
            dd.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error opening file")
        End Try
    End Sub
    
    ''' <summary>
    ''' The file is imported only if its "@" school line matches one of Schoolnames, ignoring case.
    ''' Each table then gets its own list of SQL statements, which is run as one DBSQL call. A table
    ''' counts as imported only when that call returns True.
    ''' </summary>
    public Sub import(ds As DataSet)
        ' If the file had no "@" line, this value is Nothing and school.ToLower throws. That
        ' exception is not caught here and reaches the caller's handler.
        Dim school As String = ds.ExtendedProperties("school")
        Dim same = false
        For i As Integer = 0 To Schoolnames.Length -1
            If school.ToLower = Schoolnames(i).ToLower Then
                same = true
                Exit For
            End If
        Next i
        
        If same Then
            ' => import current class id to results table...
            ' fill a dictionary with the student id = current class id
            Dim stdList as Dictionary(Of string, integer) = new Dictionary(of string, integer)
            ' class_student maps each student id to a class id for the results insert. A repeated
            ' sid keeps the class from its last row. This table has no case below, so its own
            ' DBSQL call gets an empty list.
            If ds.Tables.Contains("class_student") Then
                Dim dct As DataTable = ds.Tables("class_student")
                For r As Integer = 0 To dct.Rows.Count - 1
                    stdList(dct.Rows(r)("sid").tostring) = CInt(dct.Rows(r)("cls"))
                Next
            End If
            
            Dim n As Integer = 0
            For Each dt As DataTable In ds.Tables
                ' The per-table Try means a failure while building a table's statements abandons
                ' that whole table before DBSQL runs. Import then carries on with the next table,
                ' and the failed table is not counted in n.
                Try
                    Dim cmdlist As List(Of String) = New List(Of String)
                    Select Case dt.TableName.ToLower
                        Case "marks"
                            Dim examtype As Integer
                            Dim sqlstr As String
                            Dim smk As String
                            Dim sn As String
                            Dim tn As String 
                            Dim sj As Integer
                            Dim ex As String
                            Dim co As String
                            Dim et As Integer
                            For r As Integer = 0 To dt.Rows.Count - 1
                                sqlstr=""
                                et = Ctype(dt.Rows(r)("examtype"),Integer)
                                ' A comma decimal becomes a dot before parsing, so "12,5" yields
                                ' 12.5. A null mark becomes the SQL literal NULL, which case 1
                                ' turns into a delete.
                                If dt.Rows(r)("mark") Is DbNull.Value Then smk  = "NULL" Else smk = sqlNumber(dt.Rows(r)("mark").ToString.Replace(",","."))
                                sn = Ctype(dt.Rows(r)("sid"),String)
                                ' A null teacher number gives an empty string, which is then
                                ' written into every addby and updby placeholder.
                                If dt.Rows(r)("tnum") Is DbNull.Value Then tn  = "" Else tn = sqlText(Ctype(dt.Rows(r)("tnum"),String))
                                sj = Ctype(dt.Rows(r)("subj"),Integer)
                                ex = Ctype(dt.Rows(r)("examcode"),String)
                                ' The coefficient defaults to 0 when the file leaves it null. Only
                                ' case 1 uses it, as r_coef, and case 2 uses it as c_weight.
                                co = CStr(0) : If dt.Rows(r)("coef") IsNot DbNull.Value Then co = sqlNumber(CType(dt.Rows(r)("coef"),String))
                                examtype = Ctype(dt.Rows(r)("examtype"),Integer)
                                Dim mkupd As String=""
                                ' examtype selects the destination. Type 0 writes a column of the
                                ' results row. Type 1 writes one exam_result row per test. Type 2
                                ' writes a competency mark and then recomputes the term exam
                                ' average.
                                Select Case examtype
                                    Case 0
                                        ' An unknown exam code throws here. The per-table catch
                                        ' then drops every statement already built for this table.
                                        If ses(ex) = "" Then Throw New FormatException("Unknown exam code: " & ex)
                                        If ex.StartsWith("s") Then ex = CurrentTerm & ex.Substring(1) ' s1..s3: the term's columns (addby21.. in term 2)
                                        ' These assignments are appended to the ON DUPLICATE KEY
                                        ' UPDATE clause. In them, {0} is the session code and {1}
                                        ' the teacher. Each IF tests addby{0}, so an existing
                                        ' adder is kept and the importer goes into updby. A row
                                        ' with no adder gets the importer as adder.
                                        mkupd = ", updby{0}=IF(addby{0} IS NULL, updby{0}, '{1}'), addby{0}=IF(addby{0} IS NULL, '{1}', addby{0}), "
                                        mkupd = mkupd.Replace("{0}",ex).Replace("{1}",tn)
                                        mkupd &= "updtime{0}=IF(addby{0} IS NULL, updtime{0}, '{1}'), addtime{0}=IF(addby{0} IS NULL, '{1}', addtime{0}) "
                                        ' The second {0}/{1} replacement fills the time
                                        ' assignments appended on the previous line. Here {1} is
                                        ' the current timestamp in a fixed invariant format.
                                        mkupd = mkupd.Replace("{0}",ex).Replace("{1}", Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
                                        ' {exam} and {sess} are replaced before the numbered
                                        ' placeholders. Example: in term 2, "s1" has become "21",
                                        ' ses("21") gives "seq3", and the statement writes seq3,
                                        ' addby21 and addtime21.
                                        sqlstr = "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, {exam}, addby{sess}, addtime{sess}, classes_id) VALUES ({0}, '{1}', {2}, {3}, '{4}', '{5}', {6}) ON DUPLICATE KEY UPDATE {exam}={3}" & mkupd
                                        sqlstr = sqlstr.Replace("{exam}",ses(ex))
                                        sqlstr = sqlstr.Replace("{sess}",ex)
                                        sqlstr = sqlstr.Replace("{0}",CStr(CurrentAcadYear))
                                        sqlstr = sqlstr.Replace("{1}",sqlText(sn))
                                        sqlstr = sqlstr.Replace("{2}",CStr(sj))
                                        sqlstr = sqlstr.Replace("{3}",smk)
                                        sqlstr = sqlstr.Replace("{4}",tn)
                                        sqlstr = sqlstr.Replace("{5}",Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
                                        ' A student missing from class_student has no class id.
                                        ' Continue For skips the cmdlist.Add, so that row is
                                        ' silently left out.
                                        if stdList.ContainsKey(sn) Then sqlstr = sqlstr.Replace("{6}", CStr(stdList(sn))) Else Continue For
                                    Case 1
                                        sqlstr = "INSERT INTO exam_result (r_snum, r_year, r_subj, r_test, r_coef, r_mark, addby, addtime, updby, updtime) VALUES ('{0}', {1}, {2}, {3}, {4}, {5}, '{6}', '{7}', '{8}', '{9}') ON DUPLICATE KEY UPDATE r_mark = {5}, updby = '{8}', updtime = '{9}';"
                                        sqlstr = sqlstr.Replace("{0}", sqlText(sn))
                                        sqlstr = sqlstr.Replace("{1}", CStr(CurrentAcadYear))
                                        sqlstr = sqlstr.Replace("{2}", CStr(sj))
                                        ' The test number is the exam code minus its first
                                        ' character. For example, a code ending in "12" gives
                                        ' r_test 12.
                                        sqlstr = sqlstr.Replace("{3}", sqlNumber(ex.Substring(1)))
                                        sqlstr = sqlstr.Replace("{4}", co)
                                        sqlstr = sqlstr.Replace("{5}", smk)
                                        sqlstr = sqlstr.Replace("{6}", tn)
                                        sqlstr = sqlstr.Replace("{7}", Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
                                        sqlstr = sqlstr.Replace("{8}", tn)
                                        sqlstr = sqlstr.Replace("{9}", Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
                                        ' A null mark replaces the upsert with a delete of that
                                        ' student's test row for the year and subject.
                                        if smk = "NULL" Then 
                                            sqlstr = "DELETE FROM exam_result WHERE r_snum = '{0}' AND r_year = {1} AND r_subj = {2} AND r_test = {3};"
                                            sqlstr = sqlstr.Replace("{0}", sqlText(sn))
                                            sqlstr = sqlstr.Replace("{1}", CStr(CurrentAcadYear))
                                            sqlstr = sqlstr.Replace("{2}", CStr(sj))
                                            sqlstr = sqlstr.Replace("{3}", sqlNumber(ex.Substring(1)))
                                        End If
                                    Case 2
                                        sqlstr = "INSERT INTO result_competency (c_snum, c_ay, c_subj, c_term, c_order, c_weight, c_mk, upd, addby, updtime) VALUES ('{0}', {1}, {2}, {3}, {4}, {5}, {6}, TRUE, '{7}', CURRENT_TIMESTAMP) ON DUPLICATE KEY UPDATE c_mk = {6}, upd=TRUE, updby='{7}', updtime=CURRENT_TIMESTAMP"
                                        ' The second statement recomputes exam{term} as the
                                        ' weight-averaged competency mark, with {3} as
                                        ' CurrentTerm, so term 2 sets upd23 and exam2. Example:
                                        ' weights 2 and 1 with marks 14 and NULL give 28/2 = 14,
                                        ' because SUM skips the NULL product and the IF drops its
                                        ' weight. If every mark is NULL, the result is NULL.
                                        sqlstr &= ";UPDATE results SET upd{3}3 = 1, exam{3} = (SELECT SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)) FROM result_competency WHERE c_snum='{0}' AND c_ay={1} AND c_subj={2} AND c_term={3}) WHERE subjects_id={2} AND registration_acadyears_id={1} AND registration_students_snum='{0}';"
                                        sqlstr = sqlstr.Replace("{0}", sqlText(sn))
                                        sqlstr = sqlstr.Replace("{1}", CStr(CurrentAcadYear))
                                        sqlstr = sqlstr.Replace("{2}", CStr(sj))
                                        sqlstr = sqlstr.Replace("{3}", CStr(CurrentTerm))
                                        sqlstr = sqlstr.Replace("{4}", sqlNumber(ex.Substring(1)))
                                        sqlstr = sqlstr.Replace("{5}", co)
                                        sqlstr = sqlstr.Replace("{6}", smk)
                                        sqlstr = sqlstr.Replace("{7}", tn)
                                End Select
                                ' Any examtype other than 0, 1 or 2 leaves sqlstr empty, and that
                                ' empty string is still added to the batch.
                                cmdlist.Add(sqlstr)
                            Next r
                        ' Each row defines a competency. The exam code's first character is the
                        ' term and the rest is the order, so "23" gives term 2, order 3. The
                        ' weight gets the same comma-to-dot change as marks.
                        Case "exams"
                            Dim sql As String
                            For r As Integer = 0 To dt.Rows.Count - 1
                                sql = "INSERT INTO competency (cls, ser, subj, term, corder, description, weight, ay) VALUES (@1, @2, @3, @4, @5, '@6', @7, @8) ON DUPLICATE KEY UPDATE corder=@5, description='@6', weight=@7;"
                                sql = sql.Replace("@1", sqlNumber(CType(dt.Rows(r)("cls"), String)))
                                sql = sql.Replace("@2", sqlNumber(CType(dt.Rows(r)("ser"), String)))
                                sql = sql.Replace("@3", sqlNumber(CType(dt.Rows(r)("subj"), String)))
                                Dim localy As String = dt.Rows(r)("examcode").ToString
                                sql = sql.Replace("@4", sqlNumber(localy.Substring(0, 1)))
                                sql = sql.Replace("@5", sqlNumber(localy.Substring(1)))
                                sql = sql.Replace("@6", sqlText(dt.Rows(r)("examname").ToString))
                                sql = sql.Replace("@7", sqlNumber(dt.Rows(r)("examweight").ToString.Replace(",", ".")))
                                sql = sql.Replace("@8", CStr(CurrentAcadYear))
                                cmdlist.Add(sql)
                            Next r
                        Case "syllabus_coverage_plan"
                            Dim sql As String
                            For r As Integer = 0 To dt.Rows.Count - 1
                                ' Key columns go through sqlNumber, so a null or non-numeric key
                                ' throws and abandons the table. The three value columns use
                                ' sqlValue, which allows NULL.
                                sql = "INSERT INTO syllabus_coverage_plan (xay, xcls , xser, xstrm, xsubj, xtp, xlp, xdp) VALUES (@1, @2, @3, @4, @5, @6, @7, @8)"
                                sql &= " ON DUPLICATE KEY UPDATE xtp=@6, xlp=@7, xdp=@8"
                                sql = sql.Replace("@1", sqlNumber(CType(dt.Rows(r)("xay"), String)))
                                sql = sql.Replace("@2", sqlNumber(CType(dt.Rows(r)("xcls"), String)))
                                sql = sql.Replace("@3", sqlNumber(CType(dt.Rows(r)("xser"), String)))
                                sql = sql.Replace("@4", sqlNumber(CType(dt.Rows(r)("xstrm"), String)))
                                sql = sql.Replace("@5", sqlNumber(CType(dt.Rows(r)("xsubj"), String)))
                                sql = sql.Replace("@6", sqlValue(dt.Rows(r), "xtp"))
                                sql = sql.Replace("@7", sqlValue(dt.Rows(r), "xlp"))
                                sql = sql.Replace("@8", sqlValue(dt.Rows(r), "xdp"))
                                cmdlist.Add(sql)
                            Next r
                        Case "syllabus_coverage"
                            Dim sql As String
                            For r As Integer = 0 To dt.Rows.Count - 1
                                sql = "INSERT INTO syllabus_coverage (ay, seq, cls, ser, strm, subj, tp, td, tt, lp, ld, lt, dlp, dld, dlt) VALUES (@1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12, @13, @14, @15)"
                                sql &= " ON DUPLICATE KEY UPDATE tp=@7, td=@8, tt=@9, lp=@10, ld=@11, lt=@12, dlp=@13, dld=@14, dlt=@15"
                                ' @7 through @15 are replaced before @1 through @6 because "@1" is
                                ' a prefix of "@10" to "@15". Replacing @1 first would turn "@10"
                                ' into the ay value followed by "0", for example "50" when ay is
                                ' 5.
                                sql = sql.Replace("@7", sqlValue(dt.Rows(r), "tp"))
                                sql = sql.Replace("@8", sqlValue(dt.Rows(r), "td"))
                                sql = sql.Replace("@9", sqlValue(dt.Rows(r), "tt"))
                                sql = sql.Replace("@10", sqlValue(dt.Rows(r), "lp"))
                                sql = sql.Replace("@11", sqlValue(dt.Rows(r), "ld"))
                                sql = sql.Replace("@12", sqlValue(dt.Rows(r), "lt"))
                                sql = sql.Replace("@13", sqlValue(dt.Rows(r), "dlp"))
                                sql = sql.Replace("@14", sqlValue(dt.Rows(r), "dld"))
                                sql = sql.Replace("@15", sqlValue(dt.Rows(r), "dlt"))
                                sql = sql.Replace("@1", sqlNumber(CType(dt.Rows(r)("ay"), String)))
                                sql = sql.Replace("@2", sqlNumber(CType(dt.Rows(r)("seq"), String)))
                                sql = sql.Replace("@3", sqlNumber(CType(dt.Rows(r)("cls"), String)))
                                sql = sql.Replace("@4", sqlNumber(CType(dt.Rows(r)("ser"), String)))
                                sql = sql.Replace("@5", sqlNumber(CType(dt.Rows(r)("strm"), String)))
                                sql = sql.Replace("@6", sqlNumber(CType(dt.Rows(r)("subj"), String)))
                                cmdlist.Add(sql)
                            Next r
                    End Select
                    ' n is raised only when DBSQL returns True for this table's list.
                    If DB_Structure.DBSQL(cmdlist, "", True) Then n = n + 1
                Catch ex As Exception
                    MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error impoting " & dt.TableName)
                End Try
            Next
            ' Every table in the file is compared against n, including class_student and any table
            ' with an unrecognised name.
            If n = ds.Tables.Count Then MessageBox.Show("Import completed successfully") Else MessageBox.Show("Import completed with errors")
        Else
            ' On a school mismatch, nothing from the file is written.
            MsgBox("File is not for this school, Please check file and try again", MsgBoxStyle.Critical)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns the literal Null for a database null, otherwise the column text normalised by
    ''' sqlNumber. Unlike marks, commas are not changed to dots here, so "3,5" fails to parse.
    ''' </summary>
    public function sqlValue(R As DataRow, itm As string) As String
        dim res As String = ""
        If R(itm) Is DbNull.Value Then res = "Null" Else res = sqlNumber(R(itm).ToString)
        Return res
    End function
    
    ''' <summary>
    ''' The value is parsed as a Decimal with invariant culture, which allows surrounding spaces, a
    ''' sign, a dot and an exponent. It is then written back with a dot, so " 1e2 " becomes "100"
    ''' and "3.50" stays "3.50". Text that does not parse throws a FormatException, which ends up in
    ''' the per-table catch.
    ''' </summary>
    Private Function sqlNumber(value As String) As String
        Return Decimal.Parse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    
    Private Function sqlText(value As String) As String
        ' Backslashes are doubled first and then single quotes, so O'Neil becomes O''Neil. The
        ' result is meant to sit inside quotes in the SQL text.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
    
    ''' <summary>
    ''' Maps an exam code to a results column. "s1", "s2" and "s3" are relative to CurrentTerm, so
    ''' in term 2 they give seq3, seq4 and exam2. Two-digit codes name the term and session
    ''' directly. Any other code returns an empty string, which import treats as unknown.
    ''' </summary>
    Public Function ses(str As String) As String
        Dim s As String = ""
        Select Case str
            Case "s1"
                s = "seq" & CStr(CurrentTerm * 2 - 1)
            Case "s2"
                s = "seq" & CStr(CurrentTerm * 2)
            Case "s3"
                s = "exam" & CStr(CurrentTerm)
            Case "11"
                s = "seq1"
            Case "12"
                s = "seq2"
            Case "13"
                s = "exam1"
            Case "21"
                s = "seq3"
            Case "22"
                s = "seq4"
            Case "23"
                s = "exam2"
            Case "31"
                s = "seq5"
            Case "32"
                s = "seq6"
            Case "33"
                s = "exam3"
        End Select
        Return s
    End Function
	
    ''' <summary>
    ''' Parses the line format written for exchange. "@" gives the school name and "#" starts a new
    ''' table. In that table, the first line containing "|" is the header and later such lines are
    ''' rows. Every column is a String, and lines with no "|" or appearing before any "#" are
    ''' ignored.
    ''' </summary>
    Function DecodeToDataSet(Lines() As String) As DataSet
        Dim ds As DataSet = New DataSet("SchoolData")
        Dim currentTable As DataTable = Nothing
        Dim isFirstRow As Boolean = False

        For Each line As String In Lines
            ' Skip blank lines.
            Dim current As String = line.Trim
            If current = "" Then Continue For

            If current.StartsWith("@") Then
                ' School name line.
                ds.ExtendedProperties("school") = current.Substring(1).Trim
            ElseIf current.StartsWith("#") Then
                ' Table change command.
                Dim tableName As String = current.Substring(1).Trim

                ' Adding a second table with an existing name throws. The caller reports that
                ' exception, and nothing is imported.
                currentTable = New DataTable(tableName)
                ds.Tables.Add(currentTable)
                isFirstRow = False
            Else
                ' Assume table content at this point.
                ' Check for "|" characters to determine if this is a data row or not.
                If current.IndexOf("|"c) >= 0 AndAlso currentTable IsNot Nothing Then
                    Dim parts() As String = current.Split("|"c)

                    If Not isFirstRow Then
                        ' First row read is the header.
                        For Each colName As String In parts
                            ' Header names are trimmed and a repeated name throws. Data cells are
                            ' not trimmed here, but the whole line was.
                            currentTable.Columns.Add(colName.Trim(), GetType(String))
                        Next

                        isFirstRow = True
                    
                    Else
                        ' subsequent rows added as data.
                        Dim row As DataRow = currentTable.NewRow()

                        ' A row with more cells than header columns throws on the extra index. A
                        ' shorter row leaves its remaining columns at DBNull.
                        For index As Integer = 0 To parts.Length - 1
                            ' The text "null" in any letter case becomes DBNull, and the import
                            ' code treats DBNull as a missing value.
                            If parts(index).ToLower() = "null" Then
                                row(index) = DBNull.Value
                            Else
                                row(index) = parts(index)
                            End If
                        Next

                        currentTable.Rows.Add(row)
                    End If
                End If
            End If
            
        Next

        Return ds
    End Function
End Class
