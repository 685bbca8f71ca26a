' Loads a list of online report card templates on a background thread, renders a preview image for
' each, and shows them as buttons once Timer1Tick sees the fetch has finished. The worker threads
' never touch controls; they set shared flags and lists, and timers on the UI thread poll them.
' Clicking a template opens a detail panel and starts a second download of its three design
' strings, which Timer2Tick picks up to fill the extra previews and enable saving. Saving inserts
' a new template and its design rows in one database transaction, then sets OK and closes.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Net

Partial Public Class ReportTemplates_Online
    ''' <summary>
    ''' Set True only after a committed save, so the caller can tell whether a template was
    ''' imported.
    ''' </summary>
    Public OK As Boolean = False
	Private searchingPB As New PictureBox
	''' <summary>
	''' Cleared by LoadList on every path, including errors and an empty list, and polled by
	''' Timer1Tick.
	''' </summary>
	Private searching As Boolean = True
	Private responseFromServer As String = ""
	Private temps As List(Of Object)
	Private searchingImg As Image
	''' <summary>
	''' One entry per server row, in server order; each template button's Tag holds its index here.
	''' </summary>
	Private TempList As List(Of TemplateClass)
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	''' <summary>
	''' Builds a "Loading" bitmap, the same 830x1170 size as rendered reports, which later fills the
	''' second and third preview buttons while their designs download.
	''' </summary>
	Public Sub ReportTemplates_OnlineLoad(sender As Object, e As EventArgs)
		Dim b As New Bitmap(830, 1170)
		Dim g As Graphics = Graphics.FromImage(b)
		g.Clear(Color.White)
		
		Using f As New Font("Arial", 45)
			g.DrawString("Loading . . ." , f, Brushes.Red, 270, 525)
		End Using
		g.Dispose()
		searchingImg = b
		searchingPB.Height = 50
		searchingPB.Width = 50
		
		Me.Controls.Add(searchingPB)
		searchingPB.SizeMode = PictureBoxSizeMode.Zoom
		searchingPB.SendToBack
		' Centres the 50x50 box by subtracting half its size from half the form size;
		' AnchorStyles.None keeps it centred on resize.
		searchingPB.Location = New Point(-25 + (Me.Width / 2), -50 + (Me.Height / 2))
		searchingPB.Image = Me.pictureBox1.Image
		searchingPB.Anchor = AnchorStyles.None
		BackColor = DBmodule.clor
		Call DBmodule.FormStyle(Me, "")
		startSearch()
	End Sub
	Public Sub startSearch()
	   ' Set before the thread starts so the timer cannot read a false value left over from an
	   ' earlier search.
	   searching = True
	    searchingPB.Visible = True
	    Dim t As New Thread(AddressOf LoadList)
		t.IsBackground = True
		t.Start
	End Sub
	''' <summary>
	''' Runs on the worker thread started by startSearch.
	''' </summary>
	Public Sub LoadList()
		Try
			Using client As WebClient = New WebClient()
				Dim url As String = SaveSettings.GetSetting("templates_url", "https://api3.templates.example/")
				Try
					System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
				Catch ex As Exception
					url = "http://api.templates.example/"
				End Try
				url &= "?sims_report_templates=1"
				responseFromServer = client.DownloadString ( url)
				Dim json As New JSON3
				Dim Result = json.Decode(responseFromServer)
				' The decoded reply is indexed by the keys "Result", "Rows" and "Message".
				If Result IsNot Nothing AndAlso Result("Result") = "OK" Then
					temps = Result("Rows")
					' An empty list jumps to Finish and leaves TempList unchanged, possibly
					' Nothing; Timer1Tick's Try then swallows the resulting error.
					If temps.Count = 0 Then MsgBox("No Templates found") : GoTo Finish
					TempList = New List(Of TemplateClass)
					For i = 0 To temps.Count - 1
						Dim T As New TemplateClass
						TempList.Add(T)
						T.ID = temps(i)("id")
						T.Title = temps(i)("title")
						' A preview that fails to render leaves Image1 as Nothing, so that button
						' has no background.
						Try
							If temps(i)("img") IsNot Nothing Then
								T.Image1 = getImageFromReport(temps(i)("img"))
							End If
						Catch Ex As Exception
						End Try
					Next
				Else
					MessageBox.Show(Result("Message"), "Server message")
				End If
			End Using
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error Searching online templates")
		End Try
		' Reached after success, failure or an empty list, so the timer always stops waiting.
		Finish:
		searching = False
	End Sub
	Public Sub Timer1Tick(sender As Object, e As EventArgs)
		If searching = False Then
			Try
				' Disabled first so the buttons are built only once per search.
				timer1.Enabled = False
				flowLayoutPanel1.Visible = True
				flowLayoutPanel1.Controls.Clear
				Dim i As Integer
				For i = 0 To TempList.Count - 1
					Dim b As New Button
					AddHandler b.Click, AddressOf Template_Click
					flowLayoutPanel1.Controls.Add(b)
					b.Text = TempList(i).Title
					' The index is later read back by Template_Click, Timer2Tick and Button2Click.
					b.Tag = i
					b.BackgroundImage = TempList(i).Image1
					b.TextAlign = ContentAlignment.BottomCenter
					b.Width = 150
					b.Height = 200
					b.BackgroundImageLayout = ImageLayout.Stretch
				Next
			Catch ex As Exception
			End Try
		End If
	End Sub
	
	
	''' <summary>
	''' Parses the design string, prints it for a single default StudentRC without preview, and
	''' returns the first page image. A design with no drawings yields a "Report Error" bitmap
	''' instead, and Nothing is returned when printing produces no pages.
	''' </summary>
	Private Shared Function getImageFromReport(str As string) As Image
		Dim students As New List(Of StudentRC)
		Dim RCtoprint As New StudentRC(True)
		students.Add(RCtoprint)
		Dim rep As New RCStructure
		rep.ReportFromString(str, False)
		If rep.Drawings.Count = 0 Then
			Dim b1 As New Bitmap(830, 1170)
			Dim g As Graphics = Graphics.FromImage(b1)
			g.Clear(Color.White)
			
			Using f As New Font("Arial", 45)
				g.DrawString("Report Error", f, Brushes.Red, 270, 525)
			End Using
			g.Dispose()
			Return b1
		End If
		
		Dim result As New List(Of Image)
		Using pr As New PrintReportCard
			pr.preview = False
			pr.Landscape = rep.Landscape
			pr.PrintReport(students, rep, result)
		End Using
		If result.Count > 0 Then
			Return result(0)
		Else
			Return Nothing
		End If
	End Function
	
	Public Class TemplateClass
		Public Title As String
		Public ID As String
		Public Image1 As Image = Nothing
		Public Image2 As Image = Nothing
		Public Image3 As Image = Nothing
		Public Design1 As String = ""
		Public Design2 As String = ""
		Public Design3 As String = ""
		''' <summary>
		''' Set only after an OK reply; Timer2Tick polls it to know the designs are ready.
		''' </summary>
		Public Downloaded As Boolean = false
		Public loading As Boolean = false
		Public Sub LoadOtherImages()
			' This check, and the one in QueryImages, keeps repeated clicks from running the
			' download twice at the same time.
			If Not loading Then
				Dim t As New Thread (AddressOf QueryImages)
				t.IsBackground = True
				t.Start
			End If
		End Sub
		Private Sub QueryImages()
			If loading Then Exit Sub
			Loading = True
			Try
				Using client As WebClient = New WebClient()
					Dim url As String = SaveSettings.GetSetting("templates_url", "https://api3.templates.example/")
					Try
						System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
					Catch ex As Exception
						url = "http://api.templates.example/"
					End Try
					url &= "?get_sims_report_templates_files=" & ID
					Dim responseFromServer As String = client.DownloadString ( url)
					Dim json As New JSON3
					Dim Result = json.Decode(responseFromServer)
					If Result IsNot Nothing AndAlso Result("Result") = "OK" Then
						Dim ht As Hashtable = Result
						' Only the text of the first design is kept, because its preview already
						' came from the list's "img" field.
						If ht.ContainsKey("temp1") Then
							Design1 = ht("temp1")
						End If
						If ht.ContainsKey("temp2") Then
							Design2 = ht("temp2")
							Image2 = getImageFromReport(ht("temp2"))
						End If
						If ht.ContainsKey("temp3") Then
							Design3 = ht("temp3")
							Image3 = getImageFromReport(ht("temp3"))
						End If
						Downloaded = True
					End If
				End Using
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Error downloading template")
			End Try
			Loading = False
		End Sub
	End Class
	
	''' <summary>
	''' Copies the clicked template into button1 and its first preview into button5, and disables
	''' saving until Timer2Tick confirms the designs have arrived.
	''' </summary>
	Public Sub Template_Click(sender As Object, e As EventArgs)
		flowLayoutPanel1.Visible = False
		panel1.Visible = True
		button2.Enabled = False
		timer2.Enabled = True
		Dim a As Button = sender
		button1.BackgroundImage = a.BackgroundImage
		button1.Text = a.Text
		button1.Tag = a.Tag
		
		button5.BackgroundImage = button1.BackgroundImage
		
		button6.BackgroundImage = searchingImg
		button7.BackgroundImage = searchingImg
		' The Tag index goes through a string and is converted back to an integer to index
		' TempList.
		TempList(a.Tag.ToString).LoadOtherImages
	End Sub
	
	Public Sub Button3Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Public Sub Button4Click(sender As Object, e As EventArgs)
		flowLayoutPanel1.Visible = True
		panel1.Visible = False
	End Sub
	
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Dim i As Integer = 0
		i = button1.Tag
		
		Dim Frm As New ReportTemplate
		Frm.NameOnly = True
		
		Frm.textBox1.Text = button1.Text
		Frm.ShowDialog
		If Frm.OK Then
			Dim fnd As Boolean = false
			' The new id is the highest existing id plus one; Val gives 0 for non-numeric text, so
			' an empty table starts at 1.
			Dim f2 As Integer = Val(DMax("reportcardtemplates", "id", "", False).ToString) + 1
			Using L As New TalneVel
				Try
					L.InitializeTransaction
					L.Command.CommandText = "INSERT INTO reportcardtemplates (id, tname) VALUES (@id, @tname)"
					L.AddParameter("@id", MySql.Data.MySqlClient.MySqlDbType.Int16, 24, f2)
					L.AddParameter("@tname", MySql.Data.MySqlClient.MySqlDbType.VarChar, 250, Frm.textBox1.Text)
					L.Command.ExecuteNonQuery
					L.Command.Parameters.Clear
					' Without dynamic exams, 12 design rows are written: 3 groups of 4 exams each.
					If Not DynamicExams Then
						' Each template owns a block of 12 design ids; for example, f2 = 3 gives
						' ids 25 to 36.
						Dim fid As Integer = (f2 - 1) * 12 +  1
						Dim strExam As String
						For i1 As Integer = 1 To 3
							For i2 As Integer = 1 To 4
								' Joins the two digits, so i1 = 2 and i2 = 4 give exam 24.
								strExam = i1 & i2
								' Only the fourth exam of each group receives a design: Design1
								' for 14, Design2 for 24 and Design3 for 34. The other exams get a
								' row without one.
								If i2 = 4 Then
									L.Command.CommandText = "INSERT INTO reportcarddesign(id, exm, design) VALUES (" & fid & ", " & strExam & ", @design1) ON DUPLICATE KEY UPDATE exm=" & strExam & ", design = @design2;"
									
									Dim details As String = TempList(i).Design1
									Select Case i1
										Case 1
											details = TempList(i).Design1
										Case 2
											details = TempList(i).Design2
										Case 3
											details = TempList(i).Design3
									End Select
									L.AddParameter("@design1", MySql.Data.MySqlClient.MySqlDbType.LongText, 600000000, details)
									L.AddParameter("@design2", MySql.Data.MySqlClient.MySqlDbType.LongText, 600000000, details)
									L.Command.ExecuteNonQuery
									L.Command.Parameters.Clear
								Else
									L.ExecuteTransaction("INSERT INTO reportcarddesign(id, exm) VALUES (" & fid & ", " & strExam & ") ON DUPLICATE KEY UPDATE exm=" & strExam & ";")
								End If
								' Links each design row to the new template.
								L.ExecuteTransaction("INSERT INTO reportcardtemplatereports(tid, rid) VALUES(" & f2 & ", " & fid & ") ON DUPLICATE KEY UPDATE rid=" & fid & ";")
								fid += 1
							Next
						Next
					End If
	
					L.CommitTransaction
					fnd = True
				Catch ex As Exception
					' On any failure the inserts are undone, fnd stays False and the form stays
					' open.
					L.RollbackTransaction
					MessageBox.Show(ex.Message, "Error Saving data")
				End Try
			End Using
			If fnd Then
				OK = True
				Me.Close
			End If
		End If
		' Reached whether or not the dialog was confirmed.
		Frm.Dispose
	End Sub
	
	''' <summary>
	''' Buttons 5 to 7 let the user switch the large preview between the three designs.
	''' </summary>
	Public Sub Button5Click(sender As Object, e As EventArgs)
		Dim a As Button = sender
		button1.BackgroundImage = a.BackgroundImage
	End Sub
	
	Public Sub Button6Click(sender As Object, e As EventArgs)
		Dim a As Button = sender
		button1.BackgroundImage = a.BackgroundImage
	End Sub
	
	Public Sub Button7Click(sender As Object, e As EventArgs)
		Dim a As Button = sender
		button1.BackgroundImage = a.BackgroundImage
	End Sub
	
	''' <summary>
	''' Stops polling once the designs have downloaded, and enables saving only when all three
	''' design strings are longer than 100 characters.
	''' </summary>
	Public Sub Timer2Tick(sender As Object, e As EventArgs)
		Dim i As Integer = 0
		i = button1.Tag
		
		If panel1.Visible Then
			If TempList(i).Downloaded Then
				timer2.Enabled = False
				button6.BackgroundImage = TempList(i).Image2
				button7.BackgroundImage = TempList(i).Image3
				If TempList(i).Design1.Length > 100 AndAlso TempList(i).Design2.Length > 100 AndAlso TempList(i).Design3.Length > 100 Then
					button2.Enabled = True
				End If
			End If
		End If
	End Sub
	
End Class
