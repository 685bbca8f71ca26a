' Builds a SQL restore script for a MySQL database in the shared StringBuilder sb, limiting
' year-scoped tables to the current academic year. ExportStart drives the run: BasicInfo reads the
' database name, server version and current academic year and writes the header and USE line,
' readTableNames collects the base tables, and then each table gets a CREATE TABLE IF NOT EXISTS
' from exportTable and a DELETE plus batched INSERTs from exportRows, Partition and DumpRows.
' BasicInfo has to run before exportRows, or the filter uses the default year "0".
Imports MySql.Data.MySqlClient
Imports System.Text

Public Class MelreTra_MySQL_Backup

    Public ToolVersion As String = "1.0.3"

    ''' <summary>
    ''' Every method appends to this builder and nothing clears it, so the caller reads the finished
    ''' script from sb after ExportStart.
    ''' </summary>
    Public sb As New StringBuilder()

    Private _connString As String

    ''' <summary>
    ''' readTableNames only appends, so calling it twice lists each table twice.
    ''' </summary>
    Private tableNames As New List(Of String)()

    Public MyDatabaseName As String = ""
    Public MysqlVersion As String

    ''' <summary>
    ''' Stays "0" when the profile query in BasicInfo returns no row, and that value is then used as
    ''' the year filter.
    ''' </summary>
    Public MyAcademicYear As String = "0"
    Public MyAcademicYearName As String = "0000/0000"

    Public Sub New(ByVal ConnString As String)
        _connString = ConnString
    End Sub

    Public Sub readTableNames()

        Dim dt As New DataTable()

        ' SHOW FULL TABLES returns the name and the table type, and the filter leaves views out of
        ' the dump.
        Using da As New MySqlDataAdapter("SHOW FULL TABLES WHERE Table_type = 'BASE TABLE'", _connString)
            da.Fill(dt)
        End Using

        If dt.Columns.Count > 0 Then
            For i As Integer = 0 To dt.Rows.Count - 1
                tableNames.Add(dt.Rows(i)(0).ToString())
            Next
        End If

    End Sub

    Public Sub exportTable(ByVal tbl As String)

        sb.AppendLine()
        sb.AppendLine("--")
        sb.AppendLine("-- Definition of table `" & tbl & "`")
        sb.AppendLine("--")
        sb.AppendLine()

        Dim dt As New DataTable()
        ' Doubling backticks keeps a table name containing a backtick inside the quoted
        ' identifier.
        Using da As New MySqlDataAdapter("SHOW CREATE TABLE `" & tbl.Replace("`", "``") & "`", _connString)
            da.Fill(dt)
        End Using

        ' SHOW CREATE TABLE returns the table name in column 0 and the full CREATE statement in
        ' column 1.
        Dim tblCreate As String = dt.Rows(0)(1).ToString()

        sb.Append("CREATE TABLE IF NOT EXISTS ")
        ' Drops the 13 characters of "CREATE TABLE " so the rest follows the IF NOT EXISTS prefix,
        ' giving "CREATE TABLE IF NOT EXISTS `tbl` (...)".
        sb.Append(tblCreate.Substring(13))
        sb.AppendLine(";")

    End Sub

    Public Sub exportRows(ByVal tbl As String)

        Dim dt As New DataTable()
        dt.TableName = tbl
        Dim sql As String = "SELECT * FROM `" & tbl.Replace("`", "``") & "`"
        Dim academicyearid As String = ""
        ' Maps each year-scoped table to the column holding its academic year id; any other table
        ' is dumped in full.
        Select Case tbl
            Case "registration" : academicyearid = "acadyears_id"
            Case "results" : academicyearid = "registration_acadyears_id"
            Case "exam_result" : academicyearid = "r_year"
            Case "competency" : academicyearid = "ay"
            Case "result_competency" : academicyearid = "c_ay"
            Case "class_teachers" : academicyearid = "acadyears_id"
            Case "class_council_record" : academicyearid = "ccr_year"

            Case "fees" : academicyearid = "registration_acadyears_id"
            Case "in_exp" : academicyearid = "acadyears_id"
            Case "payment" : academicyearid = "yr"
            Case "student_exp" : academicyearid = "ay"

            Case "syllabus_coverage" : academicyearid = "ay"
            Case "syllabus_coverage_plan" : academicyearid = "xay"
            Case "budget_limit" : academicyearid = "ay"

            Case Else : academicyearid = ""
        End Select

        ' The column name comes from the fixed list above, and the year value goes in as a
        ' parameter.
        If academicyearid.Length > 0 Then
            sql = sql & " WHERE " & academicyearid & " = @ay"
        End If


        Using da As New MySqlDataAdapter(sql, _connString)
            If academicyearid.Length > 0 Then
                da.SelectCommand.Parameters.AddWithValue("@ay", Me.MyAcademicYear)
            End If
            da.Fill(dt)
        End Using

        ' An empty result writes neither DELETE nor INSERT, so a restore leaves that table's
        ' existing rows untouched.
        If dt.Rows.Count > 0 Then

            sb.AppendLine()
            sb.AppendLine("--")
            sb.AppendLine("-- Dumping data for table `" & tbl & "`")
            sb.AppendLine("--")

            ' Removes only the current year's rows (or the whole table) before reinserting, so a
            ' restore replaces data instead of duplicating it; here the year value is written
            ' inline.
            sb.Append("DELETE FROM ")
            sb.Append(tbl)
            If academicyearid.Length > 0 Then
                sb.Append(" WHERE " & academicyearid & " = " & Me.MyAcademicYear)
            End If
            sb.AppendLine(";")

            ' The INSERT header with the column list is built once and reused for every batch.
            Dim sbInsert As New StringBuilder()

            sbInsert.Append("INSERT INTO ")
            sbInsert.Append("`" & tbl & "` (")

            For i As Integer = 0 To dt.Columns.Count - 1

                If i > 0 Then
                    sbInsert.Append(", ")
                End If

                sbInsert.Append("`" & dt.Columns(i).ColumnName & "`")

            Next

            sbInsert.Append(") VALUES ")
            sbInsert.AppendLine()

            ' For example, 2500 rows become three INSERT statements of 1000, 1000 and 500 rows.
            Dim parts As List(Of DataTable) = Me.Partition(dt, 1000)

            For i As Integer = 0 To parts.Count - 1
                Me.DumpRows(parts(i), sbInsert.ToString())
            Next

        End If

    End Sub

    Public Function Partition(ByVal DT As DataTable, Optional ByVal partSize As Integer = 1000) As List(Of DataTable)

        Dim result As New List(Of DataTable)()
        ' The division gives a Double, so 2500 / 1000 = 2.5 rounds up to 3 parts, and 0 rows give
        ' 0 parts.
        Dim parts As Integer = Math.Ceiling(DT.Rows.Count / partSize)

        For i As Integer = 0 To parts - 1

            Dim start As Integer = partSize * i
            ' The end is exclusive and is clamped for the last part: with i = 2, start is 2000 and
            ' end falls from 3000 to 2500.
            Dim [end] As Integer = partSize * (i + 1)
            If [end] > DT.Rows.Count Then
                [end] = DT.Rows.Count
            End If

            ' Clone copies only the schema, so ImportRow adds each row into matching columns.
            Dim copy As DataTable = DT.Clone()
            For j As Integer = start To [end] - 1
                copy.ImportRow(DT.Rows(j))
            Next

            result.Add(copy)

        Next

        Return result

    End Function

    Public Sub DumpRows(ByVal DT As DataTable, ByVal Insert As String)

        ' Each call writes exactly one INSERT statement, closed by the semicolon at the end.
        sb.Append(Insert)

        For r As Integer = 0 To DT.Rows.Count - 1

            If r > 0 Then
                sb.AppendLine(", ")
            End If

            sb.Append("(")

            For c As Integer = 0 To DT.Columns.Count - 1

                If c > 0 Then
                    sb.Append(",")
                End If

                ' Database nulls are written as NULL whatever the column type.
                If DT.Rows(r)(c) Is DBNull.Value Then
                    sb.Append("NULL")
                Else
                    ' DataType.ToString gives names like "System.Int32", and Substring(7) removes
                    ' "System." so cases match on "int32".
                    Dim typeName As String = DT.Columns(c).DataType.ToString()
                    typeName = typeName.Substring(7).ToLower()
                    Select Case typeName
                        Case "string"
                            Dim text As String = DT.Rows(r)(c).ToString()
                            ' Backslashes are doubled first so that the escapes added for quotes
                            ' are not doubled again; single quotes are escaped by doubling.
                            text = text.Replace("\", "\\")
                            text = text.Replace("'", "''")
                            sb.Append("'")
                            sb.Append(text)
                            sb.Append("'")
                        ' Char values are quoted but not escaped.
                        Case "char"
                            sb.Append("'")
                            sb.Append(DT.Rows(r)(c).ToString())
                            sb.Append("'")
                        Case "byte", "sbyte", "uint16", "uint32", "uint64", "int16", "int32", "int64"
                            Dim num As String = DT.Rows(r)(c).ToString()
                            sb.Append(num)
                        Case "decimal", "double", "single"
                            Dim num As String = DT.Rows(r)(c).ToString()
                            ' Replacing a comma means a culture that uses a decimal comma still
                            ' yields a dot, so "3,5" becomes 3.5.
                            num = num.Replace(",", ".")
                            sb.Append(num)
                        Case "boolean"
                            ' Booleans are written as 1 or 0.
                            sb.Append(IIf(DT.Rows(r)(c), "1", "0"))
                        Case "datetime"
                            sb.Append("'")

                            'Added to cater uk pc time issue
                            sb.Append(Format(DT.Rows(r)(c), "yyyy-MM-dd HH:mm:ss"))
                            sb.Append("'")
                        Case "timespan"
                            sb.Append("'")

                            ' The value is written in MySQL TIME form; 1 day 2:03:04 becomes '01
                            ' 02:03:04', and a day prefix appears only when Days is above 0.
                            Dim span As TimeSpan = DirectCast(DT.Rows(r)(c), TimeSpan)

                            If span.Days > 0 Then
                                sb.Append(Format(span.Days, "00 "))
                            End If
                            sb.Append(Format(span.Hours, "00") & ":")
                            sb.Append(Format(span.Minutes, "00") & ":")
                            sb.Append(Format(span.Seconds, "00"))

                            sb.Append("'")
                        Case "date"
                            sb.Append("'")
                            sb.Append(Format(DT.Rows(r)(c), "yyyy-MM-dd"))
                            sb.Append("'")
                        Case "byte[]"
                            Dim text As String = "NULL"
                            ' Binary values in the students table are written as NULL; in other
                            ' tables, bytes 0A FF become 0x0aff.
                            If DT.TableName <> "students" Then
                                text = "0x" & BitConverter.ToString(DirectCast(DT.Rows(r)(c), Byte())).Replace("-", "").ToLower()
                            End If

                            sb.Append(text)
                        Case Else
                            ' Any other type is written as quoted text with the same escaping used
                            ' for strings.
                            Dim text As String = DT.Rows(r)(c).ToString()
                            text = text.Replace("\", "\\")
                            text = text.Replace("'", "''")
                            sb.Append("'" & text & "'")
                    End Select
                End If

            Next
            sb.Append(")")

        Next

        sb.AppendLine(";")

    End Sub

    Public Sub ExportStart()

        ' This runs first so that MyAcademicYear and the header are set before any table is
        ' exported.
        Call BasicInfo()

        Call readTableNames()

        Dim num_tables As Integer = tableNames.Count
        ' A database with fewer than 80 base tables aborts the run before any table is written,
        ' though sb already holds the header.
        If num_tables < 80 Then
            Throw New Exception("The database [" & MyDatabaseName & "] is detected to be corrupt or in an inconsistent state" & vbCrLf & "Backup NOT done")
        End If

        ' Each table's structure is written just before its data, so the INSERTs always follow the
        ' CREATE for that table.
        For i As Integer = 0 To tableNames.Count - 1
            Call exportTable(tableNames(i))
            Call exportRows(tableNames(i))
        Next

    End Sub

    ''' <summary>
    ''' Any failure is passed on to the caller. If a query fails, the header and USE line are not
    ''' written.
    ''' </summary>
    Public Sub BasicInfo()

        Try

            Dim dt As New DataTable()

            ' DATABASE() returns the schema selected by the connection string, which the USE line
            ' then names.
            Using da As New MySqlDataAdapter("SELECT DATABASE()", _connString)
                da.Fill(dt)
            End Using
            If dt.Rows.Count > 0 Then
                MyDatabaseName = dt.Rows(0).Item(0).ToString
            End If

            dt = New DataTable
            Using da As New MySqlDataAdapter("SELECT VERSION()", _connString)
                da.Fill(dt)
            End Using
            If dt.Rows.Count > 0 Then
                MysqlVersion = dt.Rows(0).Item(0).ToString
            End If

            dt = New DataTable
            ' The profile row with id 1 holds the current year id, and the join adds its display
            ' name.
            Using da As New MySqlDataAdapter("SELECT currentyear, academic_year FROM profile INNER JOIN acadyears ON (currentyear=acadyears.id) WHERE profile.id = 1", _connString)
                da.Fill(dt)
            End Using
            If dt.Rows.Count > 0 Then
                MyAcademicYear = dt.Rows(0).Item(0).ToString
                MyAcademicYearName = dt.Rows(0).Item(1).ToString
            End If

            sb.AppendLine(String.Format("-- SIMS Annual Database Dump {0}", Me.ToolVersion))
            sb.AppendLine(String.Format("-- Dump time: {0}", Format(Now, "yyyy-MM-dd HH:mm:ss")))
            sb.AppendLine(String.Format("-- Academic Year: {0}", Me.MyAcademicYearName))
            sb.AppendLine("-- --------------------------------------")
            sb.AppendLine(String.Format("-- MYSQL Server version   {0}", Me.MysqlVersion))

            sb.AppendLine()

            sb.AppendLine("--")
            sb.AppendLine("-- Use existing database " & MyDatabaseName)
            sb.AppendLine("--")
            sb.AppendLine()

            sb.AppendLine(String.Format("USE {0};", Me.MyDatabaseName))

        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack trace intact.
            Throw
        End Try

    End Sub


End Class
