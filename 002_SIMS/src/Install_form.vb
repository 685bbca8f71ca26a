' Builds the SQL that seeds a school database from a bundled SQLite pool file, and hosts the
' wizard panels that collect the choices for it. Panels are added once and shown one at a time by
' Switch. Finish walks sectionIDs in order and gathers each section's chosen series from Trades.
' It then calls InsertSection, which reads pool rows and renumbers their ids through shared maps
' before InsertRows turns them into INSERT statements. Statements collect in QueryList in
' dependency order; apart from the profile column check, nothing is written to the target database
' here.
Imports MySql.Data.MySqlClient
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Data.SQLite
Imports System.Text

Public Class Install_form
    ''' <summary>
    ''' Statements are kept in the order they must run. Finish clears it, and each InsertRows call
    ''' appends at most one INSERT plus any section_staff rows.
    ''' </summary>
    Public QueryList As New List(Of String)
    Public connStr, cdb As String

    Dim TypePanel As New Install_School_Type, SecPanel As New Install_main, TradesPanel As New Install_trades, FinalPanel As New Install_finalizing
    Private cDS As New DataSet
    ''' <summary>
    ''' Maps a pool section id to its new id, which is its 1-based position in sectionIDs.
    ''' </summary>
    Dim sectionMap As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Keys are "sectionId-poolId" and values are the new ids given to those pool rows. Values stay
    ''' unique across sections because each new id is the smallest one not yet used in that map.
    ''' </summary>
    Dim classMap, streamMap, seriesMap, subjectMap As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps a lowercase stream name or subject title to the new id it already has, so a same-named
    ''' row in a later section reuses that id instead of being inserted again.
    ''' </summary>
    Dim streamList, subjectList As New Dictionary(Of String, Integer)
    Public schoolType As Boolean = True 'true == single stream [false - multi_stream]
    Public sectioningType As Integer = 1  'section levels 1 - One section, 2 - Two Sections
    ''' <summary>
    ''' sectionIDs fixes both the order in which Finish processes sections and the new ids they
    ''' receive.
    ''' </summary>
    Public sectionList As List(Of String), secs As New List(Of String), sectionIDs As New List(Of Integer)
    ''' <summary>
    ''' Each entry is "sectionId-seriesId", and Finish splits on the dash to pick the series chosen
    ''' for a section.
    ''' </summary>
    Public Trades As New List(Of String)
    Public OK As Boolean = False, working As Boolean = False

    Public Sub Install_formLoad(sender As Object, e As EventArgs)
        ' Each panel is hidden and tagged with the count of controls present before it was added,
        ' which is the number Switch matches against.
        AddControl(TypePanel)
        AddControl(SecPanel)
        AddControl(TradesPanel)
        AddControl(FinalPanel)

        TypePanel.Visible = True
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub


    Private tble As New List(Of String)
    ''' <summary>
    ''' Pool database read by GetPoolData, found under the application's startup folder.
    ''' </summary>
    Private db_fle As String = Application.StartupPath + "\db upgrade\initial pool.db"

    ''' <summary>
    ''' Registers one empty DataTable in cDS for each pool table name in tble.
    ''' </summary>
    Sub New()
        'This sub was created to keep data from the initial tables into data tables for reference dureing insertion

        ' This call is required by the designer.
        InitializeComponent()

        tble.Add("sections")
        tble.Add("classes")
        tble.Add("series")
        tble.Add("streams")
        tble.Add("subjects")
        tble.Add("class_series")
        tble.Add("subject_offers")


        ' Add any initialization after the InitializeComponent() call.
        For Each i As String In tble
            cDS.Tables.Add(i)
        Next
    End Sub

    ''' <summary>
    ''' Builds the connection string anew on each call, and the adapter opens and closes the
    ''' connection itself while filling a fresh table.
    ''' </summary>
    Public Function GetPoolData(sql As String) As DataTable
        Dim str As String = "Data Source=" & db_fle & ";Version=3;"

        Dim DT As New DataTable
        Using da As New SQLiteDataAdapter(sql, str)
            da.Fill(DT)
        End Using
        Return DT
    End Function

    Public Sub AddControl(ctrl As Control)
        ctrl.Dock = DockStyle.Fill
        ctrl.Visible = False
        ctrl.Tag = Me.Controls.Count
        Me.Controls.Add(ctrl)
    End Sub

    ''' <summary>
    ''' Shows the one control whose Tag equals ind and hides all the others. Showing tag 1 or 2 also
    ''' makes that panel reload its data; other indices only change visibility.
    ''' </summary>
    Public Sub Switch(ind As Integer)
        'Setup form behaves based on where it is called from
        For Each ctl As Control In Me.Controls
            If ctl.Tag = ind Then
                ctl.Visible = True

                Select Case ind
                    Case 0
                    Case 1
                        CType(ctl, Install_main).LoadData()
                    Case 2
                        CType(ctl, Install_trades).LoadData()
                    Case 3
                    Case 4
                    Case 5
                    Case Else

                End Select
            Else
                ctl.Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds QueryList and every id map from scratch, so calling it again discards earlier
    ''' statements.
    ''' </summary>
    Sub Finish()
        working = True

        QueryList.Clear()
        sectionMap.Clear()
        classMap.Clear()
        streamMap.Clear()
        seriesMap.Clear()
        subjectMap.Clear()
        streamList.Clear()
        subjectList.Clear()

        ' This schema change runs immediately through DBSQL rather than being queued.
        If TableExists("profile", "online_read_only", cdb) = False Then
            DBSQL("ALTER TABLE profile ADD COLUMN online_read_only TINYINT(1) NOT NULL DEFAULT 0", connStr, True)
        End If

        ' Queued first, so the stream rows inserted later land in an emptied table.
        QueryList.Add("DELETE FROM streams;")

        'create rows required in the other tables 
        'CREATE CLASSES, SERIES & SUBJECTS.
        'but first SECTIONS
        Dim sIndex As Integer = 1
        ' Example: sectionIDs {4, 7} gives sectionMap 4→1 and 7→2, and a Trades entry "7-12" adds
        ' series 12 to section 7's list.
        For i As Integer = 0 To sectionIDs.Count - 1
            'insert seqtions
            sectionMap(sectionIDs(i)) = sIndex

            Dim vstr() As String, newList As New List(Of String)
            For c As Integer = 0 To Trades.Count - 1
                vstr = Trades(c).Split("-")
                If vstr(0) = sectionIDs(i) Then newList.Add(vstr(1))
            Next

            InsertSection(sectionIDs(i), newList)
            sIndex += 1
        Next

        working = False
    End Sub

    ''' <summary>
    ''' Queues one section's rows parent-first: section, classes, series, streams and subjects, then
    ''' the class_series and subject_offers links, which need the ids mapped before them. Series,
    ''' subjects and both link tables are limited to the series ids in ST.
    ''' </summary>
    Sub InsertSection(id As Integer, ST As List(Of String))
        'SECTIONS
        InsertRows("sections", GetPoolData("SELECT * FROM sections WHERE id=" & id))
        'CLASSES

        Dim DT As DataTable = GetPoolData("SELECT * FROM classes WHERE sections_id=" & id)

        ' indx restarts at 1 for each section but skips every id already in classMap. If an
        ' earlier section took 1–3, this section's classes get 4, 5 and so on.
        Dim indx As Integer = 1

        For i As Integer = 0 To DT.Rows.Count - 1
            'while indx has already been used increment to the next
            While classMap.ContainsValue(indx)
                indx += 1
            End While

            Dim s As String = String.Format("{0}-{1}", DT.Rows(i)("sections_id"), DT.Rows(i)("id"))

            classMap(s) = indx
        Next


        ' Must follow the classMap fill, because InsertRows looks every class id up there.
        InsertRows("classes", DT)

        'SERIES
        DT = GetPoolData("SELECT * FROM series WHERE sections_id=" & id & " AND id IN (" & String.Join(", ", ST.ToArray) & ")")
        indx = 1

        For i As Integer = 0 To DT.Rows.Count - 1
            'while indx has already been used increment to the next
            While seriesMap.ContainsValue(indx)
                indx += 1
            End While

            Dim s As String = String.Format("{0}-{1}", DT.Rows(i)("sections_id"), DT.Rows(i)("id"))

            seriesMap(s) = indx
        Next


        InsertRows("series", DT)

        DT = GetPoolData("SELECT * FROM streams WHERE sections_id=" & id)
        indx = 1
        ' Indices go to the front of rmvList, so they run high to low and each RemoveAt leaves the
        ' lower indices valid. Duplicates at rows 1 and 3 are removed as 3, then 1.
        Dim rmvList As New List(Of Integer), nme As String, k As String
        For i As Integer = 0 To DT.Rows.Count - 1
            nme = DT.Rows(i)("name").ToString.ToLower
            k = String.Format("{0}-{1}", DT.Rows(i)("sections_id"), DT.Rows(i)("id"))
            ' A stream whose name already has an id, from this section or an earlier one, only
            ' maps its key to that id, and its row is dropped from the insert.
            If streamList.ContainsKey(nme) Then
                streamMap(k) = streamList(nme)
                rmvList.Insert(0, i)
                Continue For
            End If

            'while indx has already been used increment to the next
            While streamMap.ContainsValue(indx)
                indx += 1
            End While

            streamMap(k) = indx
            streamList(nme) = indx
        Next

        For i As Integer = 0 To rmvList.Count - 1
            DT.Rows.RemoveAt(rmvList(i))
        Next

        InsertRows("streams", DT)

        'SUBJECTS
        DT = GetPoolData("SELECT subjects.* FROM subjects INNER JOIN subject_offers ON (ay_id= " & CurrentAcadYear & " AND subjects_id=id AND subjects.sections_id=subject_offers.sections_id) WHERE subjects.sections_id=" & id & " AND series_id IN (" & String.Join(", ", ST.ToArray) & ") GROUP BY id")
        indx = 1
        rmvList = New List(Of Integer)
        Dim title As String, sharedList As New List(Of String)
        For i As Integer = 0 To DT.Rows.Count - 1
            title = DT.Rows(i)("subject_title").ToString.ToLower()
            k = String.Format("{0}-{1}", DT.Rows(i)("sections_id"), DT.Rows(i)("id"))
            ' Subjects are shared by lowercase title. The UPDATE is held until this section's
            ' INSERT is queued, so it follows the earlier row's INSERT in QueryList.
            If subjectList.ContainsKey(title) Then
                subjectMap(k) = subjectList(title)
                sharedList.Add("UPDATE subjects SET shared = 1 WHERE id = " & subjectList(title))
                rmvList.Insert(0, i)
                Continue For
            End If

            'while indx has already been used increment to the next
            While subjectMap.ContainsValue(indx)
                indx += 1
            End While

            subjectMap(k) = indx
            subjectList(title) = indx
        Next

        For i As Integer = 0 To rmvList.Count - 1
            DT.Rows.RemoveAt(rmvList(i))
        Next

        InsertRows("subjects", DT)
        QueryList.AddRange(sharedList)

        'CLASS_SERIES
        DT = GetPoolData("SELECT * FROM class_series WHERE sections_id=" & id & " AND series_id IN (" & String.Join(", ", ST.ToArray) & ")")

        ' Link rows keep their columns, but InsertRows swaps their class, series, stream and
        ' subject ids for the new ones.
        InsertRows("class_series", DT)


        DT = GetPoolData("SELECT * FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND sections_id=" & id & " AND series_id IN (" & String.Join(", ", ST.ToArray) & ")")

        InsertRows("subject_offers", DT)

    End Sub


    ''' <summary>
    ''' Turns every row of DT into one multi-row INSERT for table, rewriting pool ids through the
    ''' maps filled in InsertSection. A key missing from a map throws KeyNotFoundException.
    ''' </summary>
    Public Sub InsertRows(table As String, DT As DataTable)
        Dim sectionId As Integer = -1, i, r As Integer
        'find the index of the sections id
        Select Case table
            ' For these tables, sections_id is still read for map keys but left out of the INSERT
            ' columns. sectionId stays -1 otherwise, which matches no column.
            Case "class_series", "streams", "subject_offers"
                sectionId = DT.Columns.IndexOf("sections_id")
        End Select

        Dim sb As New StringBuilder
        sb.Append("INSERT INTO ")
        sb.Append(table)
        sb.Append(" (")

        'append the column names in bracket separated by commas
        Dim j As Integer = 0
        For i = 0 To DT.Columns.Count - 1
            If i = sectionId Then Continue For
            If j > 0 Then sb.Append(", ")
            sb.Append(DT.Columns(i).ColumnName)
            j += 1
        Next

        sb.Append(") VALUES (")

        'append the values in brackets separated by commas
        If DT.Rows.Count = 0 Then Return

        ' An empty DT returned above, before anything was queued. Each row after the first closes
        ' the previous group with "),", giving VALUES (a, b),(c, d);.
        For r = 0 To DT.Rows.Count - 1
            If r > 0 Then
                sb.AppendLine("),")
                sb.Append("(")
            End If

            j = 0
            For i = 0 To DT.Columns.Count - 1
                If i = sectionId Then Continue For
                If j > 0 Then sb.Append(", ")

                ' This default text is replaced in every branch below, either by a mapped id or by
                ' getValue's literal.
                Dim value As Object = DT.Rows(r)(i).ToString

                Select Case table
                    Case "class_series", "subject_offers"
                        If DT.Columns(i).ColumnName = "classes_id" Then
                            ' The key uses the row's pool sections_id, so it matches the key
                            ' InsertSection stored.
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = classMap(sec)
                        ElseIf DT.Columns(i).ColumnName = "series_id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = seriesMap(sec)
                        ElseIf DT.Columns(i).ColumnName = "streams_id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = streamMap(sec)
                        ElseIf DT.Columns(i).ColumnName = "subjects_id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = subjectMap(sec)
                        Else
                            value = getValue(DT, r, i)
                        End If
                    Case "classes"
                        If DT.Columns(i).ColumnName = "id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = classMap(sec)
                        ElseIf DT.Columns(i).ColumnName = "sections_id" Then
                            ' Class rows move to the new section id; pool section 7 becomes 2 when
                            ' it is second in sectionIDs.
                            value = sectionMap(DT.Rows(r)(i))
                        Else
                            value = getValue(DT, r, i)
                        End If
                    Case "series"
                        If DT.Columns(i).ColumnName = "id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = seriesMap(sec)
                        ElseIf DT.Columns(i).ColumnName = "sections_id" Then
                            value = sectionMap(DT.Rows(r)(i))
                        Else
                            value = getValue(DT, r, i)
                        End If
                    Case "streams"
                        If DT.Columns(i).ColumnName = "id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = streamMap(sec)
                        Else
                            value = getValue(DT, r, i)
                        End If
                    Case "subjects"
                        If DT.Columns(i).ColumnName = "id" Then
                            Dim sec As String = String.Format("{0}-{1}", DT.Rows(r)("sections_id"), DT.Rows(r)(i))
                            value = subjectMap(sec)
                        ElseIf DT.Columns(i).ColumnName = "sections_id" Then
                            value = sectionMap(DT.Rows(r)(i))
                        Else
                            value = getValue(DT, r, i)
                        End If
                    Case "sections"
                        If DT.Columns(i).ColumnName = "id" Then
                            ' Each new section also queues one section_staff row per staff tnum
                            ' read from the target database. INSERT IGNORE lets rows that already
                            ' exist be skipped without an error.
                            value = sectionMap(DT.Rows(r)(i))

                            'get staff members that should be added to a section
                            Dim RT As DataTable = getdatatable("SELECT tnum FROM staff", "", True, 0)

                            For k As Integer = 0 To RT.Rows.Count - 1
                                Dim tstr As String
                                tstr = String.Format("INSERT IGNORE INTO section_staff (section_id, tnum) VALUES ({0}, '{1}');", value, RT.Rows(k)(0).ToString.Replace("'", "''"))
                                QueryList.Add(tstr)
                            Next
                        Else
                            value = getValue(DT, r, i)
                        End If
                    Case Else
                        ' An unlisted table shows a message and queues nothing.
                        MsgBox("Unkwown table " & table)
                        Return
                End Select

                sb.Append(value)

                j += 1
            Next
        Next

        sb.Append(");")

        ' One statement per call holds all of DT's rows.
        QueryList.Add(sb.ToString)

    End Sub

    ''' <summary>
    ''' Formats a cell as an SQL literal: NULL for DBNull, a single-quoted string with embedded
    ''' quotes doubled for String columns (it's becomes 'it''s'), and plain ToString text otherwise.
    ''' </summary>
    Public Function getValue(DT As DataTable, j As Integer, i As Integer) As String
        Dim val As String = ""

        If DT.Rows(j)(i) Is DBNull.Value Then
            val = "NULL"
        ElseIf DT.Columns(i).DataType.ToString = "System.String" Then
            Dim tmp As String = DT.Rows(j)(i).ToString
            val = "'" & tmp.Replace("'", "''") & "'"
        Else
            val = DT.Rows(j)(i).ToString
        End If

        Return val
    End Function

End Class
