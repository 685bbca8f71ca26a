''' <summary>
''' Lets the user pick a class, series and stream combination from a list and hands it back through
''' public fields. On load it queries the visible class series, builds one row per combination in a
''' private two-column table and binds that table to the list. A click splits the selected value
''' into cls, ser and strm and enables the confirm button. Confirming or double-clicking sets
''' selected before closing, while the cancel button leaves it False. secn must be set before the
''' form loads, because it is only read then.
''' </summary>
Public Class Select_Class
	Public selected As Boolean = False
	Public cls As Integer
	Public ser As Integer
    Public strm As Integer
    ''' <summary>
    ''' Above zero, limits the list to that section's classes plus those at or below
    ''' MaxGeneralLevel; zero shows every section.
    ''' </summary>
    Public secn As Integer = 0
    Private lbDT As New DataTable
    Sub New()
        InitializeComponent()
        ' vm holds the "class-series-stream" id string and dm holds the text shown in the list.
        lbDT.Columns.Add("vm")
        lbDT.Columns.Add("dm")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub ListBox1DoubleClick(sender As Object, e As EventArgs)
		selected = True
		Me.Close
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		selected = True
		Me.Close
	End Sub

    Sub ListBox1Click(sender As Object, e As EventArgs)
        If listBox1.SelectedItems.Count > 0 Then
            button2.Enabled = True
            Dim s As String = listBox1.SelectedValue
            ' A value such as "3-1-2" gives cls 3, ser 1 and strm 2, because the string parts
            ' convert implicitly to Integer.
            Dim part() As String = s.Split("-"c)
            cls = part(0)
            ser = part(1)
            strm = part(2)
        Else
            button2.Enabled = False
        End If
    End Sub
	
	Sub Select_ClassLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		LoadClasses
	End Sub
	
	Sub LoadClasses
        Dim sqx As String = ""
        If secn > 0 Then
            sqx = " AND (classes.sections_id=" & secn & " OR classes.level <= " & MaxGeneralLevel("") & ")"
        End If
        Dim sq As String = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level, technical FROM series INNER JOIN " &
                    "(streams INNER JOIN (classes INNER JOIN class_series ON classes.id = class_series.classes_id) " &
                    "ON streams.id = class_series.streams_id) ON (series.id = class_series.series_id) " &
                    "INNER JOIN sections ON (classes.sections_id=sections.id) WHERE visible = true" & sqx & " ORDER BY class_series.classes_id ASC, " &
                    "class_series.series_id ASC, class_series.streams_id ASC;"
        Dim dt As DataTable = getdatatable(sq, "", True, 0)

        For i As Integer = 0 To dt.Rows.Count - 1
            Dim ss As String = ""
            ' The value joins the three ids with hyphens so that ListBox1Click can split them back
            ' apart.
            Dim vl As String = String.Format("{0}-{1}-{2}", dt.Rows(i)("classes_id"), dt.Rows(i)("series_id"), dt.Rows(i)("streams_id"))
            ' Technical rows show the series name and level, for example "Electrics - 2", while
            ' others show the class and series names.
            If CBool(dt.Rows(i)("technical")) Then
                ss = String.Format("{0} - {1}", dt.Rows(i)("series_name"), dt.Rows(i)("level"))
            Else
                ss = String.Format("{0} {1}", dt.Rows(i)("classname"), dt.Rows(i)("series_name"))
            End If
            ' A stream name is appended unless it is empty or a bare hyphen.
            If Not (dt.Rows(i)("name") = "" Or dt.Rows(i)("name") = "-") Then
                ss &= " " & dt.Rows(i)("name")
            End If
            lbDT.Rows.Add(vl, ss)
        Next

        listBox1.DataSource = lbDT
        listBox1.DisplayMember = "dm"
        listBox1.ValueMember = "vm"
    End Sub
End Class
