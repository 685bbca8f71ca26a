Imports MySql.Data
Imports MySql.Data.MySqlClient

Public Class Select_Student
	''' <summary>
	''' Set True only by the select button or a double-click, so callers should read SID and TN only
	''' when it is True.
	''' </summary>
	Public selected As Boolean = False
	Public SID As String = ""
	Public TN As String = ""
	''' <summary>
	''' The caller sets cls and ser before showing the form, because Load passes them into the query
	''' filter.
	''' </summary>
	Public cls As Int32 = 0
	Public ser As Int32 = 0
	Public strm As Int32 = 0
	Public Sub New()
		InitializeComponent()
	End Sub
	Sub Select_StudentLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
        FormStyle(Me, "")
		LoadList()
	End Sub
    Public Sub LoadList()
        Try
            listBox1.DataSource = Nothing
            listBox1.Items.Clear()

            ' Limits rows to the current academic year and to the class and series in cls and ser.
            Dim qur As String = " AND acadyears_id=" & CurrentAcadYear & " AND class_series_classes_id = " & cls & " AND class_series_series_id = " & ser

            If textBox1.Text.Length > 0 Then
                ' Backslashes and quotes are doubled so the typed text stays inside the LIKE
                ' literal, matched against lowercased sname.
                qur &= " AND lcase(sname) LIKE '%" & textBox1.Text.ToLower.Replace("\", "\\").Replace("'", "''") & "%'"
            End If
            LoadCombo(listBox1, "students INNER JOIN registration ON (snum=students_snum)", "sname", "snum", -1, "del=FALSE " & qur, "LOWER(sname)", False)
            ' Reselects the previously chosen student after each reload.
            If SID.Length > 0 Then
                listBox1.SelectedValue = SID
            End If
        Catch ex As Exception

        End Try
    End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		selected = True
		Me.Close()
	End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub ListBox1Click(sender As Object, e As EventArgs)
		' The select button is enabled only while an item is selected.
		If listBox1.SelectedItems.Count > 0 Then
			button2.Enabled = True
			SID = listBox1.SelectedValue
			TN = listBox1.Text
		Else
			button2.Enabled = False
		End If
	End Sub
	
	Sub ListBox1DoubleClick(sender As Object, e As EventArgs)
		If listBox1.SelectedItems.Count = 0 Then Return
		SID = listBox1.SelectedValue
		TN = listBox1.Text
		selected = True
		Me.Close
	End Sub
	
	Sub TextBox1KeyUp(sender As Object, e As KeyEventArgs)
		' Each key release requeries, narrowing the list as the user types.
		LoadList()
	End Sub
End Class
