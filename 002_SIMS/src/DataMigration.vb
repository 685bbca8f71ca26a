Imports System.Data.OleDb
Imports System.IO

Partial Public Class DataMigration
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Visible = False
        ' MainForm must already be open; otherwise mf is Nothing and the call throws.
        Dim mf As MainForm = Application.OpenForms("MainForm")
        mf.focusLogin()
    End Sub
    Dim Dbs As DatabaseSchemaClass
    ''' <summary>
    ''' Values are assigned by position, so they rely on the order LoadInputs adds inputs. For
    ''' SQLite the second panel has only two inputs, so cases 2 and 3 there do not run.
    ''' </summary>
    Sub CLearIns()
        LoadInputs(flowLayoutPanel1, TalneVel.DBProvider.MySQL)
        LoadInputs(flowLayoutPanel2, TalneVel.DBProvider.SQLite)
        For i As Integer = 0 To flowLayoutPanel1.Controls.Count - 1
            Dim fd As DatabaseInput = flowLayoutPanel1.Controls.Item(i)
            Select Case i
                Case 0
                    fd.Input = "localhost"
                Case 1
                    fd.Input = "simsdb"
                Case 2
                    fd.Input = "root"
                Case 3
                    fd.Input = ""
                Case Else
            End Select
        Next
        For i As Integer = 0 To flowLayoutPanel2.Controls.Count - 1
            Dim fd As DatabaseInput = flowLayoutPanel2.Controls.Item(i)
            Select Case i
                Case 0
                    fd.Input = "simsdb"
                Case 1
                    fd.Input = ""
                Case 2
                    fd.Input = ""
                Case 3
                    fd.Input = ""
                Case Else
            End Select
        Next
    End Sub
    Public Sub DataMigrationLoad(ByVal sender As Object, ByVal e As EventArgs)

        Dim st As New DataTable

        st.Columns.Add("id", GetType(Integer))
        st.Columns.Add("name")
        ' Row ids are the enum's integer values, so SelectedValue can be compared directly with
        ' the providers that LoadInputs and ReadColumns branch on.
        For Each i As Integer In CType([Enum].GetValues(GetType(TalneVel.DBProvider)), Integer())
            st.Rows.Add(i, CType(i, TalneVel.DBProvider).ToString)
        Next
        comboBox1.DataSource = st
        comboBox1.ValueMember = "id"
        comboBox1.DisplayMember = "name"
        ' Setting SelectedValue in code does not raise SelectionChangeCommitted, so the inputs are
        ' loaded explicitly after it.
        comboBox1.SelectedValue = CInt(TalneVel.DBProvider.MySQL)
        LoadInputs(flowLayoutPanel1, TalneVel.DBProvider.MySQL)
        ' A copy is bound so the two combo boxes do not share one CurrencyManager. With the same
        ' DataSource, selecting in one would move the other.
        Dim dt As DataTable = st.Copy
        comboBox2.DataSource = dt
        comboBox2.ValueMember = "id"
        comboBox2.DisplayMember = "name"
        comboBox2.SelectedValue = CInt(TalneVel.DBProvider.SQLite)
        LoadInputs(flowLayoutPanel2, TalneVel.DBProvider.SQLite)
    End Sub
    Public Sub ComboBox1SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        LoadInputs(flowLayoutPanel1, comboBox1.SelectedValue)
    End Sub
    Public Sub ComboBox2SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        LoadInputs(flowLayoutPanel2, comboBox2.SelectedValue)

    End Sub
    ''' <summary>
    ''' The panel is cleared first, so typed values are lost when the type changes. Access and
    ''' SQLite get a file and a password input; all others get host, database, user and password. The
    ''' Field names must match the keys in InitializeConnStr.
    ''' </summary>
    Public Sub LoadInputs(ByRef cont As FlowLayoutPanel, dbtype As Integer)
        cont.Controls.Clear()
        Select Case dbtype
            Case TalneVel.DBProvider.MsAccess, TalneVel.DBProvider.SQLite
                Dim fd As New DatabaseInput
                fd.Width = 290
                fd.Field = "db"
                fd.Isfile = True
                fd.InputLabel = "Database File"
                cont.Controls.Add(fd)

                fd = New DatabaseInput
                fd.Width = 290
                fd.Field = "pwd"
                fd.PasswordCharacter = "*"c
                fd.InputLabel = "Password"
                cont.Controls.Add(fd)
            Case Else
                Dim server As DatabaseInput = New DatabaseInput
                server.Width = 290
                server.Field = "server"
                server.InputLabel = "Host"
                If lng = "fr" Then server.InputLabel = "Serveur"
                cont.Controls.Add(server)

                server = New DatabaseInput
                server.Width = 290
                server.Field = "db"
                server.InputLabel = "Database"
                If lng = "fr" Then server.InputLabel = "Base de données"
                cont.Controls.Add(server)

                server = New DatabaseInput
                server.Width = 290
                server.Field = "uid"
                server.InputLabel = "Username"
                If lng = "fr" Then server.InputLabel = "ID utilisateur"
                cont.Controls.Add(server)

                server = New DatabaseInput
                server.Width = 290
                server.Field = "pwd"
                server.PasswordCharacter = "*"c
                server.InputLabel = "Password"
                If lng = "fr" Then server.InputLabel = "Mot de passe"
                cont.Controls.Add(server)
        End Select

    End Sub
    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim def As New Collections.Hashtable
        def = InitializeConnStr(def, flowLayoutPanel1, comboBox1.SelectedValue)


        Dim curr As New Collections.Hashtable
        curr = InitializeConnStr(curr, flowLayoutPanel2, comboBox2.SelectedValue)
        Dim dt As New DataTable
        Dim CurrPro As Integer = comboBox1.SelectedValue
        ' The hashtable always holds all four keys, so fields a provider does not show reach the
        ' constructor as "".
        Using ld As New TalneVel2(def("server"), def("db"), def("uid"), def("pwd"), CurrPro)
            Try
                ' Taken before opening: once open, the drivers leave the password out of it.
                Dim srcConnStr As String = ld.Connection.ConnectionString
                ld.OpenConnection()
                Dim notes() As String = {Nothing, Nothing, Nothing, "Table", Nothing}
                dt = ld.Connection.GetSchema("TABLES")
                Dim dv As New DataView(dt)
                Select Case CurrPro
                    Case TalneVel.DBProvider.MsAccess
                        ' Access is read through OLE DB (see ReadColumns), and its system
                        ' tables named MSys... are filtered out of the table list.
                        dv.RowFilter = "NOT (TABLE_NAME like 'MSys%')"
                    Case TalneVel.DBProvider.MySQL
                        ' MySQL lists the tables of every database on the server.
                        dv.RowFilter = "TABLE_SCHEMA = '" & def("db") & "'"
                End Select

                dt = dv.ToTable
                Dim cols As String = String.Empty
                Dbs = New DatabaseSchemaClass("")
                ' The database name comes from the "db" input only for provider 2 and providers
                ' above 3. All others keep the empty name given to the constructor.
                If CurrPro > 3 Or CurrPro = 2 Then Dbs.DatabaseName = def("db")
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim tb As New DatabaseSchemaClass.table(dt.Rows(i)("TABLE_NAME"))
                    Dbs.Tables.Add(tb)
                Next
                ReadColumns(srcConnStr, CurrPro)
                For i As Integer = 0 To dt.Rows.Count - 1
                Next
                ld.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Reading Source Database")
            End Try
        End Using
        Using mg As New TalneVel2(curr("server"), curr("db"), curr("uid"), curr("pwd"), comboBox2.SelectedValue)

            Try

                ' Every table is written in one destination transaction. It is committed only
                ' after the whole loop, and any exception rolls back all tables.
                mg.InitializeTransaction()

                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim tn As String = dt.Rows(i).Item("TABLE_NAME")
                    Dim tables As New DataTable
                    mg.ExecuteTransaction(Dbs.GetTableSchema(Dbs.Tables(i), comboBox2.SelectedValue))
                    ' Each table's rows are read over a fresh source connection, built from the
                    ' same input values as the schema pass.
                    Using ldf As New TalneVel2(def("server"), def("db"), def("uid"), def("pwd"), comboBox1.SelectedValue)
                        Try
                            ldf.SQL = "SELECT * FROM " & DatabaseSchemaClass.QuoteName(tn, CurrPro)
                            ldf.FillDataTable(tables, False)
                        Catch ex As Exception
                            Throw
                        End Try
                    End Using
                    ' One multi-row statement is built per table, for example "INSERT INTO t (a,
                    ' b) VALUES" followed by "(1, 'x')," and "(2, 'y');" on the lines after it.
                    ' Column order follows the DataTable filled from SELECT *.
                    Dim Q = New Text.StringBuilder()
                    Q.Append("INSERT INTO " & DatabaseSchemaClass.QuoteName(tn, comboBox2.SelectedValue) & " (")
                    For c = 0 To tables.Columns.Count - 1
                        If (c > 0) Then
                            Q.Append(", ")
                        End If
                        Q.Append(DatabaseSchemaClass.QuoteName(tables.Columns(c).ColumnName, comboBox2.SelectedValue))
                    Next
                    Q.Append(") VALUES ")
                    Q.AppendLine()
                    For r = 0 To tables.Rows.Count - 1
                        If (r > 0) Then
                            Q.Append(",")
                            Q.AppendLine()
                        End If
                        Q.Append("(")
                        For c = 0 To tables.Columns.Count - 1

                            If (c > 0) Then
                                Q.Append(", ")
                            End If
                            ' DBNull is checked before the type switch, so a null value is written
                            ' as NULL whatever the column type.
                            If tables.Rows(r)(c) Is DBNull.Value Then
                                Q.Append("NULL")
                            Else
                                ' DataType.ToString gives names such as "System.Int32" or
                                ' "System.Byte[]". They are lowercased and stripped of "system."
                                ' so they match the short names below, as in "int32" or "byte[]".
                                Dim ct As String = tables.Columns(c).DataType.ToString
                                ct = ct.ToLower
                                ct = ct.Replace("system.", "")
                                Dim Dx As String = ct.Substring(0, 3)
                                ' A conversion failure is reported per value and the loop goes on
                                ' with the next column.
                                Try
                                    Select Case ct
                                        Case "boolean"
                                            Q.Append(IIf(tables.Rows(r)(c) = True, "TRUE", "FALSE"))
                                        Case "byte", "sbyte"
                                            Dim bb As String = CByte(tables.Rows(r)(c)).ToString
                                            bb = bb.Replace("'", "''")
                                            Q.Append("'" & bb & "'")
                                        Case "byte[]"
                                            Dim hx As String = ConvertByteArrayToHexString(tables.Rows(r)(c))
                                            hx = If(hx = "", "", hx.Substring(2))
                                            ' PostgreSQL reads bytea from '\x..'; MySQL and SQLite take X'..'.
                                            Q.Append(If(comboBox2.SelectedValue = TalneVel.DBProvider.POSTGRESQL, "'\x" & hx & "'", "X'" & hx & "'"))
                                        Case "int16", "int32", "int64", "single", "uint16", "uint32", "uint64", "decimal", "double"
                                            Q.Append(tables.Rows(r)(c).ToString)
                                        Case "datetime"
                                            Q.Append("'" & Format(tables.Rows(r)(c), "yyyy-MM-dd HH:mm:ss") & "'")
                                        Case "date"
                                            Q.Append("'" & Format(tables.Rows(r)(c), "yyyy-MM-dd") & "'")
                                        Case "time"
                                            Q.Append("'" & Format(tables.Rows(r)(c), "HH:mm:ss") & "'")
                                        Case "timespan"
                                            Dim ts As TimeSpan = tables.Rows(r)(c)
                                            ' TotalHours is used instead of Hours so spans of a
                                            ' day or more keep all their hours. For example, 1 day
                                            ' 2:03:04 is written as '26:03:04'.
                                            Dim ms = String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(ts.TotalHours), ts.Minutes, ts.Seconds)
                                            Q.Append("'" & ms & "'")
                                        Case "string", "char"
                                            Dim v As String = tables.Rows(r)(c).ToString()
                                            ' Single quotes are doubled so the value stays inside
                                            ' the SQL literal: O'Brien becomes 'O''Brien'.
                                            v = v.Replace("'", "''")
                                            Q.Append("'" & v & "'")
                                        Case Else
                                            Dim v As String = tables.Rows(r)(c).ToString()
                                            v = v.Replace("'", "''")
                                            Q.Append("'" & v & "'")
                                    End Select
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message, ct & " - Error Converting Types")
                                End Try
                            End If
                        Next
                        Q.Append(")")
                    Next
                    Q.Append(";")
                    If tables.Rows.Count > 0 Then mg.ExecuteTransaction(Q.ToString)
                Next

                mg.CommitTransaction()
            Catch ex As Exception
                mg.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error Reading Source Database")
                Exit Sub
            End Try
        End Using
        MsgBox(dt.Rows.Count)
        MsgBox("Complete")
    End Sub

    ''' <summary>
    ''' Each table gets its own connection. An exception ends that table's column pass, keeps the
    ''' columns already added, and moves on to the next table.
    ''' </summary>
    Public Sub ReadColumns(connstr As String, type As Integer)
        For i As Integer = 0 To Dbs.Tables.Count - 1
            Using gdb As New TalneVel2(connstr, type)

                Try


                    Dim dt As New DataTable
                    Select Case type
                        Case TalneVel.DBProvider.MsAccess
                            gdb.OpenConnection()
                            ' The restriction order is catalog, schema, table, column, so only the
                            ' current table's columns are returned.
                            Dim notes() As Object = {Nothing, Nothing, Dbs.Tables(i).TableName, Nothing}
                            Dim conn As OleDbConnection = CType(gdb.Connection, OleDbConnection)
                            dt = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Columns, notes)
                            Dim dv As New DataView(dt)
                            ' Sorting by ORDINAL_POSITION adds columns in their table definition
                            ' order.
                            dv.Sort = "ORDINAL_POSITION ASC"
                            dt = dv.ToTable

                            Dim cln As New Collections.Hashtable
                            For ir As Integer = 0 To dt.Rows.Count - 1
                                Dim col As New DatabaseSchemaClass.Column(dt.Rows(ir).Item("COLUMN_NAME").ToString())

                                Dim fc As Integer = 0
                                ' CHARACTER_MAXIMUM_LENGTH is empty for non-character columns.
                                ' Then the flag cases set negative markers, which are never stored
                                ' as size because of the fc > 0 check below.
                                If dt.Rows(ir)("CHARACTER_MAXIMUM_LENGTH").ToString <> "" Then
                                    fc = dt.Rows(ir)("CHARACTER_MAXIMUM_LENGTH")
                                Else

                                    Dim dx As Integer = dt.Rows(ir)("COLUMN_FLAGS")
                                    Select Case dx
                                        Case 122
                                            fc = -1
                                        Case 90
                                            fc = -2

                                            ' DATA_TYPE 3 is OleDbType.Integer.
                                            If dt.Rows(ir)("DATA_TYPE") = 3 Then col.AutoNumber = True
                                        Case Else
                                            fc = -3
                                    End Select

                                End If
                                ' TypeConversion throws for types it does not map, which ends this
                                ' table's column read.
                                col.Type = TypeConversion(dt.Rows(ir)("DATA_TYPE"))
                                If dt.Rows(ir)("IS_NULLABLE") = True Then col.Nullable = True
                                If dt.Rows(ir)("COLUMN_HASDEFAULT") = True Then col.DefaultValue = dt.Rows(ir)("COLUMN_DEFAULT").ToString
                                ' A numeric precision, when present, overrides the length or
                                ' marker found above.
                                If dt.Rows(ir)("NUMERIC_PRECISION").ToString <> "" Then fc = dt.Rows(ir)("NUMERIC_PRECISION")
                                If fc > 0 Then col.size = fc
                                Dbs.Tables(i).columns.Add(col)
                                cln.Add(col.ColumnName, col)

                            Next
                            dt = conn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, Dbs.Tables(i).TableName})
                            For ir As Integer = 0 To dt.Rows.Count - 1
                                ' The key column name must match a column read above, or the
                                ' lookup yields Nothing.
                                Dim col As DatabaseSchemaClass.Column = cln(dt.Rows(ir).Item("COLUMN_NAME").ToString())
                                col.PrimaryKey = True
                            Next
                            gdb.CloseConnection()
                        Case TalneVel.DBProvider.MySQL
                            ' Backticks inside the name are doubled so it stays one quoted MySQL
                            ' identifier.
                            gdb.SQL = "SHOW COLUMNS IN `" & Dbs.Tables(i).TableName.Replace("`", "``") & "`"
                            gdb.FillDataTable(dt, False)
                            For ir As Integer = 0 To dt.Rows.Count - 1
                                Dim col As New DatabaseSchemaClass.Column(dt.Rows(ir).Item("Field").ToString())
                                Dim dtype As String = dt.Rows(ir).Item("Type").ToString
                                ' "varchar(255)" gives type "varchar" and size "255". A type
                                ' without "(" is kept whole with no size.
                                Dim op As Integer = dtype.IndexOf("(")
                                If op > 0 Then
                                    col.Type = dtype.Substring(0, op)
                                    dtype = dtype.Substring(op + 1)
                                    col.size = dtype.Replace(")", "")
                                Else
                                    col.Type = dtype
                                End If

                                col.Nullable = IIf(dt.Rows(ir).Item("Null").ToString = "YES", True, False)

                                col.PrimaryKey = IIf(dt.Rows(ir).Item("Key").ToString = "PRI", True, False)
                                col.DefaultValue = dt.Rows(ir).Item("Default").ToString
                                ' SHOW COLUMNS gives defaults unquoted, and GetTableSchema writes them as
                                ' they are: text is quoted here, current_timestamp() made standard.
                                If col.DefaultValue.ToLower.StartsWith("current_timestamp") Then
                                    col.DefaultValue = "CURRENT_TIMESTAMP"
                                ElseIf col.DefaultValue <> "" Then
                                    col.DefaultValue = "'" & col.DefaultValue.Replace("'", "''") & "'"
                                End If
                                ' Only an Extra value exactly equal to "auto_increment" marks the
                                ' column as auto-numbered.
                                col.AutoNumber = IIf(dt.Rows(ir).Item("Extra").ToString = "auto_increment", True, False)
                                Dbs.Tables(i).columns.Add(col)
                            Next
                        Case TalneVel.DBProvider.SQLite
                            ' Single quotes are doubled because the table name is passed as a
                            ' SQLite string literal.
                            gdb.SQL = "pragma table_info('" & Dbs.Tables(i).TableName.Replace("'", "''") & "')"
                            gdb.FillDataTable(dt, False)
                            For ir As Integer = 0 To dt.Rows.Count - 1
                                Dim col As New DatabaseSchemaClass.Column(dt.Rows(ir).Item("name").ToString())
                                Dim dtype As String = dt.Rows(ir).Item("type").ToString
                                Dim op As Integer = dtype.IndexOf("(")
                                If op > 0 Then
                                    col.Type = dtype.Substring(0, op)
                                    dtype = dtype.Substring(op + 1)
                                    col.size = dtype.Replace(")", "")
                                Else
                                    col.Type = dtype
                                End If

                                ' notnull is "0" when NULL is allowed, so the test is inverted.
                                col.Nullable = IIf(dt.Rows(ir).Item("notnull").ToString = "0", True, False)

                                col.PrimaryKey = IIf(dt.Rows(ir).Item("pk").ToString = "1", True, False)
                                col.DefaultValue = dt.Rows(ir).Item("dflt_value").ToString
                                Dbs.Tables(i).columns.Add(col)
                            Next

                        Case TalneVel.DBProvider.POSTGRESQL
                            ' The columns in their order, with the key columns of the table's primary key.
                            gdb.SQL = "SELECT c.column_name, c.udt_name, c.character_maximum_length, c.numeric_precision, c.numeric_scale, c.is_nullable, c.column_default, " &
                                "EXISTS (SELECT 1 FROM information_schema.table_constraints t JOIN information_schema.key_column_usage k ON k.constraint_name = t.constraint_name AND k.table_name = t.table_name " &
                                "WHERE t.constraint_type = 'PRIMARY KEY' AND t.table_name = c.table_name AND k.column_name = c.column_name) AS pk " &
                                "FROM information_schema.columns c WHERE c.table_schema = 'public' AND c.table_name = @t ORDER BY c.ordinal_position"
                            gdb.InitializeCommand()
                            gdb.AddParameter("@t", DbType.String, 255, Dbs.Tables(i).TableName)
                            gdb.FillDataTable(dt, False)
                            For ir As Integer = 0 To dt.Rows.Count - 1
                                Dim col As New DatabaseSchemaClass.Column(dt.Rows(ir).Item("column_name").ToString())
                                col.Type = dt.Rows(ir).Item("udt_name").ToString
                                If col.Type = "varchar" Or col.Type = "bpchar" Then col.size = dt.Rows(ir).Item("character_maximum_length").ToString
                                If col.Type = "numeric" Then col.size = dt.Rows(ir).Item("numeric_precision").ToString & "," & dt.Rows(ir).Item("numeric_scale").ToString
                                If col.size = "," Then col.size = ""
                                col.Nullable = (dt.Rows(ir).Item("is_nullable").ToString = "YES")
                                col.PrimaryKey = CBool(dt.Rows(ir).Item("pk"))
                                ' A serial column's default is its sequence; other defaults lose their "::type" cast.
                                Dim def As String = dt.Rows(ir).Item("column_default").ToString
                                col.AutoNumber = def.StartsWith("nextval(")
                                If Not col.AutoNumber And def.Contains("::") Then def = def.Substring(0, def.LastIndexOf("::"))
                                If Not col.AutoNumber Then col.DefaultValue = def
                                Dbs.Tables(i).columns.Add(col)
                            Next
                        Case TalneVel.DBProvider.SQLExpress, TalneVel.DBProvider.SQLServer
                            gdb.SQL = ""
                            gdb.FillDataTable(dt, False)
                        Case Else

                            gdb.SQL = "describe " & Dbs.Tables(i).TableName
                            gdb.FillDataTable(dt, False)
                            For ir As Integer = 0 To dt.Rows.Count - 1
                                Dim col As New DatabaseSchemaClass.Column(dt.Rows(ir).Item("COLUMN_NAME").ToString)
                                Dim ty As String = dt.Rows(ir).Item("TYPE_NAME").ToString

                                Dbs.Tables(i).columns.Add(col)
                            Next

                    End Select
                    dt.TableName = Dbs.Tables(i).TableName
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Reading Database Fields")
                End Try
            End Using
        Next
    End Sub

    ''' <summary>
    ''' OleDbType codes are mapped to Access type names. Any other code throws ArgumentException.
    ''' </summary>
    Function TypeConversion(ByVal type As Integer) As String
        Select Case type
            Case OleDbType.WChar, OleDbType.VarWChar
                Return "TEXT"
            Case OleDbType.LongVarWChar
                Return "MEMO"
            Case OleDbType.UnsignedTinyInt
                Return "BYTE"
            Case OleDbType.SmallInt
                Return "SHORT"
            Case OleDbType.Integer
                Return "LONG"
            Case OleDbType.Single
                Return "SINGLE"
            Case OleDbType.Double
                Return "DOUBLE"
            Case OleDbType.Currency
                Return "CURRENCY"
            Case OleDbType.Date
                Return "DATETIME"
            Case OleDbType.Boolean
                Return "YESNO"
            Case OleDbType.Guid
                Return "GUID"
            Case OleDbType.Decimal, OleDbType.Numeric, OleDbType.VarNumeric
                Return "DECIMAL"
            Case OleDbType.Binary, OleDbType.VarBinary
                Return "BINARY"
            Case OleDbType.LongVarBinary
                Return "LONGBINARY"
            Case Else
                Throw New ArgumentException("Unhandled MS Access datatype:  " & type)
        End Select
    End Function

    Function ConvertByteArrayToHexString(ByVal ba() As Byte) As String
        Dim y As Integer = 0
        Try
            ' A null or empty array gives an empty string, not "0x".
            If (ba Is Nothing OrElse ba.Length = 0) Then
                Return ""
            End If
            ' The array holds two hex digits per byte plus the "0x" prefix; VB takes the upper
            ' bound, not the length, hence the "- 1". Three bytes give 8 characters.
            Dim hex = New Char(ba.Length * 2 + 2 - 1) {}
            hex(0) = "0"c
            hex(1) = "x"c
            Dim b As Integer
            For y = 0 To ba.Length - 1
                ' Upper 4 bits
                b = (ba(y) >> 4)
                ' Add 55 ('A'-10) to anything over 9
                hex(y * 2 + 2) = ChrW((55 + b + (((b - 10) >> 31) And -7)))


                ' Lower 4 bits
                b = ba(y) And 15   ' Add 55 ('A'-10) to anything over 9

                ' (b - 10) >> 31 is -1 when b is below 10 and 0 otherwise, so And -7 gives -7 or
                ' 0. For b = 3 the code is 55 + 3 - 7 = 51, "3"; for b = 12 it is 55 + 12 = 67,
                ' "C". Digits come out upper case.
                hex(y * 2 + 1 + 2) = ChrW((55 + b + (((b - 10) >> 31) And -7)))

            Next
            Return New String(hex)
        Catch ex As Exception
            MessageBox.Show(ex.Message, y & "-Error Converting byte to HEX")
            Return ex.InnerException.ToString
        End Try
    End Function

    Function InitializeConnStr(cs As Collections.Hashtable, ft As FlowLayoutPanel, i As Integer) As Collections.Hashtable
        ' The passed table is replaced, not filled. Defaults ensure every key TalneVel needs exists,
        ' and "datasource" records the provider id.
        cs = New Collections.Hashtable
        cs.Add("datasource", i)
        cs.Add("server", "")
        cs.Add("uid", "")
        cs.Add("pwd", "")
        cs.Add("db", "")
        For Each fd As DatabaseInput In ft.Controls
            ' Each input overwrites the default with the same Field name. Every control in the
            ' panel must be a DatabaseInput, or the loop throws InvalidCastException.
            cs(fd.Field) = fd.Input
        Next
        Return cs
    End Function
End Class
