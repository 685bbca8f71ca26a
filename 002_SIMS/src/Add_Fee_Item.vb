' Dialog that creates or edits one fee item. The caller sets edit and id before showing it, and
' reads ok and id after it closes. Saving in edit mode also copies the school-account choice onto
' this academic year's fee rows. Saving a new item is refused if the description already exists,
' and the new id is then looked up by that description.
Public Partial Class Add_Fee_Item
	Public Sub New()
		Me.InitializeComponent()
	End Sub
	Public id As Integer= 0
	Public ok As Boolean = False
	Public edit As Boolean = False
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		If edit then
			' Val turns "12.5abc" into 12.5 and empty text into 0. The invariant culture always
			' writes "." as the decimal separator in the SQL. The Boolean is inserted into the
			' text as True or False.
			If RunQuery("UPDATE fee_items SET description = '" & me.textBox1.text.Replace("'","''") & "', default_amount = " & Val(me.textBox2.text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", school_acc = " & me.radioButton1.Checked & " where i_id = " & id & ";", False, False)
				RunQuery("UPDATE fees SET fee_items_school_acc="& me.radioButton1.Checked & " WHERE registration_acadyears_id=" & CurrentAcadYear & " AND fee_items_i_id = " & id, False, False)
				XMessagebox("Item updated Successfully!", 1, Nothing)
				ok = True
				Me.Close
			End If
		Else
			' Insert is refused when any row already has this description.
			If (Dcount("fee_items","description = '" & me.textBox1.text.Replace("'","''") & "'","*", False, True) >= 1) then
				MsgBox("Fee Item exists, Enter a new item")
			Else
				If RunQuery("INSERT INTO fee_items (description, default_amount, school_acc) VALUES ('" & me.textBox1.text.Replace("'","''") & "', " & Val(me.textBox2.text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & me.radioButton1.Checked & ");", False, False) then
					' The lookup is by description, which is unique because of the count check
					' above.
					id = Dlookup("i_id","fee_items","description='" & me.textBox1.text.Replace("'","''") & "'", False)
					XMessagebox("Item Created Successfully!", 1, Nothing)
					ok = True
					Me.Close
				End If
			End If	
		End If
	End Sub
	
	Sub Add_Fee_ItemLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		
	End Sub
	Sub RadioButton1CheckedChanged(sender As Object, e As EventArgs)
		' The right side is a comparison, so radioButton2 is always the opposite of radioButton1.
		me.radioButton2.Checked = me.radioButton1.Checked = False
		
	End Sub
End Class
