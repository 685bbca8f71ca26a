' Renders a front and a back JPEG for every row of DT into the folder fn\resource\cls, then writes
' an XML index listing each ID, its name and the relative paths of its two images. The Load
' handler starts ExportingIDs on a background thread. Timer1Tick polls the shared fields done and
' complete to update the labels and progress bar, and closes the form once the worker sets
' complete. The button only raises the cancel flag, which the worker checks before each row.
Imports System.Data.SqlClient
Imports System
Imports System.IO
Imports System.Threading
Imports MySql.Data
Imports MySql.Data.Types
Imports MySql.Data.MySqlClient

Public Partial Class ExportIDs2Files
	Public DT as DataTable
	Public fn as string = ""
	Public cls as string = ""
	Public template as integer
	Public quality as integer = 1
	
	''' <summary>
	''' Count of rows whose two images and index row are finished; the worker thread writes it and
	''' the timer reads it.
	''' </summary>
	Dim done As Integer = 0
	''' <summary>
	''' Checked at the top of each row, so a row already in progress still finishes before the loop
	''' exits.
	''' </summary>
	Dim cancel as boolean = false
	''' <summary>
	''' Set after the Try block whether the loop finished, was cancelled or threw, so the timer
	''' always closes the form.
	''' </summary>
	Dim complete as boolean = false
	
	Public Sub New()		
		InitializeComponent
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		cancel = True
	End Sub
	
	Public Sub ExportingIDs()
		Try
			Dim D As New DataTable("IDs")
			D.Columns.Add("ID")
			D.Columns.Add("Name")
			D.Columns.Add("Front")
			D.Columns.Add("Back")
			
			' The index stores paths relative to fn\resource, e.g. ID 42 in class cls is listed as
			' "cls\42a.jpg" and "cls\42b.jpg".
			If Not IO.Directory.Exists(IO.Path.Combine(fn, "resource", cls)) Then IO.Directory.CreateDirectory(IO.Path.Combine(fn, "resource", cls))
			
			Dim idp As New IDPage(10,10)
			Dim id as string = ""
			Dim i as integer
			Dim imgn as string
			Dim img As Bitmap
			dim imgb as string
			
			For i = 0 To DT.Rows.Count-1
				If cancel Then Exit For
				id = DT.Rows(i)(0)
				imgn = IO.Path.Combine(fn, "resource", cls, id & "a.jpg")
				If IO.File.Exists(imgn) then IO.File.Delete(imgn)
				' Templates above 2 go through IDCard2 with side 1 for the front and side 2 for
				' the back; lower values use IDCard and IDCardBack with the ID alone.
				If template > 2 Then
					idp = LoadTemplate(template, 1)
					img = ID_Image.IDCard2( id, LoadIDPage(idp), quality)
				Else
					img = ID_Image.IDCard( id )
				End If
				img.Save(imgn, Imaging.ImageFormat.Jpeg)
				img.Dispose
				
				imgb = IO.Path.Combine(fn, "resource", cls, id & "b.jpg")
				If IO.File.Exists(imgb) then IO.File.Delete(imgb)
				If template > 2 Then
					idp = LoadTemplate(template, 2)
					img = ID_Image.IDCard2( id, LoadIDPage(idp), quality)
				Else
					img = ID_Image.IDCardBack( id )
				End If
				img.Save(imgb, Imaging.ImageFormat.Jpeg)
				img.Dispose
				
				D.Rows.Add( New String() {DT.Rows(i)(0), DT.Rows(i)(1), cls & "\" & id & "a.jpg", cls & "\" & id & "b.jpg"} )
				done +=1
			Next
			
			' Written only after the loop, so a cancelled run still indexes the rows finished so
			' far, while an exception skips the index entirely.
			D.WriteXml(IO.Path.Combine(fn, "IDs_" & cls & ".simsids"))


		Catch ex as Exception
			MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error exporting ID files")
		End Try

		complete = True
		
	End Sub

	Sub ExportIDs2FilesLoad(sender As Object, e As EventArgs)
		BackColor = clor
		FormStyle(Me, "")
		label1.Text = "Exporting IDs  (0 of " & DT.Rows.Count & ")"
		Dim th as new Thread(AddressOf ExportingIDs)
		th.IsBackground = true
		th.Start()
	End Sub
	
	Sub Timer1Tick(sender As Object, e As EventArgs)
		label1.Text = "Exporting IDs  (" & done & " of " & DT.Rows.Count & ")"
		
		Dim lbls as integer = 0
		' Guards against division by zero; e.g. 3 of 8 done gives CInt(37.5) = 38, since CInt
		' rounds halves to the even number.
		If DT.Rows.Count > 0 Then lbls = CInt( 100 * done / DT.Rows.Count)
		
		progressBar1.Value = lbls
		label2.Text = lbls & "%"

		If complete then
			timer1.Enabled = false
			' Anything short of all rows, whether from cancelling or an exception, shows the
			' cancellation message.
			If done = DT.Rows.Count Then
				MsgBox("Task Completed Successfully")
			Else
				MsgBox("Process was canceled by user, Some files are not converted.", MsgBoxStyle.Information)
			End If
			Me.Close
		End If
	End Sub
	
	
End Class
