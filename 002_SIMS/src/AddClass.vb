' A form that creates or edits one class_series row, made of a class, a series (or specialty when
' tech is set), a stream, a maximum student count and an optional class master. To edit, the
' caller sets Edit and the original key fields before showing the form. The load handler refreshes
' the cached lists, fills the four combo boxes and, in edit mode, preselects the original values.
' The save handler checks the selections and rejects a combination that already exists. It then
' either inserts a row or, in one transaction, rewrites the row and moves dependent tables from
' the old key to the new one. OK tells the caller whether a save went through, and the three add
' buttons open sub-dialogs and reload one list.
Public Partial Class AddClass

	''' <summary>
	''' Set true only after a successful insert or a committed update, so the caller can read it
	''' once the form has closed.
	''' </summary>
	Public OK As Boolean = False
	''' <summary>
	''' In edit mode cls, ser and sec, with teacher, hold the original key. They preselect the
	''' lists, form the WHERE of every update, and let an unchanged key pass the duplicate check.
	''' </summary>
	Public cls As Integer
	Public ser As Integer
	Public sec As Integer
	Public max As Integer
	Public schl As Integer
	Public teacher As String
	Public Edit As Boolean = False
	''' <summary>
	''' The placeholders are replaced in local copies, so the templates keep their placeholders
	''' for every save attempt.
	''' </summary>
	Dim dummy As String = "INSERT INTO class_series(classes_id, series_id, streams_id, maximum, class_master) VALUES (@1,@2,@3,@4,@6);"
	''' <summary>
	''' The &lt;condition&gt; marker is replaced by con only after con has been filled with the
	''' original key.
	''' </summary>
	Dim updt As String = "UPDATE class_series SET classes_id=@1, series_id=@2, streams_id=@3, maximum=@4, class_master=@6 WHERE <condition>;"
	''' <summary>
	''' Used twice: with the newly chosen ids to count duplicates, and with the original ids as the
	''' update's WHERE clause.
	''' </summary>
	Dim con As String = " classes_id=@1 AND series_id=@2 AND streams_id=@3"

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Sub AddClassLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
        FormStyle (Me,"")
		' tech changes only the label here and the wording of the series message on save.
		If tech Then
			Label3.Text = "Specialty"
		Else
			Label3.Text = "Series"
		End If
		' The lists below read the SDS cache, which nothing fills before: refresh it here.
		If SDS.Tables("staff") Is Nothing Then SDS.Tables.Add("staff")
		LoadData("classes", "sections_id=" & sch, "level")
		LoadData("series", "sections_id=" & sch, "series_name")
		LoadData("streams", "", "name")
		LoadData("staff", "del=false", "tname")
		If Not Edit Then
			Me.Text = "Add Class"
			LoadCmb(ComboBox2, "classes","classname", "id", -1, False)
			LoadCmb(ComboBox3, "series","series_name", "id", -1, False)
			LoadCmb(ComboBox4, "streams","name", "id", -1, False)
			LoadCmb(comboBox5, "staff","tname", "tnum", -1, True)
		Else
			Me.Text = "Edit Class"
			LoadCmb(ComboBox2, "classes","classname", "id", cls, False)
			LoadCmb(ComboBox3, "series","series_name", "id", ser, False)
			LoadCmb(ComboBox4, "streams","name", "id", sec, False)
			' The teacher is matched by its string tnum, not by an integer id.
			LoadCmb(comboBox5, "staff","tname", "tnum", teacher, True)
			NumericUpDown1.Value = max
			ComboBox2.SelectedValue = cls
			ComboBox3.SelectedValue = ser
			ComboBox4.SelectedValue = sec
			comboBox5.SelectedValue = teacher
		End If
	End Sub

	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub

	Public Sub Button1Click(sender As Object, e As EventArgs)
		' These locals shadow the fields of the same name, so plain cls is the new choice and
		' Me.cls is the original.
		Dim cls As Integer = 0
		Dim ser As Integer = 0
		Dim sct As Integer = 0
		Dim dummy As String = Me.dummy
		Dim updt As String = Me.updt
		Dim con As String = Me.con
		Try
			' No selection gives CInt(Nothing) = 0 and the prompt below. A value that cannot be
			' converted lands in the Catch.
			cls = CInt(ComboBox2.SelectedValue)
			If cls = 0 Then MsgBox("Please Select Class") : Exit Sub
		Catch ex As Exception
			MessageBox.Show (ex.Message,"Class Entry Error")
			Exit Sub
		End Try
		Try
			ser = CInt(ComboBox3.SelectedValue)
			If ser = 0 Then 
				If tech Then
					MsgBox("Please Select Specialty") : Exit Sub
				Else
					MsgBox("Please Select Series") : Exit Sub
				End If
			End If
		Catch ex As Exception
			MessageBox.Show (ex.Message,"Series/specialty Entry Error")
			Exit Sub
		End Try
		Try
			sct = CInt (ComboBox4.SelectedValue)
			If sct = 0 Then MsgBox("Please Select Stream") : Exit Sub
		Catch ex As Exception
			MessageBox.Show(ex.Message,"Stream Entry Error")
			Exit Sub
		End Try
		If NumericUpDown1.value < 1 Then 
			MsgBox ("Maximum number of students per class must be at least one",MsgBoxStyle.Information)
			Exit Sub
		End If
		Try
			If cls > 0 And ser > 0 And sct > 0 Then
				Dim nd As String = Replace(con, "@1", CStr(cls))
				nd = Replace(nd, "@2", CStr(ser))
				nd = Replace(nd, "@3", CStr(sct))
				' In add mode Me.cls, Me.ser and Me.sec are still 0, so any existing row blocks
				' the save. When editing 3/2/1 and keeping 3/2/1, the count is 1 but the key
				' matches the originals, so the save goes on.
				If Dcount("class_series", nd, "*", False, True) > 0 And Not (Me.cls = cls And Me.ser = ser And Me.sec = sct) Then MsgBox ("Class already exists. Select Another.",MsgBoxStyle.Critical) : Exit Sub
				Dim tchr As String = ""
				' An empty teacher selection leaves tchr as "", which becomes SQL Null below.
				Try
					tchr = CStr (comboBox5.SelectedValue)
				Catch ex As Exception
				End Try
				If Not Edit Then
					dummy = Replace(dummy, "@1", CStr(cls))
					dummy = Replace(dummy, "@2", CStr(ser))
					dummy = Replace(dummy, "@3", CStr(sct))
					dummy = Replace(dummy, "@4", CStr(NumericUpDown1.value))
					' Single quotes in the teacher number are doubled before the value is wrapped
					' in quotes.
					dummy = Replace(dummy, "@6", CStr (IIf(tchr="","Null","'" & Replace(tchr, "'", "''") & "'")))
					' In add mode any failure of RunQuery is reported as a duplicate class.
					If RunQuery(dummy, True, False) Then
						XMessagebox("Class created successfully.", 1, Nothing)
						OK = True
					Else
						MsgBox("Could not create class. Class already exists.",MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					' From here on con selects the row under its original key, not under the newly
					' chosen one.
					con = Replace(con, "@1", CStr(Me.cls))
					con = Replace(con, "@2", CStr(Me.ser))
					con = Replace(con, "@3", CStr(Me.sec))
					updt = Replace(updt, "@1", CStr(cls))
					updt = Replace(updt, "@2", CStr(ser))
					updt = Replace(updt, "@3", CStr(sct))
					updt = Replace(updt, "@4", CStr(NumericUpDown1.value))
					updt = Replace(updt, "@6", CStr (IIf(tchr="","Null","'" & Replace(tchr, "'", "''") & "'")))
					' All statements run in one transaction, so the class_series row and every
					' dependent table change together or, on any exception, are rolled back
					' together.
					Using lnx as New TalneVel
						Try
							lnx.InitializeTransaction
							lnx.ExecuteTransaction(Replace(updt,"<condition>",con))
							lnx.ExecuteTransaction ("UPDATE class_teachers SET class_series_series_id=" & ser & ", class_series_classes_id=" & cls & ", class_series_streams_id=" & sct & " WHERE class_series_series_id=" & Me.ser & " AND class_series_classes_id=" & Me.cls & " AND class_series_streams_id=" & Me.sec)
							' Only this year's subject offers move, and every stream of the old
							' class and series moves with them.
							lnx.ExecuteTransaction ("UPDATE subject_offers SET series_id=" & ser & ", classes_id=" & cls & " WHERE series_id=" & Me.ser & " AND classes_id=" & Me.cls & " AND ay_id= " & CurrentAcadYear)
							lnx.ExecuteTransaction(String.Format ("UPDATE sub_subject_offers SET cls={0}, ser={1} WHERE cls={2} AND ser={3}",cls,ser,Me.cls,Me.ser))
							lnx.ExecuteTransaction (String.Format ("UPDATE concurrent_subjects SET cls={0}, ser={1}, strm={2} WHERE cls={3} AND ser={4} AND strm={5}",cls,ser,sct,Me.cls,Me.ser,Me.sec))
							' Registration must move before results, because the results subquery
							' finds students under the new key in registration.
							lnx.ExecuteTransaction ("UPDATE registration SET class_series_series_id=" & ser & ", class_series_classes_id=" & cls & ", class_series_streams_id=" & sct & " WHERE class_series_series_id=" & Me.ser & " AND class_series_classes_id=" & Me.cls & " AND class_series_streams_id=" & Me.sec)
							' Results carry the class only, so they move with the students registered
							' above in the edited series and stream, not the class's other ones.
							lnx.ExecuteTransaction (String.Format ("UPDATE results SET classes_id={0} WHERE registration_acadyears_id={1} AND classes_id={2} AND registration_students_snum IN (SELECT students_snum FROM registration WHERE acadyears_id={1} AND class_series_classes_id={0} AND class_series_series_id={3} AND class_series_streams_id={4})",cls,CurrentAcadYear,Me.cls,ser,sct))
							' Competency rows are limited to the current year and match on class
							' and series only, not on stream.
							lnx.ExecuteTransaction (String.Format ("UPDATE competency SET cls={0}, ser={1} WHERE ay={2} AND cls={3} AND ser={4}",cls,ser,CurrentAcadYear,Me.cls,Me.ser))
							lnx.ExecuteTransaction (String.Format ("UPDATE subject_test SET st_cls={0}, st_ser={1} WHERE st_cls={2} AND st_ser={3}",cls,ser,Me.cls,Me.ser))
                            ' Fee setup moves only for the current academic year and for the exact
                            ' old class, series and stream.
                            lnx.ExecuteTransaction (String.Format ("UPDATE fee_setup SET class_series_classes_id={0}, class_series_series_id={1}, class_series_streams_id={2} WHERE acadyears_id={3} AND class_series_classes_id={4} AND class_series_series_id={5} AND class_series_streams_id={6}", cls, ser, sct, CurrentAcadYear, Me.cls,Me.ser,Me.sec))
							lnx.CommitTransaction
							OK=True
						Catch ex As Exception
							lnx.RollbackTransaction
							MsgBox("Could not update class. Duplicate classes are not allowed." & vbCrLf & ex.Message & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical)
							Exit Sub
						End Try
					End Using
					If OK Then
						XMessagebox("Class updated successfully.", 1, Nothing)
					Else
						MsgBox("Could not update class. Duplicate classes are not allowed.",MsgBoxStyle.Critical)
						Exit Sub
					End If
				End If
			Else
				MsgBox("Error. Incomplete fields entered." & vbCrLf & "Class was neither created nor updated",MsgBoxStyle.Critical)
			End If
		Catch ex As Exception
			MessageBox.Show (ex.Message,"Data Entry Error")
		End Try
		' Reached after a successful save and also after the messages raised in the Else or Catch
		' above, so those cases close the form too.
		Me.Close
	End Sub

	Public Sub ComboBox2SelectedIndexChanged(sender As Object, e As EventArgs)
		Chkvals
	End Sub
	
	''' <summary>
	''' Save is enabled only when class, series and stream all have a selection. Teacher and maximum
	''' are checked only on save.
	''' </summary>
	Public Sub Chkvals
		Try
            If ComboBox2.SelectedIndex>-1  _
	  						And ComboBox3.SelectedIndex>-1 _
	  						And ComboBox4.SelectedIndex>-1 Then Button1.Enabled = True Else Button1.Enabled = false
		Catch ex As Exception
			Button1.Enabled = false
		End Try
	End Sub

	Public Sub ComboBox3SelectedIndexChanged(sender As Object, e As EventArgs)
        Chkvals
	End Sub

	Public Sub ComboBox4SelectedIndexChanged(sender As Object, e As EventArgs)
        Chkvals
	End Sub
	
	Public Sub Button3Click(sender As Object, e As EventArgs)
		' After a successful add the class list is reloaded without a preselection; the series and
		' stream buttons below follow the same pattern.
		Dim d As New Classes_Add
		d.ShowDialog
		If d.OK Then
			LoadData("classes", "sections_id=" & sch, "level")
			LoadCmb(ComboBox2, "classes","classname", "id", -1, False)
		End If
		d.Dispose
	End Sub
	
	Public Sub Button4Click(sender As Object, e As EventArgs)
		Dim d As New Series_Add
		d.ShowDialog
		If d.OK Then
			LoadData("series", "sections_id=" & sch, "series_name")
			LoadCmb(ComboBox3, "series","series_name", "id", -1, False)
		End If
		d.Dispose
	End Sub
	
	Public Sub Button5Click(sender As Object, e As EventArgs)
		Dim d As New Streams_Add
		d.ShowDialog
		If d.OK Then
			LoadData("streams", "", "name")
			LoadCmb(ComboBox4, "streams","name", "id", -1, False)
		End If
		d.Dispose
	End Sub
End Class
