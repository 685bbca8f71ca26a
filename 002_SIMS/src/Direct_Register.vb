' Registers the student whose number is in sid into a class, series and stream chosen from a popup
' menu. On load the section comes from the constructor argument or, failing that, a lookup by
' student number, and then LoadClasses fills the menu from a query over classes, series and
' streams. Clicking label2 opens the menu under label5. Picking an entry parses its Tag,
' "label|class-series-stream", into cls, ser and strm and enables button1. Button1 passes those
' ids to Register_student and sets OK on success, so callers can read OK after the form closes.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Public Partial Class Direct_Register
	''' <summary>
	''' Must be set before the form loads, because load shows it in snum and uses it for the section
	''' lookup and for registration.
	''' </summary>
	Public sid As String = ""
	Public repeater As Boolean = False
	Public OK As Boolean = False
	''' <summary>
	''' cls, ser and strm are filled only by menuItemClick and stay 0 until a menu entry is picked.
	''' </summary>
	private cls As Integer
	private ser As Integer
	private strm As Integer
	Dim fee As String = ""
	''' <summary>
	''' 0 means no section was given, so load looks one up.
	''' </summary>
	Dim secID As Integer = 0
	
	Public Sub New(Optional section As Integer = 0)
		' The InitializeComponent() call is required for Windows Forms designer support.
		Me.InitializeComponent
		
		' Zero or negative arguments leave secID at 0, which triggers the lookup on load.
		If section> 0 Then
			secID = section
		End If
		
	End Sub
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	Public Sub Direct_RegisterLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		snum.Text = sid
		FormStyle(Me, "")

		If lng = "fr" Then
			label1.Text = "Vous êtes sur le point d'inscrire"
			label4.Text ="Classe"
			checkBox1.Text = "Redoublant(e)"
			label3.Text ="Souhaitez-vous inscrire l'élève pour cette année académique?"
			button1.Text ="Oui, inscrivez-vous"
			button2.Text ="Non"
		End If
		Try
			If secID = 0 Then
				' Apostrophes are doubled so the number stays inside the SQL literal. A failed
				' lookup or conversion is swallowed and leaves secID at 0, so the query falls back
				' to sch.
				secID = CInt(Dlookup("sections_id","students","snum='" & sid.Replace("'", "''") & "'", False))
			End If
		Catch ex As Exception
		End Try
		' Runs last because the query depends on the secID settled above.
		LoadClasses
	End Sub
	Sub LoadClasses()
		' Cleared first so repeated loads do not duplicate entries.
		contextMenuStrip1.Items.Clear
		Dim sttm As String
		
		sttm = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level, technical FROM " & _
				"series INNER JOIN (streams INNER JOIN " & _
				"(classes INNER JOIN class_series ON classes.id = class_series.classes_id) " & _
				"ON streams.id = class_series.streams_id) " & _
				"ON (series.id = class_series.series_id) INNER JOIN sections ON (classes.sections_id=sections.id) WHERE visible = true AND (classes.sections_id=" & If(secID > 0, secID.ToString(), CStr(sch)) & " OR classes.level <= " & MaxGeneralLevel("") & ") ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
		Dim dt As DataTable = getdatatable(sttm, "", True, 0)
		' Create a dictionary to keep track of the existing menu items
		Dim menuItems As New Dictionary(Of Integer, ToolStripMenuItem)()
		
		' Loop through the data table
		For i = 0 To dt.Rows.Count - 1
		    ' The query returns one row per class/series/stream combination, so the dictionary
		    ' keeps one top-level item per class.
		    Dim classId As Integer = CInt(dt.Rows(i)("classes_id"))
		
		    ' Check if the menu item for this class already exists
		    If Not menuItems.ContainsKey(classId) Then
		        Dim menuItem As New ToolStripMenuItem()
			    ' Provisional tag. A class with several rows gets no Click handler on its parent
			    ' item, so this tag never reaches menuItemClick.
			    menuItem.Tag = dt.Rows(i)("classname") & "|" & classId
		        menuItem.Text = CStr(dt.Rows(i)("classname"))
		        ' Add the menu item to the dictionary and context menu
		        menuItems(classId) = menuItem
		        contextMenuStrip1.Items.Add(menuItem)
				
				' Get all the rows with a classId equals CurrentRow classId
				Dim dv As New DataView(dt)
				dv.RowFilter = String.Format("classes_id={0}", dt.Rows(i)("classes_id"))
				Dim dt2 As DataTable = dv.ToTable
				' Example: class 7 with one row, series 2 and stream 1, becomes a clickable "Form
				' 1|7-2-1" item. Classes with more rows only open a submenu.
				If dt2.Rows.Count = 1 Then
                    ' If only one row is found, the class item itself selects it
                    Dim j As Integer = 0
                    Dim seriesId As String = String.Format("{0}-{1}-{2}", dt2.Rows(j)("classes_id"), dt2.Rows(j)("series_id"), dt2.Rows(j)("streams_id"))
                    menuItem.Tag = dt.Rows(i)("classname") & "|" & seriesId
                    AddHandler menuItem.Click, AddressOf menuItemClick
				Else
					
			    ' Show the submenu items if there are more than one sub items
	            For j As Integer = 0 To dt2.Rows.Count - 1
	                Dim seriesMenuItem As New ToolStripMenuItem()
	                seriesMenuItem.Text = CStr(dt2.Rows(j)("series_name"))
	                Dim typ As String = ""

	                ' A technical row with series "Electricity" and level 3 gives "Electricity -
	                ' 3". Other rows give class name then series, such as "Form 5 Science".
	                If dt2.Rows(j)("technical") Then
	                    typ = String.Format("{0} - {1}", dt2.Rows(j)("series_name"), dt2.Rows(j)("level"))
	                Else
	                    typ = String.Format("{0} {1}", dt2.Rows(j)("classname"), dt2.Rows(j)("series_name"))
	                End If
	                ' The stream name is appended unless it is blank or "-".
	                If Not (dt2.Rows(j)("name") = "" Or dt2.Rows(j)("name") = "-") Then
	                    seriesMenuItem.Text &= " [" & dt2.Rows(j)("name") & "]"
	                    typ &= " " & dt2.Rows(j)("name")
	                End If
	                seriesMenuItem.Tag = typ & "|" & String.Format("{0}-{1}-{2}", dt2.Rows(j)("classes_id"), dt2.Rows(j)("series_id"), dt2.Rows(j)("streams_id"))
	                AddHandler seriesMenuItem.Click, AddressOf menuItemClick
	                menuItem.DropDownItems.Add(seriesMenuItem)
	            Next
			    End If
			End If
		Next
	End Sub

    Sub menuItemClick(sender As Object, e As EventArgs)
		Try
		' tg(0) becomes the shown label, and tg(1) splits into class, series and stream ids in
		' that order. A parse error is shown in a message box and leaves button1 unchanged.
		Dim t As String = sender.tag
		Dim tg() As String = t.Split("|"c)
		label5.Text = tg(0)
		Dim s() As String = tg(1).Split("-"c)
		cls = CInt(s(0))
		ser = CInt(s(1))
		strm = CInt(s(2))
		button1.Enabled = True
		Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
	End Sub
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		' Disabled while registering so a second click cannot start another registration.
		Me.Enabled = False
		
		Try
			If Register_student(sid, cls, ser, strm) Then
				' Runs only after Register_student returns True. It flags the current academic
				' year's registration row, with sid bound as @1.
				If checkBox1.Checked Then AcadRun("UPDATE registration SET repeater = true WHERE students_snum = @1 AND acadyears_id = " & CurrentAcadYear, sid)
				XMessagebox("Registration successfully.", 1, Nothing)
				' Set before Close so the caller sees it once the dialog returns.
				OK = True
				Me.Enabled = True ' Mono leaves a disabled form open on Close
				Me.Close
			Else
				MsgBox ("Registration procedures could not be completed.", MsgBoxStyle.Critical, "Unsuccessfull registration.")
				Me.Enabled = True
			End If
		Catch ex As Exception
			MsgBox("An error occured processing registration.", MsgBoxStyle.Information, "New student registration error.")
			Me.Enabled = True
		End Try

	End Sub
	
	Public Sub Label2Click(sender As Object, e As EventArgs)
		' Pops the menu one pixel below label5.
		contextMenuStrip1.Show(label5, New Point(0, label5.Height + 1))
	End Sub
	
End Class
