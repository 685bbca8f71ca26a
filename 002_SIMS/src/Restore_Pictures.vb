' Restores student photos from a folder of image files into the database. Picking a folder, or
' toggling the subfolder checkbox, fills lst with every .jpg, .jpeg and .bmp path found. The
' restore button then starts a background thread running Restore, which maps each file name to a
' student number, shrinks the image and writes it, all inside one transaction. That thread updates
' the Done and proc counters, and a timer on the UI thread reads them to drive the progress bar.
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports System.IO

Imports MySql.Data.MySqlClient

Partial Public Class Restore_Pictures
	
	''' <summary>
	''' Full paths of the images found. SearchFiles clears and refills it, and the worker thread
	''' reads it.
	''' </summary>
	Dim lst As New List(Of String)
	''' <summary>
	''' Done counts photos written and proc counts files examined. The worker updates both,
	''' Timer1Tick reads them, and proc - Done is reported as failed.
	''' </summary>
	Dim Done As Integer = 0, proc As Integer = 0
	Dim cnn As String = ""
	''' <summary>
	''' Kept so that Button1Click can abort the restore when the form closes.
	''' </summary>
	Private th As System.Threading.Thread
	
	Public Sub New()
		Me.InitializeComponent()
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
		Dim fd As New FolderBrowserDialog
		
		If fd.ShowDialog = DialogResult.OK Then
			textBox1.Text = fd.SelectedPath
			
			SearchFiles
		End If
	End Sub
	
	Sub ProcessDirectory(ByVal targetDirectory As String)
		' Process the list of files found in the directory. 
		Dim fileEntries As String() = Directory.GetFiles(targetDirectory)
		Dim fileName As String
		For Each fileName  In fileEntries
			' The extension test ignores case, so "A.JPG" is collected too.
			If fileName.ToLower.EndsWith(".jpg") Or fileName.ToLower.EndsWith(".jpeg") Or fileName.ToLower.EndsWith(".bmp") Then
				lst.Add (fileName)
			End If
		Next fileName
		
		' Recurse into subdirectories of this directory. 
		If checkBox1.Checked Then
			' Descends only when the subfolder option is checked, and every level appends to the
			' same lst.
			Dim subdirectoryEntries As String() = Directory.GetDirectories(targetDirectory)
			Dim subdirectory As String
			For Each subdirectory  In subdirectoryEntries
				ProcessDirectory (subdirectory)
			Next subdirectory
		End If
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		If th IsNot Nothing Then
			Try
				' Any exception from aborting is swallowed so that the form still closes.
				If th.IsAlive Then th.Abort
			Catch ex As Exception
				
			End Try
		End If
		Me.Close
	End Sub
	
	Sub Restore_PicturesLoad(sender As Object, e As EventArgs)
		Me.BackColor = DBmodule.clor
		FormStyle(Me, "")
		
		' cnn stays empty when pictures are kept in the school database, and TalneVel is given that
		' empty string.
		If Pics_in_schoolDB = False Then
			' Points at the separate "<db>_pictures" database, using the shared server
			' credentials.
			cnn = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
		End If
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Done = 0
		proc = 0
		' These controls re-run SearchFiles, which clears lst while the worker may be iterating
		' it.
		button2.Enabled = False
		checkBox1.Enabled = False
		button3.Enabled = False
		
		timer1.Enabled = True
		
		Dim t As New System.Threading.Thread( AddressOf Restore)
		' A background thread does not keep the process alive if the form closes mid-restore.
		t.IsBackground = True
		th = t
		t.Start
		
		
	End Sub
	Sub Restore()
		' Ok here we go
		' Backup_Pictures names a class's photos "<snum>_<name>" made file-safe by mknm.
		Dim named As New Dictionary(Of String, String)
		' Keys are the file-safe "<snum>_<name>" forms. A later row with the same key overwrites
		' an earlier one.
		For Each r As DataRow In getdatatable("SELECT snum, sname FROM students", "", True, 0).Rows
			named(Backup_Pictures.mknm(r("snum").ToString & "_" & r("sname").ToString)) = r("snum").ToString
		Next
		' getting in the pics as arrays
		Using bse As New TalneVel(cnn)
			Try
				bse.InitializeTransaction
				
				For j As Integer = 0 To lst.Count - 1
					' get filename
					Dim stdnum As String = Trim(System.IO.Path.getFileNameWithoutExtension(lst(j)))
					' A whole-school backup writes BadFilenameChar(n) as "(n)".
					For i As Integer = 0 To BadFilenameChar.Length-1
						' For example, "(0)" in the file name becomes BadFilenameChar(0) again,
						' undoing the backup's escaping before the lookup.
						stdnum =  stdnum.Replace("(" & i & ")", BadFilenameChar(i))
					Next
					' A name not found in the map is used as a bare student number.
					If named.ContainsKey(stdnum) Then stdnum = named(stdnum)
					
					' lets make sure the client exists
					If Dcount("students", "snum = '" & stdnum.Replace("'", "''") & "'", "*", False, True) > 0 Then
						' One statement covers both new and existing rows. The same bytes are
						' bound to @photo1 and @photo2 because each named parameter is bound
						' separately.
						bse.Command.CommandText = "INSERT INTO students (snum, photo) VALUES (@snum, @photo1) ON DUPLICATE KEY UPDATE photo=@photo2;"
						
						Dim im As System.Drawing.Image
						
						im =			System.Drawing.Image.FromFile(lst(j)) 
						Dim src As System.Drawing.Image = im
						' Disposing the original right after compression releases the file that
						' Image.FromFile holds open.
						im = CompressImage(src)
						src.Dispose
						
						Dim pic As Byte()
						pic = Image2ByteArray(im) 
						If pic Is Nothing = False Then
							
							bse.AddParameter ( "@snum" ,MySql.Data.MySqlClient.MySqlDbType.VarChar , 255 ,   stdnum )
							bse.AddParameter ( "@photo1" ,MySql.Data.MySqlClient.MySqlDbType.MediumBlob , 100000 ,   pic )
							bse.AddParameter ( "@photo2" ,MySql.Data.MySqlClient.MySqlDbType.MediumBlob ,   100000,   pic )
							
							' Clearing the parameters matters because the same command is reused
							' for the next file.
							bse.Command.ExecuteNonQuery
							bse.Command.Parameters.Clear
							Done +=1
						End If
						im.Dispose
					End If
					proc += 1
				Next
				
				bse.CommitTransaction
			Catch ex As Exception
				' Any error undoes the whole batch, so Done goes back to 0 and every processed
				' file is reported as failed.
				bse.RollbackTransaction
				Done = 0
				MessageBox.Show(ex.Message, "Error Importing Data")
			End Try
		End Using
		MsgBox(Done & " Pictures Restored Successfully" & vbCrLf & proc-Done & " Pictures Failed")
	End Sub
	
	Function Image2ByteArray(im As Image) As Byte()
		' Re-encodes as JPEG whatever the source format was, and disposes the input image.
		Using ms As New MemoryStream
			im.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
			im.Dispose
			Return ms.ToArray()
		End Using
	End Function
		
	''' <summary>
	''' Per-file variant without a transaction, where each file gets its own connections, existence
	''' checks and write.
	''' </summary>
	Sub RestoreX()
		For j As Integer = 0 To lst.Count - 1
			Dim im As Image
			im = New Bitmap(lst(j))
			
			Using im
				Dim stdnum As String = Trim(System.IO.Path.getFileNameWithoutExtension(lst(j)))
				
				For i As Integer = 0 To BadFilenameChar.Length-1
					stdnum =  stdnum.Replace("(" & i & ")", BadFilenameChar(i))
				Next
				
				Dim go As Boolean= True, UpdateState As Boolean = False
				' Runs only when cnn holds a connection string. It checks the default database and
				' sets UpdateState if the student exists there.
				If cnn.Length > 2 Then
					Using b As New TalneVel
					Try
						
						b.SQL= "SELECT count(*) as cnt FROM students WHERE snum = @ID;"
						b.InitializeCommand
						b.AddParameter ( "@ID" ,MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, stdnum  )
						b.OpenConnection
						
						b.DataReader = b.Command.ExecuteReader()
						
						If b.DataReader.HasRows Then
							b.DataReader.Read
							If b.DataReader("cnt") > 0 then
								UpdateState =True
							End If
						End If
						
						b.DataReader.Close
						b.CloseConnection
					Catch ex As Exception
						MessageBox.Show(ex.Message, "Error Checking Correspoding data")
					End Try
					End Using
				End If
				' Checks the pictures connection. If a row already exists, go becomes False and an
				' UPDATE is used instead of an INSERT.
				Using b As New TalneVel(cnn)
				Try
					
					b.SQL= "SELECT count(*) as cnt FROM students WHERE snum = @ID;"
					
					b.InitializeCommand
					b.AddParameter ( "@ID" ,MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, stdnum  )
					
					b.OpenConnection
					
					b.DataReader = b.Command.ExecuteReader()
					
					If b.DataReader.HasRows Then
						b.DataReader.Read
						If b.DataReader("cnt") > 0 then
							go =false
						End If
					End If
					
					b.DataReader.Close
					b.CloseConnection
				Catch ex As Exception
					MessageBox.Show(ex.Message, "Error Checking Correspoding data")
				End Try
				End Using
				
				
				' A write needs UpdateState. The go And cnn = "" part skips the case of no
				' existing row with an empty cnn.
				If Not (go And cnn = "") And UpdateState Then
					
					Using b As New TalneVel(cnn)
					Try
						
						If go = true Then
							b.SQL = "INSERT INTO students (photo, snum) VALUES (@photo, @ID);"
						Else
							b.SQL= "UPDATE students SET photo=@photo WHERE snum = @ID;"
						End If
						b.InitializeCommand
						
						Dim ms As New MemoryStream
						
						im.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
						
						
						
						Dim pic As Byte()
						pic = ms.ToArray()
						
						b.AddParameter ( "@photo" ,MySql.Data.MySqlClient.MySqlDbType.MediumBlob , 60000 ,   pic )
						b.AddParameter ( "@ID" ,MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, stdnum  )
						
						b.OpenConnection
						
						intRowsAffected = b.Command.ExecuteNonQuery()
						' Only a write that affected a row counts as restored.
						If intRowsAffected > 0 Then Done += 1
						
						b.CloseConnection
					Catch ex As Exception
						MessageBox.Show(ex.Message, "Error Saving Picture")
					End Try
					End Using
				End If
			End Using
			proc+=1
			Next
		
		MsgBox(Done & " Pictures Restored Successfully" & vbCrLf & proc-Done & " Pictures Failed")
	End Sub
	
	Sub Timer1Tick(sender As Object, e As EventArgs)
		' Re-enables the folder button once the worker has ended.
		If th IsNot Nothing AndAlso Not th.IsAlive Then button3.Enabled = True
		If lst.Count > 0 Then
			Dim pct As Integer = 0
			' For example, proc 37 of 120 files gives CInt(30.83) = 31 percent.
			pct = CInt(100 * proc / lst.Count)
			progressBar1.Value = pct
			label2.Text = pct & "% Done        " & Done & " of " & lst.Count & " Imported"
		End If
	End Sub
	
	Sub CheckBox1Click(sender As Object, e As EventArgs)
		SearchFiles
	End Sub
	
	Sub SearchFiles()
		button3.Enabled = false
		Try
			' Clearing first keeps a re-search, such as toggling subfolders, from duplicating
			' entries.
			lst.Clear
			ProcessDirectory(textBox1.Text)
			label3.Text = lst.Count & " Image(s) Found"
			' Restore is allowed only when at least one image was found.
			If lst.Count > 0 then
				label3.BackColor = System.Drawing.Color.LightGreen
				button2.Enabled = true
			Else
				label3.BackColor = System.Drawing.Color.LightPink
				button2.Enabled = false
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error searching files")
		End Try
		button3.Enabled = true
	End Sub
	
	Function CompressImage(im As System.Drawing.Image, Optional s As Integer = 50) As Image
		'=========================COMPRESS IMAGE=========================================
		Dim bmp As New Bitmap(im)
		Try
			Dim bSize As Long
			Dim quality As Integer = 90
			Dim i As Integer = 0
			
			Dim x As Integer = im.Width
			Dim y As Integer = im.Height
			' Loops until the JPEG of bmp is at most s KB (50 by default). The shrink computed
			' after the last measurement is never applied, so the bitmap returned is the last one
			' measured. For example, 800x600 at 300 KB becomes 400x300 at 90 KB, then 267x200 at
			' 40 KB, which is returned.
			Do
				' prev is disposed only after the new bitmap exists, because im may still refer to
				' it.
				Dim prev As Bitmap = bmp
				' Each pass resamples the previous result to x by y, and the first pass keeps the
				' full size.
				bmp = New Bitmap(im, x, y)
				prev.Dispose
				Using ms As New System.IO.MemoryStream()
					bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
					' Gives the size in KB rounded to the nearest whole number; for example,
					' 153600 bytes gives 150.
					bSize = CLng(ms.Length / 1024)
				End Using
				
				' The next scale depends on the size. At 150 KB or more the size is halved, from
				' 75 to 149 it is divided by 1.5, and below 75 it is divided by 1.2. Assigning to
				' an Integer rounds, so 400/1.5 gives 267.
				If bSize < 150 And bSize >= 75 then
					x /= 1.5
					y /= 1.5
				ElseIf bSize < 75 Then
					x /= 1.2
					y /= 1.2
				Else
					x /= 2
					y /= 2
				End If
				im = bmp
				i +=1
			Loop While (bSize > s)
			
		Catch ex As Exception
			MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error Compressing image")
		End Try
		' On error, the last bitmap that was built is returned.
		Return bmp
	End Function
	
End Class
