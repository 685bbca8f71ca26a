Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports System.Drawing.Imaging

Partial Module DBmodule

#Region "LOADERS"

    'Load classes for given section. Sch_id parameter substitutes for "sch", if specified
    Public Sub LoadRegClassesX(ByVal cmb As ListControl, Optional ByVal sch_id As Integer = 0)
        ' A zero section id falls back to the module-wide sch, so callers pass a value only to
        ' list another section's classes.
        If sch_id = 0 Then sch_id = sch
        Dim dt As New DataTable

        ' The column order matters: the loop below fills these by index, with 0 as the display
        ' text and 1 as the bound value.
        dt.Columns.Add("class")
        dt.Columns.Add("sqlwhere")
        dt.Columns.Add("classID")
        dt.Columns.Add("seriesID")
        dt.Columns.Add("streamID")
        dt.Columns.Add("sectionID")
        Using sp As New TalneVel
            Try
                ' The display name comes from the database through IIF: tech_classname or
                ' gen_classname is spliced in as an SQL expression, depending on each class's
                ' technical flag. The section filter is added only when sch_id is positive, and it
                ' also keeps every class whose level is at or below MaxGeneralLevel. Rows come out
                ' in level order, then by class, series and stream ids.
                sp.SQL = "SELECT concat(IF(technical, " & tech_classname & ", " &
                            gen_classname &
                            ")) as clsname, classes_id, series_id, " &
                            "classes.sections_id as sec_id, streams_id, maximum, level" &
                            " FROM class_series " &
                            "INNER JOIN classes ON (classes.id = class_series.classes_id)" &
                            " INNER JOIN sections ON (classes.sections_id=sections.id)" &
                            " INNER JOIN series ON (series.id = class_series.series_id)" &
                            " INNER JOIN streams ON (streams.id = class_series.streams_id)" &
                            " WHERE visible = true AND " & IIf(sch_id > 0, " (classes.sections_id = " & sch_id & " OR classes.level <= " & MaxGeneralLevel("") & ") AND", "") &
                            " class_series.classes_id = classes.id AND class_series.series_id = series.id" &
                            " AND class_series.streams_id = streams.id " &
                            " ORDER BY level, class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
                sp.InitializeCommand()
                sp.OpenConnection()
                sp.DataReader = sp.Command.ExecuteReader
                Dim i As Integer = 0, j As Integer = 0

                If sp.DataReader.HasRows Then
                    While sp.DataReader.Read

                        ' Rows.Add(i) first puts i into the class column, and the next line
                        ' overwrites it. Because rows are added in step, row i is always at index
                        ' i.
                        dt.Rows.Add(i)
                        dt.Rows(i)(0) = sp.DataReader("clsname").ToString
                        ' The bound value is the row's position in this table, not an SQL
                        ' fragment. Callers read the class, series, stream and section ids from
                        ' the same row.
                        dt.Rows(i)(1) = i
                        dt.Rows(i)(2) = sp.DataReader("classes_id")
                        dt.Rows(i)(3) = sp.DataReader("series_id")
                        dt.Rows(i)(4) = sp.DataReader("streams_id")
                        dt.Rows(i)(5) = sp.DataReader("sec_id")
                        i += 1

                    End While
                End If
                ' The source and members are cleared before rebinding, so WinForms does not try to
                ' apply the old DisplayMember or ValueMember to the new table.
                cmb.DataSource = Nothing
                cmb.DisplayMember = String.Empty
                cmb.ValueMember = String.Empty
                cmb.DataSource = dt
                cmb.DisplayMember = "class"
                cmb.ValueMember = "Sqlwhere"
                ' No row holds an empty value, since the values are positions 0, 1, 2 and so on.
                ' Setting "" therefore leaves nothing matched as the initial selection.
                cmb.SelectedValue = ""

                ' The reader and connection are closed here only when every step succeeds. On an
                ' error, the Using block disposes sp after the message box.
                sp.DataReader.Close()
                sp.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Composite class build error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Refills the shared classes_cache that getClassName searches. It filters by the module-wide
    ''' sch and the general-level rule, the same way LoadRegClx does.
    ''' </summary>
    Public Sub Cache_All_Classes()

        ' Rows are dropped on every call, but the columns survive. Calling this again rebuilds the
        ' cache and adds no duplicate rows.
        classes_cache.Rows.Clear() 'worth noting if you call this routine directly

        'Initialise the dataTable if necessary.
        If classes_cache.Columns.Count = 0 Then
            classes_cache.Columns.Add("cls", GetType(Integer))
            classes_cache.Columns.Add("ser", GetType(Integer))
            classes_cache.Columns.Add("strm", GetType(Integer))
            classes_cache.Columns.Add("classname", GetType(String))
            classes_cache.Columns.Add("level", GetType(Integer))
        End If

        Using sp As New TalneVel
            Try
                sp.SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level" &
                            " FROM classes, class_series, streams, series" &
                            " WHERE visible = true AND " &
                            " (classes.sections_id = " & sch & " OR classes.level <= " & MaxGeneralLevel("") & ") AND" &
                            " class_series.classes_id = classes.id AND class_series.series_id = series.id" &
                            " AND class_series.streams_id = streams.id " &
                            " ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
                sp.InitializeCommand()
                sp.OpenConnection()
                sp.DataReader = sp.Command.ExecuteReader
                Dim i As Long = 0, j As Long = 0, clsname As String
                If sp.DataReader.HasRows Then
                    While sp.DataReader.Read
                        clsname = ""
                        Dim cls As String = sp.DataReader("classname").ToString
                        Dim ser As String = sp.DataReader("series_name").ToString
                        Dim strm As String = sp.DataReader("name").ToString
                        ' A dash in series or stream means there is none, so that part is left
                        ' out. In technical mode, series "A", level 3 and stream "-" give "A - 3".
                        ' Otherwise, class "Form", series "-" and stream "B" give "Form B".
                        If tech Then
                            clsname = IIf(ser = "-", "", ser & " - ") & sp.DataReader("level").ToString
                            clsname &= IIf(strm = "-", "", " " & strm)
                        Else
                            clsname = cls
                            clsname &= IIf(ser = "-", "", " " & ser)
                            clsname &= IIf(strm = "-", "", " " & strm)
                        End If
                        ' The numeric ids are stored along with the built name, so a lookup by
                        ' class, series and stream needs no further query.
                        classes_cache.Rows.Add(i)
                        classes_cache.Rows(i)(0) = sp.DataReader("classes_id")
                        classes_cache.Rows(i)(1) = sp.DataReader("series_id")
                        classes_cache.Rows(i)(2) = sp.DataReader("streams_id")
                        classes_cache.Rows(i)(3) = clsname
                        classes_cache.Rows(i)(4) = sp.DataReader("level")
                        i += 1
                    End While
                End If
                sp.DataReader.Close()
                sp.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Cache classes build error")
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' A linear scan of classes_cache. It finds nothing until Cache_All_Classes has run for the
    ''' current section.
    ''' </summary>
    Public Function getClassName(cls As Integer, ser As Integer, strm As Integer) As String
        For i = 0 To classes_cache.Rows.Count - 1
            With classes_cache.Rows(i)
                ' The first row that matches all three ids wins. The ordered fill makes duplicates
                ' unlikely, but if there were one, the earlier row would be returned.
                If cls = .Item(0) And ser = .Item(1) And strm = .Item(2) Then
                    Return .Item(3)
                End If
            End With
        Next
        ' When there is no match, or the cache is empty, this placeholder is returned rather than
        ' Nothing or an exception.
        Return "<Unknown class>"
    End Function

    'Add classes to a listBox
    Public Sub LoadRegClx(ByVal cmb As ListBox)
        ' Only the rows are cleared. The loop writes columns 0 to 4 by index and then binds to
        ' "class" and "Sqlwhere", so clx must already have those columns.
        clx.Rows.Clear()

        Using sp As New TalneVel
            Try
                ' This is the same query as Cache_All_Classes, with the visible test repeated, so
                ' the list and the cache show the same classes in the same order.
                sp.SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level" &
                            " FROM classes, class_series, streams, series" &
                            " WHERE visible = true AND " &
                            " (classes.sections_id = " & sch & " OR classes.level <= " & MaxGeneralLevel("") & ") AND" &
                            " class_series.classes_id = classes.id AND class_series.series_id = series.id" &
                            " AND class_series.streams_id = streams.id AND visible = true " &
                            " ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
                sp.InitializeCommand()
                sp.OpenConnection()
                sp.DataReader = sp.Command.ExecuteReader
                Dim i As Long = 0, j As Long = 0, clsname As String
                If sp.DataReader.HasRows Then
                    While sp.DataReader.Read
                        clsname = ""
                        Dim cls As String = sp.DataReader("classname").ToString
                        Dim ser As String = sp.DataReader("series_name").ToString
                        Dim strm As String = sp.DataReader("name").ToString
                        ' The names are built exactly as in Cache_All_Classes, so a name shown
                        ' here matches what getClassName returns for the same ids.
                        If tech Then
                            clsname = IIf(ser = "-", "", ser & " - ") & sp.DataReader("level").ToString
                            clsname &= IIf(strm = "-", "", " " & strm)
                        Else
                            clsname = cls
                            clsname &= IIf(ser = "-", "", " " & ser)
                            clsname &= IIf(strm = "-", "", " " & strm)
                        End If
                        clx.Rows.Add(i)
                        clx.Rows(i)(0) = clsname
                        ' As in LoadRegClassesX, the bound value is the row position, and the ids
                        ' sit in columns 2 to 4 of that row.
                        clx.Rows(i)(1) = i
                        clx.Rows(i)(2) = sp.DataReader("classes_id")
                        clx.Rows(i)(3) = sp.DataReader("series_id")
                        clx.Rows(i)(4) = sp.DataReader("streams_id")
                        i += 1
                    End While
                End If
                cmb.DataSource = Nothing
                cmb.DisplayMember = String.Empty
                cmb.ValueMember = String.Empty
                cmb.DataSource = clx
                cmb.DisplayMember = "class"
                cmb.ValueMember = "Sqlwhere"
                cmb.SelectedValue = ""

                sp.DataReader.Close()
                sp.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Composite class build error")
            End Try
        End Using
    End Sub

    'Return a byte array with the database picture.
    Public Function GetBytea() As Byte()
        ' Only the first row of profile is read, and only its reg column.
        Using sp As New TalneVel
            Try
                sp.SQL = "SELECT reg FROM profile;"
                sp.InitializeCommand()
                sp.OpenConnection()
                sp.DataReader = sp.Command.ExecuteReader
                If sp.DataReader.HasRows Then
                    sp.DataReader.Read()
                    ' Returning inside Using still disposes sp. A DBNull in reg cannot be cast to
                    ' Byte(), so it lands in the Catch, which shows the message and returns
                    ' Nothing.
                    Return DirectCast(sp.DataReader(0), Byte())

                Else
                    Return Nothing
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return Nothing
            End Try
        End Using  'Dispose "using" connection
    End Function

    ''' <summary>
    ''' The image is saved as JPEG at quality 100 to the given path.
    ''' </summary>
    Public Function SavePicture(ByVal imo As Image, ByVal path As String) As Boolean

        Dim myImage As Bitmap
        Dim myImageCodecInfo As ImageCodecInfo
        Dim myEncoderParameters As EncoderParameters
        Dim myEncoderParameter As EncoderParameter

        Try
            ' Assigning an Image to a Bitmap variable needs a late conversion. If imo is not a
            ' Bitmap, it throws here and goes to the Catch.
            myImage = imo
            myImageCodecInfo = GetEncoder(ImageFormat.Jpeg)
            myEncoderParameters = New EncoderParameters(1)
            Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
            myEncoderParameter = New EncoderParameter(myEncoder, 100L)
            myEncoderParameters.Param(0) = myEncoderParameter
            myImage.Save(path, myImageCodecInfo, myEncoderParameters)
            ' The Catch has no Return, so after an error the function ends and gives the Boolean
            ' default, False.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Saving images")
        End Try
    End Function

    ''' <summary>
    ''' The image is encoded to JPEG in memory and loaded back, so the result no longer depends on
    ''' the input's original file or stream.
    ''' </summary>
    Public Function CopyToStandaloneBitmap(ByRef InputImage As Image) As Image
        Dim MemImage As New MemoryStream()
        InputImage.Save(MemImage, System.Drawing.Imaging.ImageFormat.Jpeg)
        ' The stream must be rewound before FromStream reads it. It is left open, because GDI+ may
        ' read from the stream for as long as the image lives.
        MemImage.Position = 0
        Return Image.FromStream(MemImage)
    End Function

    ''' <summary>
    ''' Searches the installed codec list for the one whose format GUID matches format. It returns
    ''' Nothing when none matches.
    ''' </summary>
    Public Function GetEncoder(ByVal format As ImageFormat) As ImageCodecInfo
        Dim codecs As ImageCodecInfo() = ImageCodecInfo.GetImageDecoders()
        Dim codec As ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing
    End Function

    Public Sub LoadData(ByVal Table As String, Optional ByVal where As String = "", Optional ByVal orderby As String = "")
        Dim wc As String = ""

        Using sp As New TalneVel
            Try
                ' The where and orderby arguments are raw SQL fragments, pasted in after WHERE and
                ' ORDER BY. An empty argument leaves out its clause.
                If where.Length > 0 Then wc &= " WHERE " & where
                If orderby.Length > 0 Then wc &= " ORDER BY " & orderby
                sp.SQL = "SELECT * FROM " & Table & wc & ";"
                ' SDS must already hold a table named Table. If it does not, this line throws, and
                ' the empty Catch below swallows the error without any message.
                SDS.Tables(Table).Rows.Clear()
                SDS.Tables(Table).Columns.Clear()
                ' The schema is cleared first, so the fill rebuilds the columns from the query.
                ' This lets one named table take a different column set on each load.
                sp.FillDataSet(SDS, Table, False)
            Catch ex As Exception
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Fills the caller's table in place, so grids already bound to Dt see the new rows. fields
    ''' defaults to every column.
    ''' </summary>
    Public Sub LoadDatatable(ByVal Dt As DataTable, ByVal Table As String, Optional ByVal where As String = "", Optional ByVal orderby As String = "", Optional ByVal fields As String = "*")
        Dim wc As String = ""
        Dim sql As String = ""

        Using sp As New TalneVel
            Try
                If where.Length > 0 Then wc &= " WHERE " & where
                If orderby.Length > 0 Then wc &= " ORDER BY " & orderby
                sql = "SELECT " & fields & " FROM " & Table & wc & ";"
                sp.SQL = sql
                Dt.Rows.Clear()
                Dt.Columns.Clear()
                sp.FillDataTable(Dt, False)
            Catch ex As Exception
                ' The SQL text is shown after the error message, since the statement is assembled
                ' from several raw fragments.
                MessageBox.Show(ex.Message, "Load Datatable Error")
                MessageBox.Show(sql, "Load Datatable Error detail")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Like LoadDatatable, but the caller supplies the whole statement.
    ''' </summary>
    Public Sub LoadDatatable2(ByVal Dt As DataTable, ByVal Sql As String)

        Using sp As New TalneVel
            Try
                sp.SQL = Sql
                Dt.Rows.Clear()
                Dt.Columns.Clear()
                sp.FillDataTable(Dt, False)
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & Sql, "Load Datatable Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Uses its own connection string, built from the module's server, uid and pwd. cdb picks
    ''' another database on the same server and defaults to db.
    ''' </summary>
    Public Function getdatatable(ByVal sql As String, Optional ByVal cdb As String = "", Optional ByVal reportError As Boolean = True, Optional ByVal timeout As Integer = 0) As DataTable
        Dim dt As New DataTable
        Dim cs As String
        If cdb = "" Then cdb = DBmodule.db
        cs = "server=" & DBmodule.server & ";uid=" & DBmodule.uid & ";pwd=" & DBmodule.pwd & ";database=" & cdb & ";CharSet=utf8;"
        ' A timeout of 0 or less leaves the driver's default connection timeout in place.
        If timeout > 0 Then cs &= ";Connection Timeout=" & timeout
        Using s = New TalneVel(cs)
            Try
                s.SQL = sql
                s.FillDataTable(dt, False)
            Catch ex As Exception
                ' Errors are shown only after login and reportError is True. Even then, messages
                ' starting with "Timeout" are hidden. Whatever happens, the caller gets a table
                ' back, which is empty when the fill failed before any rows arrived.
                If DBmodule.LoggedIn Then
                    If Not ex.Message.StartsWith("Timeout") Then
                        If reportError Then
                            MessageBox.Show(ex.Message & vbCrLf & sql, "Get Datatable Error")
                        End If
                    End If
                End If
            End Try
        End Using
        Return dt
    End Function

    'Read the keys of any collection and stick them in a string.
    Public Function getKeys(ByVal d As Object) As String
        ' d is late-bound: any object with a keys collection works, and each key is converted to
        ' String. Each key goes on its own line, including the last one.
        Dim sb = New System.Text.StringBuilder()
        For Each key As String In d.keys
            sb.AppendLine(key)
        Next

        Return sb.ToString()
    End Function

    Public Sub LoadCombo(ByVal cmb As ComboBox, ByVal Table As String, ByVal DisplayMember As String, ByVal ValueMember As String, Optional ByVal SelectedValue As Object = -1, Optional ByVal where As String = "", Optional ByVal orderby As String = "", Optional ByVal All As String = "")
        Dim wc As String = ""
        Dim cs As Integer = -1
        Dim dt As New DataTable
        Try
            ' Keeps the current selection so it can be restored after the reload. A value that
            ' cannot convert to Integer leaves cs at -1.
            cs = CType(cmb.SelectedValue, Integer)
        Catch ex As Exception
        End Try

        Using sp As New TalneVel
            Try
                If where.Length > 0 Then wc &= " WHERE " & where
                If orderby.Length > 0 Then wc &= " ORDER BY " & orderby
                ' Exactly two columns are selected, value first and display second. The All branch
                ' below copies them by position 0 and 1.
                sp.SQL = "SELECT " & ValueMember & ", " & DisplayMember & " FROM " & Table & wc & ";"
                dt.Rows.Clear()
                sp.FillDataTable(dt, False)

                Dim dta As DataTable
                dta = New DataTable
                ' When All is given, a pseudo-row with value 0 is put before the real rows. For
                ' example, All = "Every class" gives that entry first, then the table rows one
                ' position lower (j + 1).
                If All <> "" Then
                    ' These columns are added without a type, unlike the filled table, so the
                    ' copied values are held in string-typed columns.
                    dta.Columns.Add(ValueMember)
                    dta.Columns.Add(DisplayMember)
                    dta.Rows.Add()
                    dta.Rows(0)(0) = 0
                    dta.Rows(0)(1) = All

                    For j As Integer = 0 To dt.Rows.Count - 1
                        dta.Rows.Add()
                        dta.Rows(j + 1)(0) = dt.Rows(j)(0)
                        dta.Rows(j + 1)(1) = dt.Rows(j)(1)
                    Next

                    'Cmb building
                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = dta
                Else
                    'Cmb building
                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = dt
                End If

                cmb.DisplayMember = DisplayMember
                cmb.ValueMember = ValueMember
                ' A SelectedValue of 0 or more is applied as given, and 0 selects the All row. The
                ' default of -1 restores whatever was selected before the reload.
                If SelectedValue > -1 Then
                    cmb.SelectedValue = SelectedValue
                Else
                    cmb.SelectedValue = cs
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read List error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' This is the grid-column form of LoadCombo. It builds and binds the list the same way,
    ''' including the optional leading All row with value 0, but it sets no selection.
    ''' </summary>
    Public Sub LoadCombo(ByVal cmb As DataGridViewComboBoxColumn, ByVal Table As String, ByVal DisplayMember As String, ByVal ValueMember As String, Optional ByVal where As String = "", Optional ByVal orderby As String = "", Optional ByVal All As String = "")
        Dim wc As String = ""
        Dim cs As Integer = -1
        Dim dt As New DataTable

        Using sp As New TalneVel
            Try
                If where.Length > 0 Then wc &= " WHERE " & where
                If orderby.Length > 0 Then wc &= " ORDER BY " & orderby
                sp.SQL = "SELECT " & ValueMember & ", " & DisplayMember & " FROM " & Table & wc & ";"
                dt.Rows.Clear()
                sp.FillDataTable(dt, False)

                Dim dta As DataTable
                dta = New DataTable
                If All <> "" Then
                    dta.Columns.Add(ValueMember)
                    dta.Columns.Add(DisplayMember)
                    dta.Rows.Add()
                    dta.Rows(0)(0) = 0
                    dta.Rows(0)(1) = All

                    For j As Integer = 0 To dt.Rows.Count - 1
                        dta.Rows.Add()
                        dta.Rows(j + 1)(0) = dt.Rows(j)(0)
                        dta.Rows(j + 1)(1) = dt.Rows(j)(1)
                    Next

                    'Cmb building
                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = dta
                Else
                    'Cmb building
                    cmb.DataSource = Nothing
                    cmb.DisplayMember = String.Empty
                    cmb.ValueMember = String.Empty
                    cmb.DataSource = dt
                End If

                cmb.DisplayMember = DisplayMember
                cmb.ValueMember = ValueMember
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read List error")
            End Try
        End Using
    End Sub

    'Display a datatable
    Public Sub DisplayTable(ByVal dt As DataTable)
        ' The viewer is modal. The next call does not happen until it closes, and the form is
        ' disposed right after.
        Dim vt As New ViewDatatable
        vt.Text = dt.TableName
        vt.dataGridView1.DataSource = dt
        vt.ShowDialog()
        vt.Dispose()
    End Sub

    ''' <summary>
    ''' The same as DisplayTable(DataTable): the table name is used as the window title.
    ''' </summary>
    Public Sub ShowTable(ByVal dt As DataTable)
        Dim vt As New ViewDatatable
        vt.Text = dt.TableName
        vt.dataGridView1.DataSource = dt
        vt.ShowDialog()
        vt.Dispose()
    End Sub

    ''' <summary>
    ''' Grade bands are read for one cycle, highest lower mark first. Each band's upper bound is the
    ''' lower mark of the band above, and the top band is capped at 20.
    ''' </summary>
    Public Function getGradingTable(ByVal cycle As Integer) As DataTable
        Dim dt As DataTable = getdatatable("SELECT lm, lm as lowest, 0 as highest, '' as `range`, grade, remark_en, remark_fr, points FROM grading WHERE cycle = " & cycle & " ORDER BY lm DESC")
        Dim hghst As Decimal = 20
        For j As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(j)("highest") = hghst
            dt.Rows(j)("range") = Format(dt.Rows(j)("lowest"), "00.00") & " - " & Format(hghst, "00.00")
            ' Worked example: lm values 16 and 14 give "16.00 - 20.00" and then "14.00 - 16.00".
            ' If the query fails, the table has no rows, the loop is skipped, and an empty table
            ' is returned.
            hghst = dt.Rows(j)("lowest")
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Runs arbitrary SQL and shows the result modally. The viewer opens even after an error, and
    ''' then shows an empty table.
    ''' </summary>
    Public Sub DisplayTable(ByVal sql As String)
        Dim wc As String = ""
        Dim dt As New DataTable

        Using sp As New TalneVel
            Try
                sp.SQL = sql
                dt.Rows.Clear()
                dt.Columns.Clear()
                sp.FillDataTable(dt, False)
                sp.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Datatable Error")
            End Try
        End Using
        DisplayTable(dt)
    End Sub

#End Region


End Module
