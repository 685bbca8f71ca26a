' Asks for a target folder, then after a short timer delay runs a BackgroundWorker that renders
' every ID in DT. With paper "A4" it lays cards two across and five down on portrait front and
' back page bitmaps, saving one pair of page JPEGs per ten cards. Any other paper writes a
' separate front and back file per ID. When StudID.fromDB is false, card images come from files
' found through StudID.ImgLink rather than being rendered. Progress and cancellation flow through
' ReportProgress and CancelAsync; the completion handler reports the outcome and closes the form.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Threading

Public Partial Class Exporting_IDs
	
	Public DT As New DataTable
	Public cls As String = ""
	Private paper As String
	''' <summary>
	''' Timer ticks counted since load; the worker starts on the fourth tick, and only if a folder
	''' was chosen.
	''' </summary>
	Private tm As Integer = 0
	Private fd As New FolderBrowserDialog
	Private fld As String = ""
	Private strt As Boolean = False
	''' <summary>
	''' Scale factor for every A4 page dimension; it is also passed to IDCard2.
	''' </summary>
	Dim q As Integer = 5
	Public template as integer = 1
	Public StudID As Student_ID_Cards
	
	Public Sub New(ByVal paper1 As String, quality As Integer)
		InitializeComponent()
		q = quality
		paper = paper1
	End Sub
	
	''' <summary>
	''' CancelAsync only sets CancellationPending, which the worker checks after each card.
	''' </summary>
	Sub Button1Click(sender As Object, e As EventArgs)
		backgroundWorker1.CancelAsync()
		Close
	End Sub
	
	Sub Exporting_IDsLoad(sender As Object, e As EventArgs)
		Me.Text = "Exporting ID Cards for " & cls
		If Not StudID.fromDB Then Me.Text = "Exporting ID Cards"
		
		BackColor = clor
		FormStyle(Me, "")
		
		label1.Text = "0% completed"
		
		' Dismissing the dialog closes the form, and strt stays False, so the worker never starts.
		If fd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			fld = fd.SelectedPath
			strt = True
		Else
			strt = False
			Close
		End If
	End Sub
	
	Sub Timer1Tick(sender As Object, e As EventArgs)
		tm += 1
		If tm > 3 And strt Then
			timer1.Enabled = false
			backgroundWorker1.RunWorkerAsync()
		End If
	End Sub

	Sub BackgroundWorker1DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

		Dim encoderParams1 As EncoderParameters
		Dim jgEncoder As ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Jpeg)
		Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
		Dim myEncoderParameter As EncoderParameter
		' Create an encoder parameter for the image quality.
		encoderParams1 = New EncoderParameters(1)
		myEncoderParameter = New EncoderParameter(myEncoder, 100&)
		encoderParams1.Param(0) = myEncoderParameter

		If paper = "A4" Then

			Try
				Dim totalPhotos As Integer = DT.Rows.Count
				Dim IDNo As String = ""
				Dim page As Integer = 1
				Dim progress As Integer = 0
				Dim percent As Integer = 0
				Dim image1 As Bitmap

				Dim g As Graphics
				Dim g1 As Graphics
				Dim g2 As Graphics
				Dim nx As Integer
				Dim y As Integer

				' With q = 5 the page bitmap is 4150 px wide and 5750 px tall; every offset below
				' scales the same way.
				Dim PWidth As Integer = 1150 * q
				Dim PHight As Integer = 830 * q
				Dim cWidth As Integer = 213 * q ' card height on the page
				Dim cHight As Integer = 338 * q ' card width on the page

				Dim volY As Integer = 14 * q
				Dim marginL As Integer = 51 * q
				nx = 51 * q
				Dim marginH As Integer = 14 * q

				Dim h As Integer = 0      '  rows ' 
				Dim c As Integer = 0

				' Width is PHight and height is PWidth, so the page is portrait.
				image1 = New Bitmap(PHight, PWidth)
				g = Graphics.FromImage(image1)
				g.Clear(Color.White)
				g.FillRectangle(Brushes.White, -1, -1, PHight + 2, PWidth + 2)
				g.Dispose

				
				' ID1 and ID2 are the front and back canvases; they are reused for every page and
				' cleared after each save.
				Dim ID1 = New Bitmap(image1)
				Dim ID2 = New Bitmap(image1)

				g1 = Graphics.FromImage(ID1)
				g2 = Graphics.FromImage(ID2)

				g1.Clear(Color.White)
				g2.Clear(Color.White)

				Dim z As Integer = 0
				Dim pageFront As String = System.Windows.Forms.Application.StartupPath & "\TempID.jpg"
				Dim s1 As String = ""
				Try
				For y = 0 To totalPhotos - 1
					' A failure on one card shows a message and moves on; c, h and z still
					' advance, so its slot stays blank.
					Try
						If StudID.fromDB Then
							If Not My.Computer.FileSystem.DirectoryExists(IO.Path.Combine(fld, cls)) Then My.Computer.FileSystem.CreateDirectory(IO.Path.Combine(fld, cls)) ' create directory /classes/class if not exists
						Else
							If Not My.Computer.FileSystem.DirectoryExists(fld) Then My.Computer.FileSystem.CreateDirectory(fld) ' create directory if not exists
						End If

						IDNo = DT.Rows(y)(0)

						If StudID.fromDB Then
							Dim nimg As System.Drawing.Image
							Dim idp As New IDPage(10,10)
							If template > 2 Then
								idp = LoadTemplate(template,1)
								nimg = ID_Image.IDCard2( IDNo, LoadIDPage(idp), q )
							Else
								nimg = ID_Image.IDCard( IDNo )
							End If
							' Front x is 51q for column 0 and 51q + 389q = 440q for column 1; row
							' h sits at 14q + 227q·h, so row 4 ends at 1135q, inside the 1150q
							' page.
							g1.DrawImage(nimg, marginL + ((cHight + nx) * c), volY + (cWidth + marginH) * h, cHight, cWidth)
							nimg.Dispose()
							If template > 2 Then
								idp = LoadTemplate(template,2)
								nimg = ID_Image.IDCard2( IDNo, LoadIDPage(idp), q )
							Else
								nimg = ID_Image.IDCardBack( IDNo )
							End If
							' Back x is 441q for column 0 and 52q for column 1, mirroring the
							' front columns so each back lies behind its front when the page is
							' flipped left to right.
							g2.DrawImage(nimg, PHight - marginL - cHight - (c * (cHight + nx)), volY + (cWidth + marginH) * h , cHight, cWidth)
							nimg.Dispose()
						Else
							' File-based images are flipped horizontally before being drawn.
							Dim img As System.Drawing.Image = New Bitmap(StudID.ImgLink(IDNo, True))
							img.RotateFlip(RotateFlipType.RotateNoneFlipX)
							g1.DrawImage(img, marginL + ((cHight + nx) * c), volY + (cWidth + marginH) * h, cHight, cWidth)
							img.Dispose()
							img = New Bitmap(StudID.ImgLink(IDNo, False))
							img.RotateFlip(RotateFlipType.RotateNoneFlipX)
							g2.DrawImage(img, PHight - marginL - cHight - (c * (cHight + nx)), volY + (cWidth + marginH) * h, cHight, cWidth)
							img.Dispose()
						End If
					Catch ex As Exception
						MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error generating Images")
					End Try
					Try

						' c alternates between the two columns, and h moves down one row after the
						' second column.
						If c = 0 Then
							c = 1
						Else
							c = 0
							h += 1
						End If
							 

						' save front and back pages of up to 10 cards each
						If (y = totalPhotos - 1) Or (z = 9) Then
							Dim im As System.Drawing.Image = ID1
							Dim im2 As System.Drawing.Image = ID2
							s1 = IO.Path.Combine(fld, cls, "ID_page_" & page & "_front.jpg")
							
							' File-based exports write pages directly into fld instead of a class
							' subfolder.
							If Not StudID.fromDB Then s1 = IO.Path.Combine(fld, "ID_page_" & page & "_front.jpg")
							
							SaveImage(im, s1)
							
							s1 = IO.Path.Combine(fld, cls, "ID_page_" & page & "_back.jpg")
							If Not StudID.fromDB Then s1 = IO.Path.Combine(fld, "ID_page_" & page & "_back.jpg")
							
							SaveImage(im2, s1)

							page += 1
							' c is already back to 0 here, because ten cards is an even count.
							h = 0
							g1.Clear(Color.White)
							g2.Clear(Color.White)

							If y < totalPhotos - 1 Then

							End If

						End If

						System.Threading.Thread.Sleep(50)

						' Update UI based on progress.
						percent = ((y + 1) * 100) / totalPhotos
						progress = percent
						backgroundWorker1.ReportProgress(progress, "Running... " & (y + 1))

						' Check for cancellation.
						If (backgroundWorker1.CancellationPending = True) Then
							' Set Cancel property and indicate we are exiting...
							e.Cancel = True
							backgroundWorker1.ReportProgress(progress, "Canceling... ")
							' Cards already placed on a page that has not yet been saved are not
							' written.
							Exit For
						End If

					Catch ex As Exception
						MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error generating Images")
					End Try

					z += 1
					If z = 10 Then
						z = 0
					End If

					If y = totalPhotos - 1 Then
						g1.Dispose
						g2.Dispose
					End If

				Next
				Finally
					g1.Dispose
					g2.Dispose
					ID1.Dispose
					ID2.Dispose
					image1.Dispose
				End Try

			Catch ex As Exception
				MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error Generating Images")
			End Try

		Else
			Try
				Dim IDNo As String = ""
				Dim percent As Integer = 0

				' This branch always writes into fld\cls, even for file-based exports.
				if Not My.Computer.FileSystem.DirectoryExists(IO.Path.Combine(fld, cls)) Then My.Computer.FileSystem.CreateDirectory(IO.Path.Combine(fld, cls)) ' create directory /classes/class if not exists
				Dim totalPhotos As Integer = DT.Rows.Count
				Dim progress As Integer = 0
				Dim pageFront As String = System.Windows.Forms.Application.StartupPath & "\TempID.jpg"
				Dim s1 As String = ""
				Dim idp As New IDPage(10,10)
				Dim img As Bitmap
				Dim row As Integer
				For row = 0 To DT.Rows.Count - 1
					IDNo = DT.Rows(row)(0)
					If StudID.fromDB Then
						If template > 2 Then
							idp = LoadTemplate(template,1)
							img = ID_Image.IDCard2( IDNo, LoadIDPage(idp), q )
						Else
							img = ID_Image.IDCard( IDNo )
						End If
						s1 = IO.Path.Combine(fld, cls, IDNo & "a.jpg")
						SaveImage(img, s1)
						img.Dispose()
						If template > 2 Then
							idp = LoadTemplate(template,2)
							img = ID_Image.IDCard2( IDNo, LoadIDPage(idp), q )
						Else
							img = ID_Image.IDCardBack( IDNo )
						End If
						s1 = IO.Path.Combine(fld, cls, IDNo & "b.jpg")
						SaveImage(img, s1)
						img.Dispose()
					Else
						s1 = IO.Path.Combine(fld, cls, IDNo & "a.jpg")
						' File-based images are copied unchanged, overwriting any existing file.
						System.IO.File.Copy(StudID.ImgLink(IDNo, True), s1, True)
						s1 = IO.Path.Combine(fld, cls, IDNo & "b.jpg")
						System.IO.File.Copy(StudID.ImgLink(IDNo, False), s1, True)
					End If
					percent = ((row + 1) * 100) / totalPhotos
					progress = percent
					System.Threading.Thread.Sleep(50)
					backgroundWorker1.ReportProgress(progress, "Running... " & (row + 1))

					' Check for cancellation.
					If (backgroundWorker1.CancellationPending = True) Then
						' Set Cancel property and indicate we are exiting...
						e.Cancel = True
						backgroundWorker1.ReportProgress(progress, "Canceling... ")
						Exit For
					End If
				Next
			Catch ex As Exception
				MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error Generating Images")
				' Rethrowing hands the exception to RunWorkerCompleted as e.Error; the A4 branch
				' only shows a message.
				Throw

			End Try
		End If

		' A final cancellation check for a request that arrives after the last card has been
		' reported.
		If (backgroundWorker1.CancellationPending = True) Then
			e.Cancel = True
			backgroundWorker1.ReportProgress(100, "Canceled")
		End If
	End Sub

	''' <summary>
	''' Copies the image, encodes it as JPEG at quality 100 into memory, then writes the bytes to
	''' path with FileMode.Create, replacing any existing file. It sets no return value, so it
	''' returns False.
	''' </summary>
	Function SaveImage(ByVal im As System.Drawing.Image, ByVal path As String) As Boolean
		Dim img As System.Drawing.Image = New System.Drawing.Bitmap(im)
		Dim jgEncoder As ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Jpeg)
		Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
		Dim myEncoderParameter As EncoderParameter
		Dim encoderParams1 = New EncoderParameters(1)
		myEncoderParameter = New EncoderParameter(myEncoder, 100&)
		encoderParams1.Param(0) = myEncoderParameter
		Dim ms As New System.IO.MemoryStream
		img.Save(ms, jgEncoder, encoderParams1)
		Dim f As New System.IO.FileStream(path, IO.FileMode.Create, System.IO.FileAccess.Write)
		ms.WriteTo(f)
		f.Close()
		ms.Close()
		img.Dispose()
	End Function

	''' <summary>
	''' Runs after DoWork ends; an error takes priority over cancellation in the message shown.
	''' </summary>
	Sub BackgroundWorker1RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
		If e.Error IsNot Nothing Then
			MessageBox.Show(e.Error.Message)
		ElseIf e.Cancelled Then
			MessageBox.Show("Task cancelled!")
		Else
			MessageBox.Show("Task completed!")
		End If
		Me.Close()
	End Sub

	''' <summary>
	''' Receives the percentage passed to ReportProgress from DoWork.
	''' </summary>
	Sub BackgroundWorker1ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
		label1.Text = e.ProgressPercentage.ToString() & "% completed"
		progressBar1.Value = e.ProgressPercentage.ToString()
	End Sub

End Class
