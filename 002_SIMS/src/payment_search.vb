' Finds non-scholarship payments in the current academic year by receipt number or reference as
' the user types, and can print a receipt for a listed row. TextChanged turns the search text into
' a number and calls LoadData, which clears the grid and refills it with one row per receipt and
' student. The print menu reads the receipt number and student number back from grid columns 0 and
' 1, so LoadData's column order and the printing code depend on each other.
Public Partial Class payment_search
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent
	End Sub
	
	Sub Label1Click(sender As Object, e As EventArgs)
		textBox1.Focus
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub TextBox1TextChanged(sender As Object, e As EventArgs)
		Dim ss As String = textBox1.Text.Trim
		' Val keeps only the leading numeric part, so "12ab" searches as "12" and "abc" as "0".
		Dim res As Double = Val(ss)
		ss = res.ToString
		If textBox1.Text.Trim.Length > 0 Then
			LoadData(ss)
		Else
			dataGridView1.Rows.Clear
		End If
	End Sub
	
	Sub LoadData(ByVal ss As String)
		' A row matches when its receipt ID equals the number or its reference contains it.
		Dim f As String = " AND (rec_id = " & ss & " OR ref LIKE '%" & ss & "%') "
		f = f & " AND yr = " & DBmodule.CurrentAcadYear
		
		Using res As New TalneVel
			dataGridView1.Rows.Clear
			Try
				' Amounts are summed per receipt and student, so a receipt covering several fees
				' appears as one total, with the newest first.
				res.SQL = _
					"SELECT sname, snum, sum(amt) as tot, date, rec, ref, rec_id, bank " & _
					" FROM  students INNER JOIN payment ON students.snum = payment.students_snum " & _
					" WHERE scholarship = FALSE " & f & _
					" GROUP BY rec_id, snum ORDER BY `date` DESC;"
				res.InitializeCommand
				res.OpenConnection
				res.DataReader = res.Command.ExecuteReader
				' The grid was just cleared, so cnt is the index of the row that Rows.Add has just
				' appended.
				Dim cnt As Integer = 0
				If res.DataReader.HasRows Then
					Do While res.DataReader.Read
						dataGridView1.Rows.Add
						' The receipt ID is padded to at least six digits, e.g. 42 becomes
						' "000042".
						dataGridView1.Rows(cnt).Cells(0).Value = Format(res.DataReader("rec_id"), "#####000000")
						dataGridView1.Rows(cnt).Cells(1).Value = res.DataReader("snum").ToString
						dataGridView1.Rows(cnt).Cells(2).Value = res.DataReader("sname").ToString
						dataGridView1.Rows(cnt).Cells(3).Value = Money(Val(res.DataReader("tot").ToString))
						dataGridView1.Rows(cnt).Cells(4).Value = res.DataReader("ref").ToString
						dataGridView1.Rows(cnt).Cells(5).Value = Format(res.DataReader("date"), "yyyy-MM-dd [HH:mm]")
						dataGridView1.Rows(cnt).Cells(6).Value = res.DataReader("rec").ToString()
						dataGridView1.Rows(cnt).ContextMenuStrip = contextMenuStrip1
						cnt += 1
					Loop 
				End If
				res.DataReader.Close
				res.CloseConnection
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Load payment. List")
			End Try
		End Using
	End Sub
	
	Sub PrintReceiptToolStripMenuItemClick(sender As Object, e As EventArgs)
		Try
			' An empty grid has no current row, so this throws, and the Catch below reports it.
			Dim c As Integer = dataGridView1.CurrentRow.Index
			If c >= 0 Then
				Dim pr As New print_receipt
				pr.ShowDialog
				' The receipt is printed only when the dialog sets its print flag, and the
				' dialog's preview choice is carried over.
				If pr.print Then
					Using d As New Printting.FeeReceipt
						d.preview = pr.Preview
						d.sid = dataGridView1.Rows(c).Cells(1).Value
						d.PrintReceipt(dataGridView1.Rows(c).Cells(0).Value)
					End Using
				End If
				pr.Dispose
			End If
		Catch ex As Exception			
			MessageBox.Show(ex.Message, "Print receipt")
		End Try
	End Sub
	
	Sub Payment_searchLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		dataGridView1.ContextMenuStrip = contextMenuStrip1  ' as well as each row's: Mono shows no row menus
		textBox1.Focus
	End Sub
	
End Class
