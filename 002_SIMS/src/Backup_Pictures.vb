' Exports student photos to image files in a folder the user picks, and can clear each exported
' photo from the database afterwards. The click handler searches the main database and a companion
' database whose name ends in "_pictures". It builds three parallel lists, then starts a
' background thread that reads and writes each photo. A timer polls the shared done counter to
' drive the progress display. Setting cls before the form loads limits the export to one class,
' series and stream, forces the current year, disables deletion and writes into the pic_dir
' subfolder.
Imports System.Text

Partial Public Class Backup_Pictures
	''' <summary>
	''' lst, nmlst and ConnSett are parallel: index i holds a student number, that student's name,
	''' and the connection string under which the photo was found.
	''' </summary>
	Dim lst As New List(Of String)
	Dim ConnSett As New List(Of String)
	Dim nmlst As New List(Of String)
	Dim cn As String = ""
	Dim del As Boolean = false
	Dim done As Integer = 0
	Dim fld As String = ""
	Public pic_dir As String = ""
	''' <summary>
	''' Set by the caller before the form loads; any cls above zero switches the form into
	''' single-class mode in Backup_PicturesLoad.
	''' </summary>
	Public cls, ser, strm As Integer
	Dim cond As String = ""
	Dim worker As Threading.Thread
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		cls = 0
	End Sub
	
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		' Ignores clicks while the worker thread runs, because it reads the lists that are cleared
		' next.
		If worker IsNot Nothing AndAlso worker.IsAlive Then Return
		lst.Clear
		ConnSett.Clear
		nmlst.Clear
		If checkBox1.Checked Then
			If MsgBox("This action will remove pictures from the database after backup." & vbCrLf & "Continue?", vbYesNo) = vbNo Then
				Return
			End If
		End If
		lst.Clear
		Dim fl As New FolderBrowserDialog
		If fl.ShowDialog = DialogResult.OK Then
			fld = fl.SelectedPath
			Dim dt As DataTable
			Dim sl As New List(Of String) 
			Dim dlst As New List(Of String)
			If checkBox2.Checked Then
				dt = getdatatable("SELECT snum, sname FROM students INNER JOIN registration ON (snum=students_snum) WHERE acadyears_id="&CurrentAcadYear & cond & ";", "", True, 0)
			Else      
				dt = getdatatable("SELECT snum, sname FROM students INNER JOIN registration ON (snum=students_snum) WHERE 1=1"& cond &";", "", True, 0)
			End If
			' sl and dlst stay index-aligned, so a student number found later can be mapped back
			' to its name.
			For i As Integer = 0 To dt.Rows.Count - 1
				sl.Add(dt.Rows(i)(0).ToString)
				dlst.Add(dt.Rows(i)(1).ToString)
			Next
			' Pass 1 reads the main database and pass 2 the "_pictures" one. A student with photos
			' in both gets two entries, and both write to the same file path.
			For i As Integer = 1 To 2
				Dim conStr As String = ""
				Select Case i
					Case 1
						conStr = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";"
					Case 2
						conStr = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
				End Select
				
				Using cn As New TalneVel(conStr)
					Try
						cn.SQL = "SELECT snum FROM students WHERE photo is NOT null;"
						cn.InitializeCommand
						cn.OpenConnection
						cn.DataReader = cn.Command.ExecuteReader
						If cn.DataReader.HasRows Then
							While cn.DataReader.Read
								' IndexOf returns the first match, so a number listed more than
								' once in sl always takes the first name.
								If sl.Contains(cn.DataReader("snum").ToString) Then
									lst.Add(cn.DataReader("snum").ToString)
									Dim k As Integer = sl.IndexOf(cn.DataReader("snum").ToString)
									nmlst.Add(dlst(k))
									ConnSett.Add(conStr)
								End If
							End While
						End If
						cn.DataReader.Close
						cn.CloseConnection
					Catch ex As Exception
						MessageBox.Show(ex.Message, "Error Reading Pictures")
					End Try
				End Using
			Next
			
			done = 0
			If lst.Count > 0 Then
				timer1.Enabled = true
				' The checkbox value is copied into del here so the worker thread never reads the
				' control.
				del = checkBox1.Checked
				Dim t As New Threading.Thread(AddressOf BackupPics)
				t.IsBackground = true
				worker = t
				t.Start
			Else
				MsgBox("No pisture was Found")
			End If
		End If
	End Sub
	
	''' <summary>
	''' Runs on the worker thread. done counts every row read, including a null photo or a failed
	''' write.
	''' </summary>
	Public Sub BackupPics()
		Dim n As String
		For i As Integer = 0 To lst.Count - 1
			cn = ConnSett(i)
			n = nmlst(i)
			Using cnx As New TalneVel(cn)
				Try
					cnx.SQL = "SELECT photo FROM students WHERE snum='" & lst(i).Replace("'", "''") & "';"
					cnx.InitializeCommand
					cnx.OpenConnection
					cnx.DataReader = cnx.Command.ExecuteReader
					If cnx.DataReader.HasRows Then
						cnx.DataReader.Read
						Try
							Dim imgBytes As Byte() = TryCast(cnx.DataReader("photo"), Byte())
							If imgBytes IsNot Nothing Then
								Dim stdno As String = ""
								' Each character found in BadFilenameChar is replaced by its index
								' there in parentheses; a character at index 3 becomes "(3)".
								For m As Integer = 0 to lst(i).Length - 1
									If BadFilenameChar.Contains(lst(i).Chars(m).ToString) Then
										stdno &= "(" & BadFilenameChar.IndexOf(lst(i).Chars(m)) & ")"
									Else
										stdno &= lst(i).Chars(m)
									End If
								Next
								' In class mode the escaped name is discarded, and the file is
								' named from number and name through mknm.
								If cls > 0 Then
									Dim dir As String = fld & "\" & pic_dir
									If Not System.IO.Directory.Exists(dir)Then
										System.IO.Directory.CreateDirectory (dir)
									End If
									stdno = mknm(lst(i) & "_" & n)
									System.IO.File.WriteAllBytes(dir & "\" & stdno & ".jpg", imgBytes)
								Else
									System.IO.File.WriteAllBytes(fld & "\" & stdno & ".jpg", imgBytes)
								End If
								' The photo is cleared only after the file is written; an
								' exception in WriteAllBytes jumps to the inner catch and skips
								' the update.
								If del Then
									Using cx As New TalneVel(cn)
										Try
											cx.SQL = string.Concat("UPDATE students SET photo=NULL WHERE snum = '", lst(i).Replace("'", "''"), "';")
											cx.InitializeCommand
											cx.OpenConnection
											cx.Command.ExecuteNonQuery
											cx.CloseConnection
										Catch Ex As Exception
											MessageBox.Show(Ex.Message)
										End Try
									End Using
								End If
							End If
						Catch ex As Exception
							Messagebox.show(ex.Message & vbCrLf & ex.StackTrace)
						End Try
						done += 1
					End If
					cnx.DataReader.Close
					cnx.CloseConnection
				Catch ex As Exception
					MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error Exporting Pictures")
				End Try
			End Using
		Next
		MsgBox(done & " Picture(s) backedup Successfull")
	End Sub
	
	Public Function getImage(ByVal ImageByte() As Byte) As Image
		' The stream is left open, as GDI+ needs it for the Bitmap's lifetime.
		Dim imgstream As IO.MemoryStream = New IO.MemoryStream(ImageByte)
		Return New Bitmap(imgstream)
	End Function
	
	''' <summary>
	''' Keeps ASCII letters and digits and turns every other character into an underscore, so "S
	''' 12-Ann" becomes "S_12_Ann" and the length never changes.
	''' </summary>
	Public Shared function mknm(nm As String) As String
		Dim allchars as string = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789" ' Characters allowed in the file name.
		Dim builder as new StringBuilder
		For i As Integer = 0 to nm.Length - 1
			If allchars.Contains(nm.Chars(i)) Then
				builder.Append(nm.Chars(i))
			Else
				builder.Append("_")
			End If
		Next
		return builder.ToString
	End Function
	
	Public Sub Timer1Tick(sender As Object, e As EventArgs)
		If lst.Count > 0 Then
			Dim per As Integer = 0
			' The division gives a Double that is rounded on assignment: 1 done of 3 gives 33.
			per = 100 * done / lst.Count
			label1.Text = per & "% Done . . .     " & done & "  of " & lst.Count
			progressBar1.Value = per
		End If
	End Sub
	
	Public Sub Backup_PicturesLoad(sender As Object, e As EventArgs)
		If cls > 0 Then
			' This condition is appended to both student queries in Button1Click.
			cond = string.Format(" AND class_series_classes_id={0} AND class_series_series_id={1} AND class_series_streams_id={2}",cls,ser,strm)
			checkBox1.Checked = false
			checkBox1.Enabled = false
			checkBox2.Checked = true
			checkBox2.Enabled = false
		End if
		BackColor = clor
		FormStyle(Me, "")
	End Sub
End Class
