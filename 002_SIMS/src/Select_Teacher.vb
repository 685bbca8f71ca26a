''' <summary>
''' Lets the user pick a staff member and hands the choice back through SID, with selected set True
''' only when the user confirms. LoadList rebuilds the list on load and after every key-up in the
''' search box. It shows staff not marked deleted who either have pwr set or belong to section sch,
''' then reselects SID if that value is still present. The user can also add or edit a staff record
''' through the Staff form, and the list reloads whenever that form reports OK.
''' </summary>
Public Class Select_Teacher
	Public selected As Boolean = False
	Public SID As String = ""
	Public TN As String = ""
	Sub New()
		InitializeComponent()

	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub Select_TeacherLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle (Me, "")
		LoadList
	End Sub
	
	Sub LoadList
		Try
			' The binding is cleared first so that Items.Clear is allowed and LoadCombo can rebind
			' without stale rows.
			listBox1.DataSource  = Nothing
			listBox1.Items.Clear
			Dim txtsrch As String = ""
			If textBox1.Text.Length > 0 Then
				' Matches the typed text anywhere in the lowercased name, and doubles single
				' quotes so the text stays inside the SQL string literal.
				txtsrch = " AND lcase(tname) LIKE '%" & textBox1.text.ToLower.Replace("'", "''") & "%'"
			End If
			LoadCombo (listBox1,"staff","tname","tnum",-1,"del=FALSE and (pwr = true OR sections_id = " & sch & ")" & txtsrch, "LOWER(tname)", True)
			' Restores the earlier pick after a search refresh, so typing does not lose the
			' current selection when it still matches.
			If SID <> "" Then
				listBox1.SelectedValue = SID
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message,"Error loading teacher list")
		End Try
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		selected = True
		Me.Close
	End Sub
	
	Sub ListBox1Click(sender As Object, e As EventArgs)
		If listBox1.SelectedItems.Count > -1 Then
			button2.Enabled = true
			' Index 0 leaves SID empty, so confirming with the first entry returns no teacher.
			If listBox1.SelectedIndex > 0 Then
				SID = listBox1.SelectedValue
			Else
				SID = ""
			End If
		Else
			SID = ""
			button2.Enabled = False
		End If
	End Sub
	
	Sub ListBox1DoubleClick(sender As Object, e As EventArgs)
		SID = ""
		If listBox1.SelectedIndex > 0 Then
			SID = listBox1.SelectedValue
		End If
		selected = True
		Me.Close
	End Sub
	
	Sub TextBox1KeyUp(sender As Object, e As KeyEventArgs)
		LoadList
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
		Dim New_Teacher As New Staff
		New_Teacher.loadMonths
		LoadCombo (New_Teacher.comboBox5,"salute","salutation_" & lng,"id",-1)
		LoadCombo (New_Teacher.comboBox2,"gender","gender_" & lng,"id",-1)
		' A new record is offered only roles whose id is above the current user's RoleID.
		LoadCombo (New_Teacher.comboBox6,"roles","description_" & lng,"id",-1,"id >" & RoleID,"id","")
		New_Teacher.WithDefaults = True
		New_Teacher.ShowDialog(Me)
		If New_Teacher.OK Then
			LoadList()
		End If
		New_Teacher.Dispose
	End Sub
	
	Sub EditTeacherToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim n As New Staff
		n.Edit = True
		n.loadMonths
		LoadCombo (n.comboBox5,"salute","salutation_" & lng,"id",-1)
		LoadCombo (n.comboBox2,"gender","gender_" & lng,"id",-1)
		dim idn as String = listBox1.SelectedValue
		' Editing one's own record locks the role combo to the current RoleID, while any other
		' record gets only the roles above it.
		if idn = CurrUserNum then
		LoadCombo (n.comboBox6,"roles","description_" & lng,"id",RoleID,"id =" & RoleID,"id","")
		else
		LoadCombo (n.comboBox6,"roles","description_" & lng,"id",-1,"id >" & RoleID,"id","")
		end if
		n.LoadStaff(idn)
		n.ShowDialog
		If n.OK Then
			LoadList
		End If
		n.Dispose
	End Sub
	
End Class
