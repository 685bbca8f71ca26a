Imports System
Imports System.Windows.Forms
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.IO.Path
Imports System.Drawing

Partial Module DBmodule

#Region "Procedures"
    ''' <summary>
    ''' Fills a ListBox from a fresh SELECT on Table, with the WHERE and ORDER BY text appended only
    ''' when given. When SelectedValue is left at -1, the value that was selected before the reload
    ''' is selected again.
    ''' </summary>
    Public Sub LoadCombo(cmb As ListBox, Table As String, DisplayMember As String, ValueMember As String, Optional SelectedValue As Object = -1, Optional where As String = "", Optional orderby As String = "", Optional empty_first_entry As Boolean = False)
        Dim w As String = ""
        Dim selval As Integer = -1
        Dim dt As New DataTable

        ' Reading SelectedValue into an Integer fails when nothing is selected or the value is not
        ' numeric. The Try keeps selval at -1 in that case.
        Try
            selval = cmb.SelectedValue
        Catch ex As Exception

        End Try

        Using db As New TalneVel
            Try
                ' where and orderby are added to the SQL as raw text. An empty string leaves that
                ' clause out.
                If where.Length > 0 Then w &= " WHERE " & where
                If orderby.Length > 0 Then w &= " ORDER BY " & orderby

                db.SQL = "SELECT * FROM " & Table & w & ";"
                dt.Rows.Clear()
                db.FillDataTable(dt, False)

                ' The inserted row has every column null and sits at index 0, so the list starts
                ' with a blank choice.
                If empty_first_entry Then
                    Dim dr As DataRow
                    dr = dt.NewRow
                    dt.Rows.InsertAt(dr, 0)
                End If

                ' The binding is cleared and the member names reset before the new table is bound.
                ' This keeps the previous DisplayMember and ValueMember from being applied to the
                ' new table.
                cmb.DataSource = Nothing
                cmb.DisplayMember = String.Empty
                cmb.ValueMember = String.Empty
                cmb.DataSource = dt
                cmb.DisplayMember = DisplayMember
                cmb.ValueMember = ValueMember
                ' Any SelectedValue above -1 wins. Otherwise the value captured before the reload
                ' is restored, or -1 if there was none.
                If SelectedValue > -1 Then cmb.SelectedValue = SelectedValue Else cmb.SelectedValue = selval
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read List error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Binds a ComboBox to a table already held in SDS instead of querying the database. It keeps
    ''' the same rule for restoring the previous selection.
    ''' </summary>
    Public Sub LoadCmb(cmb As ComboBox, tbl As String, DisplayMember As String, DisplayValue As String, Optional selectedValue As Object = -1, Optional empty_first_entry As Boolean = False)
        Dim selval As Object = -1
        If IsNothing(cmb.SelectedValue) Then selval = -1 Else selval = cmb.SelectedValue

        Dim dt As DataTable = SDS.Tables(tbl)

        If empty_first_entry Then
            Dim dr As DataRow
            ' The blank first row goes into a copy, so the shared table in SDS is not changed for
            ' other controls bound to it.
            dt = dt.Copy
            dr = dt.NewRow
            dt.Rows.InsertAt(dr, 0)
        End If

        ' Binding errors are swallowed, so a missing table or column leaves the combo empty with
        ' no message.
        Try
            cmb.DataSource = Nothing
            cmb.DisplayMember = String.Empty
            cmb.ValueMember = String.Empty
            cmb.DataSource = dt
            cmb.DisplayMember = DisplayMember
            cmb.ValueMember = DisplayValue
            If selectedValue > -1 Then cmb.SelectedValue = selectedValue Else cmb.SelectedValue = selval
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This ListBox overload binds straight to the shared SDS table, with no copy and no blank-row
    ''' option.
    ''' </summary>
    Public Sub LoadCmb(cmb As ListBox, tbl As String, DisplayMember As String, DisplayValue As String, Optional selectedValue As Integer = -1)
        Dim selval As Integer = -1
        Try
            selval = cmb.SelectedValue
        Catch ex As Exception

        End Try
        Try
            cmb.DataSource = Nothing
            cmb.DisplayMember = String.Empty
            cmb.ValueMember = String.Empty
            cmb.DataSource = SDS.Tables(tbl)
            cmb.DisplayMember = DisplayMember
            cmb.ValueMember = DisplayValue
            If selectedValue > -1 Then cmb.SelectedValue = selectedValue Else cmb.SelectedValue = selval
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs one non-query statement and returns True whenever execution does not throw, whatever
    ''' the number of rows affected.
    ''' </summary>
    Public Function RunQuery(SQL As String, Optional stripquotes As Boolean = False, Optional verbose As Boolean = False) As Boolean
        Dim result As Boolean = False

        ' With stripquotes, process_Sql doubles any apostrophes found inside quoted values before
        ' the statement is run.
        If stripquotes Then SQL = process_Sql(SQL)

        Using db As New TalneVel
            Try
                db.SQL = SQL
                db.InitializeCommand()
                db.OpenConnection()

                ' The affected-row count is kept in intRowsAffected, which lives outside this
                ' method, so callers can read it after the call.
                intRowsAffected = db.Command.ExecuteNonQuery
                db.CloseConnection()

                If intRowsAffected Then
                End If
                result = True

            Catch ex As Exception
                ' With verbose, the error message shows the full SQL. Otherwise it shows only its
                ' first 20 characters.
                If verbose Then
                    MessageBox.Show(ex.Message & vbNewLine & SQL, "Query run error!")
                Else
                    MessageBox.Show(ex.Message & vbNewLine & Left(SQL, 20) & " . . . ", "Query run error!")
                End If

                result = False
            End Try
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Runs every query in the list inside one transaction on a connection built from ConnStr. An
    ''' empty list commits nothing and returns True.
    ''' </summary>
    Public Function runTransactionQueries(ByVal queries As List(Of String), Optional ConnStr As String = "") As Boolean

        Dim oneQ As String
        Dim result As Boolean = False
        oneQ = ""

        Using db As New TalneVel(ConnStr)
            Try
                db.InitializeTransaction()

                For i As Integer = 0 To queries.Count - 1
                    ' oneQ holds the query being run, so the error message can name the statement
                    ' that failed.
                    oneQ = queries(i)
                    db.ExecuteTransaction(queries(i))
                Next

                db.CommitTransaction()

                result = True

            Catch ex As Exception
                ' Any failure rolls back all earlier statements in the list, so either all queries
                ' apply or none do.
                db.RollbackTransaction()
                MessageBox.Show(ex.Message & vbNewLine & oneQ)
            End Try

        End Using
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Looks up the flag for section sec in the comma-separated "sec.flag" list returned by
    ''' RevHeader(""). For example, with "2.1,5.0" and sec 5 the result is False. A missing section,
    ''' or a flag CBool cannot convert, also gives False.
    ''' </summary>
    Public Function LadRevSettings(sec As Integer) As Boolean
        Dim result As Boolean = False
        Dim arr() As String
        Dim revh As String = RevHeader("")

        arr = revh.Split(",")
        For Each s In arr
            Dim subss() As String = s.Split(".")
            If subss.Length > 1 Then
                ' When sec appears more than once, the last matching pair decides the result.
                If subss(0) = sec Then
                    Try
                        result = CBool(subss(1))
                    Catch ex As Exception
                        result = False
                    End Try

                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Sets the flag for section sec in the RevHeader list, writing 1 or 0, and appends a new pair
    ''' when sec is not present. For example, "2.1" with sec 5 and val True becomes "2.1,5.1".
    ''' </summary>
    Public Sub SetRev(sec As Integer, Optional val As Boolean = False)
        Dim isNew As Boolean
        Dim newrev As String
        Dim pret As Boolean = False
        Dim arr() As String
        Dim revh As String = RevHeader("")

        arr = revh.Split(",")
        isNew = False

        For ii As Integer = 0 To arr.Length - 1
            Dim s As String = arr(ii)
            Dim subss() As String = s.Split(".")
            If subss.Length > 1 Then
                ' Every existing pair for sec is overwritten, so duplicates stay but all get the
                ' same flag.
                If subss(0) = sec Then
                    arr(ii) = sec & "." & IIf(val, "1", "0")
                    isNew = True
                End If
            End If
        Next

        newrev = ""
        For i As Integer = 0 To arr.Length - 1
            If i > 0 Then newrev &= ","
            newrev &= arr(i)
        Next

        If isNew Then
            RevHeader(newrev)
        Else
            ' An empty header becomes just the new pair, so the list never starts with a comma.
            If newrev = "" Then
                RevHeader(sec & "." & IIf(val, "1", "0"))
            Else
                RevHeader(newrev & "," & sec & "." & IIf(val, "1", "0"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Doubles a single quote only when it is neither the first nor the last character and neither
    ''' neighbour is a space, comma or '='. The next character must also not be ')' or ';'. For
    ''' example, in "name='O'Brien'" only the quote between O and B is doubled, giving O''Brien.
    ''' </summary>
    Private Function process_Sql(sql As String) As String
        Dim pr As String = ""
        Try
            For a As Long = 0 To sql.Length - 1
                ' The bounds check comes before the neighbour checks, and AndAlso stops there at
                ' the ends. This prevents reading outside the string.
                If sql(a) = "'" _
                    AndAlso (a > 0 And a < sql.Length - 1) _
                    AndAlso Not (sql(a - 1) = " " Or sql(a - 1) = "," Or sql(a - 1) = "=") _
                    AndAlso Not (sql(a + 1) = " " Or sql(a + 1) = "," Or sql(a + 1) = "=" Or sql(a + 1) = ")" Or sql(a + 1) = ";") Then
                    pr &= "'"
                End If

                pr &= sql(a)
            Next
        Catch ex As Exception
            ' On error the text built so far is returned, so the SQL may be cut short.
            MsgBox(ex.Message, MsgBoxStyle.Information, "SQL process error.")
        End Try

        Return pr
    End Function

    ''' <summary>
    ''' Returns Field from the row with the largest Field value among the rows matching Condition,
    ''' or the smallest when Smallest is set. It returns "" when no rows match or the query fails.
    ''' </summary>
    Public Function Dlookup(Field As String, TableName As String, Optional Condition As String = "", Optional Smallest As Boolean = False) As String
        Dim result As String = ""
        Dim where As String
        Dim sqcap As String = " ORDER BY " & Field & " DESC LIMIT 1;"
        If Smallest Then sqcap = Replace(sqcap, "DESC", "ASC")

        If Condition = "" Then
            where = "SELECT " & Field & " FROM " & TableName
        Else
            where = "SELECT " & Field & " FROM " & TableName & " WHERE " & Condition
        End If
        where &= sqcap

        Using db As New TalneVel
            Try
                db.SQL = where
                db.InitializeCommand()
                db.OpenConnection()

                db.DataReader = db.Command.ExecuteReader()

                If db.DataReader.HasRows Then
                    db.DataReader.Read()
                    ' The value is read by the name Field, so Field must match the column name the
                    ' query returns.
                    result = db.DataReader(Field).ToString
                End If

                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                Return ""
            End Try
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Counts the rows matching Condition, or the non-null values of field when a column is given,
    ''' and returns 0 when no row comes back.
    ''' </summary>
    Public Function Dcount(TableName As String, Optional Condition As String = "", Optional field As String = "*", Optional alert As Boolean = False, Optional reportError As Boolean = True) As Long
        Dim result As Integer = 0
        Dim where As String
        If Condition = "" Then
            where = "SELECT count(" & field & ") as c FROM " & TableName & ";"
        Else
            where = "SELECT count(" & field & ") as c FROM " & TableName & " WHERE " & Condition & ";"
        End If

        Dim dt As DataTable
        dt = getdatatable(where, "", True, 0)

        If dt.Rows.Count > 0 Then
            result = dt.Rows(0)(0)
        End If
        Return result
    End Function

    ''' <summary>
    ''' With nullable False, COALESCE turns the MAX over no matching rows into 0. With nullable
    ''' True, the caller gets DBNull instead.
    ''' </summary>
    Public Function DMax(TableName As String, FieldName As String, Optional Condition As String = "", Optional nullable As Boolean = False) As Object
        Dim result As Object = 0
        Dim where As String
        Dim tmpS As String = "MAX(" & FieldName & ")"
        If Not nullable Then
            tmpS = "COALESCE(" & tmpS & ", 0)"
        End If

        If Condition = "" Then
            where = "SELECT " & tmpS & " as m FROM " & TableName & ";"
        Else
            where = "SELECT " & tmpS & " as m FROM " & TableName & " WHERE " & Condition & ";"
        End If

        Dim dt As DataTable
        dt = getdatatable(where, "", True, 0)

        ' result starts at 0 and is replaced only when the query returns a row.
        If dt.Rows.Count > 0 Then
            result = dt.Rows(0)(0)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Follows the same pattern as DMax, using MIN.
    ''' </summary>
    Public Function DMin(TableName As String, FieldName As String, Optional Condition As String = "", Optional nullable As Boolean = False) As Object
        Dim result As Object = 0

        Dim where As String
        Dim tmpS As String = "MIN(" & FieldName & ")"
        If Not nullable Then
            tmpS = "COALESCE(" & tmpS & ", 0)"
        End If

        If Condition = "" Then
            where = "SELECT " & tmpS & " as m FROM " & TableName & ";"
        Else
            where = "SELECT " & tmpS & " as m FROM " & TableName & " WHERE " & Condition & ";"
        End If

        Dim dt As DataTable
        dt = getdatatable(where, "", True, 0)

        If dt.Rows.Count > 0 Then
            result = dt.Rows(0)(0)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Follows the same pattern as DMax, using SUM. Without nullable, an empty match sums to 0.
    ''' </summary>
    Public Function DSum(TableName As String, FieldName As String, Optional Condition As String = "", Optional nullable As Boolean = False) As Object
        Dim result As Object = 0

        Dim where As String
        Dim tmpS As String = "SUM(" & FieldName & ")"
        If Not nullable Then
            tmpS = "COALESCE(" & tmpS & ", 0)"
        End If

        If Condition = "" Then
            where = "SELECT " & tmpS & " as m FROM " & TableName & ";"
        Else
            where = "SELECT " & tmpS & " as m FROM " & TableName & " WHERE " & Condition & ";"
        End If

        Dim dt As DataTable
        dt = getdatatable(where, "", True, 0)

        If dt.Rows.Count > 0 Then
            result = dt.Rows(0)(0)
        End If

        Return result
    End Function

    ''' <summary>
    ''' key names a column of the classes row whose id is cls. An empty value, a missing row or a
    ''' failed lookup all fall back to defaultval.
    ''' </summary>
    Public Function ReportSettingsData(key As String, cls As Integer, Optional defaultval As String = "") As String
        Dim result As String = ""

        result = Dlookup(key, "classes", "id=" & cls).ToString

        If result = "" Then result = defaultval

        Return result
    End Function

    ''' <summary>
    ''' Builds the next student number as the prefix followed by a zero-padded four-digit counter,
    ''' or returns "Error" when the query fails.
    ''' </summary>
    Public Function NewMatricule(Prefix As String) As String

        ' The matricule is made up of the prefix and a four-digit running number.

        Dim runnum As Integer
        Dim matr As String, newmat As String
        Dim strSql As String
        Dim result As String

        Try
            ' The placeholders {s}, {ss} and {sss} become the first 1, 2 or 3 letters of
            ' section_name in upper case. If section_name is too short, Substring throws and the
            ' remaining placeholders stay as written.
            Prefix = Prefix.Replace("{s}", section_name.Substring(0, 1).ToUpper)
            Prefix = Prefix.Replace("{ss}", section_name.Substring(0, 2).ToUpper)
            Prefix = Prefix.Replace("{sss}", section_name.Substring(0, 3).ToUpper)

        Catch ex As Exception

        End Try

        newmat = ""

        strSql = "SELECT snum FROM"

        'Fetch the last Registered matricule and increment it by 1

        Using db As New TalneVel
            Try
                matr = Replace(Prefix, "'", "''") & "%"

                ' Only numbers exactly four characters longer than the prefix are considered.
                ' Because the counter is zero-padded, ordering the text descending finds the
                ' highest counter, e.g. "S240041" before "S240009".
                db.SQL = strSql & " students WHERE snum LIKE '" & matr & "' AND length(snum) = " & Prefix.Length + 4 & "  ORDER BY snum DESC LIMIT 1;"

                db.InitializeCommand()
                db.OpenConnection()

                db.DataReader = db.Command.ExecuteReader()

                If db.DataReader.HasRows Then
                    db.DataReader.Read()
                    matr = db.DataReader("snum").ToString()
                    ' The last four characters give the counter. For example, "S240041" gives 41,
                    ' and the new number is "S240042".
                    runnum = CLng(Val(Right(matr, 4)))
                    ' A counter of 665 is followed by 667, so 666 is never issued.
                    runnum = IIf(runnum = 665, runnum + 2, runnum + 1)
                    newmat = Prefix & Format(runnum, "0000")
                Else
                    ' The first number for a new prefix is the prefix followed by 0001.
                    newmat = Prefix & "0001"
                End If
                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Matricule create error")
                result = "Error"
                Return result
            End Try
        End Using

        Return newmat

    End Function

    ''' <summary>
    ''' Works the same way as NewMatricule on staff.tnum, but without the {s} placeholder
    ''' substitution.
    ''' </summary>
    Public Function NewStaffNum(Prefix As String) As String

        ' The staff number is made up of the prefix and a four-digit running number.

        Dim runnum As Integer
        Dim matr As String, newmat As String
        Dim result As String
        Dim strSql As String

        newmat = ""

        strSql = "SELECT tnum FROM"

        'Fetch the last Registered matricule and increment it by 1

        Using db As New TalneVel
            Try
                matr = Replace(Prefix, "'", "''") & "%"

                db.SQL = strSql & " staff WHERE tnum LIKE '" & matr & "' AND length(tnum) = " & Prefix.Length + 4 & "  ORDER BY tnum DESC LIMIT 1;"

                db.InitializeCommand()
                db.OpenConnection()

                db.DataReader = db.Command.ExecuteReader()

                If db.DataReader.HasRows Then
                    db.DataReader.Read()
                    matr = db.DataReader("tnum").ToString()
                    ' The counter is everything after the prefix. Since the query fixes the length
                    ' at prefix plus four, this is the same four digits.
                    runnum = CLng(Mid(matr, Len(Prefix) + 1))
                    runnum = IIf(runnum = 665, runnum + 2, runnum + 1)
                    newmat = Prefix & Format(runnum, "0000")
                Else
                    newmat = Prefix & "0001"
                End If
                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Matricule create error")
                result = "Error"
                Return result
            End Try
        End Using

        Return newmat

    End Function

    ''' <summary>
    ''' Shows an open-file dialog filtered by FileType and returns the chosen path, or "" on cancel.
    ''' Any other FileType gets no filter.
    ''' </summary>
    Public Function OpenFile(FileType As String) As String
        Dim result As String = ""
        Dim fod As New OpenFileDialog

        With fod

            Select Case FileType
                Case "image"
                    .Filter = "Bitmap (*.bmp)|*.bmp|JPEG (*.jpg;*.jpeg;*.jpe)|*.jpg|GIF (*.gif)|*.gif|PNG (*.png)|*.png|All Image Files|*.bmp;*.jpg;*.jpeg;*.jpe;*.png;*.gif"
                    ' FilterIndex is 1-based, so 5 preselects the "All Image Files" entry.
                    .FilterIndex = 5

                Case "accDatabase"
                    .Filter = "Access database (*.mdb,*.accdb)|*.mdb;*.accdb"
                    .FilterIndex = 1

                Case "jpeg"
                    .Filter = "JPEG (*.jpg)|*.jpg"
                    .FilterIndex = 1

                Case Else
            End Select

            .Title = "Open " & FileType

        End With

        If fod.ShowDialog() = DialogResult.OK Then
            result = fod.FileName
        End If
        Return result
    End Function

    ''' <summary>
    ''' Replaces the combo's items with the DisplayMember value of each row of the SDS table, in row
    ''' order. No value binding or selection is set.
    ''' </summary>
    Public Sub LoadComboData(cmb As ComboBox, table As String, DisplayMember As String, DisplayValue As String, Optional selectedValue As Integer = -1)

        cmb.Items.Clear()
        For i As Long = 0 To SDS.Tables(table).Rows.Count - 1
            cmb.Items.Add(SDS.Tables(table).Rows(i)(DisplayMember))

        Next

    End Sub

    ''' <summary>
    ''' Reads the first profile row into SchData, SchlnameStr and principal. It returns False only
    ''' when an exception occurs, and True even when the table is empty.
    ''' </summary>
    Public Function ReadProfile(connstr As String, dbt As Integer) As Boolean
        Dim result As Boolean = True
        Using db As New TalneVel(connstr, dbt)
            Try
                db.SQL = "SELECT id, sch_name, country, motto, ministry, town, currentyear, currentterm, currentseq, acadyear_lock, db_lock, maxidle_time, logo, reg, principal, psign, tel, email, stamp, flag FROM profile;"
                db.InitializeCommand()
                db.OpenConnection()

                db.DataReader = db.Command.ExecuteReader()

                If db.DataReader.HasRows Then
                    db.DataReader.Read()

                    SchData(0) = db.DataReader("id").ToString
                    Dim ll(3) As String
                    ll(0) = db.DataReader("sch_name").ToString
                    ll(1) = db.DataReader("country").ToString
                    ll(2) = db.DataReader("motto").ToString
                    ll(3) = db.DataReader("ministry").ToString
                    SchlnameStr = db.DataReader("sch_name").ToString

                    ' The four names are passed to LangSeperate and the school name to
                    ' SepSchoolnames before SchData(1) to SchData(4) are filled from _sc. This
                    ' order must be kept.
                    LangSeperate(ll, False)

                    SepSchoolnames(db.DataReader("sch_name").ToString)

                    SchData(1) = _sc.Rows(0)(lng).ToString
                    SchData(2) = _sc.Rows(1)(lng).ToString
                    SchData(3) = _sc.Rows(2)(lng).ToString
                    SchData(4) = _sc.Rows(3)(lng).ToString
                    SchData(5) = db.DataReader("town").ToString
                    SchData(7) = db.DataReader("tel").ToString
                    SchData(8) = db.DataReader("email").ToString
                    principal = db.DataReader("principal").ToString
                End If

                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                result = False
                Dim a As Boolean = LoggedIn
            End Try
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns absence counts per student number for CurrentAcadYear, limited to seq values
    ''' starting with tm when tm is given.
    ''' </summary>
    Public Function ReadAttendance(Optional tm As String = "") As Dictionary(Of String, Integer)
        Dim w As String
        Dim dtmp As DataTable
        Dim result As New Dictionary(Of String, Integer)

        w = String.Format("")
        If tm = "" Then
            w = String.Format("ay = {0}", CurrentAcadYear)
        Else
            w = String.Format("ay = {0} AND seq LIKE '{1}%'", CurrentAcadYear, Replace(tm, "'", "''"))
        End If

        ' The CASE counts only rows where present is false. A null present is not counted, and a
        ' student whose rows are all present gets 0. Students with no attendance rows are left out
        ' of the dictionary.
        dtmp = getdatatable("SELECT students_snum, COUNT(CASE WHEN NOT present THEN 1 END) as abs FROM attendance WHERE " & w & " GROUP BY students_snum", "", True, 0)

        For i As Integer = 0 To dtmp.Rows.Count - 1
            With dtmp.Rows(i)
                result(.Item("students_snum")) = .Item("abs")
            End With
        Next

        Return result
    End Function

    ''' <summary>
    ''' Loads the three term weights of academic year yr into T1Weight, T2Weight and T3Weight. It
    ''' leaves them unchanged when no row has that id.
    ''' </summary>
    Private Sub ReadAcadYear(yr As Integer)
        ' When TableExists reports no t1w column, all three weight columns are added with a
        ' default of 1 before the SELECT reads them.
        If Not TableExists("acadyears", "t1w", "") Then
            DBSQL("ALTER TABLE acadyears ADD COLUMN t1w int(3) NULL DEFAULT 1, ADD COLUMN t2w int(3) NULL DEFAULT 1, ADD COLUMN t3w int(3) NULL DEFAULT 1;", "", True)
        End If
        Using db As New TalneVel
            Try
                db.SQL = "SELECT * FROM acadyears WHERE id = " & yr & ";"
                db.InitializeCommand()
                db.OpenConnection()

                db.DataReader = db.Command.ExecuteReader()

                If db.DataReader.HasRows Then
                    db.DataReader.Read()

                    ' A null weight in the row makes this assignment throw. The error is reported
                    ' by the message box below.
                    T1Weight = db.DataReader("t1w")
                    T2Weight = db.DataReader("t2w")
                    T3Weight = db.DataReader("t3w")

                End If


                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Terminal Weights error")
            End Try
        End Using
    End Sub

End Module
