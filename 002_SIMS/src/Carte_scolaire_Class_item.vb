' Lets the user pick an .xlsx file, locates the class column in its first worksheet by header
' text, and gathers the distinct values of list data validations on that column into result. Those
' values are paired with any known mapping into nMap, which the second button hands to a mapping
' dialog; accepted edits go back into both nMap and map. After each file pick the containing form
' rechecks its files.
Imports OfficeOpenXml
Imports OfficeOpenXml.DataValidation
Imports OfficeOpenXml.DataValidation.Contracts

Public Partial Class Carte_scolaire_Class_item
	Public lev As Integer
	Public Filename As String = ""
	Public result As New List(Of String)
	Dim map As Dictionary(Of String, String)
	''' <summary>
	''' Keyed by the values found in the file, each holding the mapped text from map or an empty
	''' string.
	''' </summary>
	Dim nMap As New Dictionary(Of String, String)
	Dim classList As New Dictionary(Of String, String)

	Public Sub New(level As Integer, cmap As Dictionary(Of String, String))
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		lev = level
		map = cmap
	End Sub
	
	Public Sub Label1Click(sender As Object, e As EventArgs)
		
	End Sub
	
	Public Sub Carte_scolaire_Class_itemLoad(sender As Object, e As EventArgs)
	
	End Sub
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		result.Clear
		Dim openFileDialog1 As New OpenFileDialog()

		openFileDialog1.Filter = "Excel files (*.xlsx)|*.xlsx"
		openFileDialog1.FilterIndex = 1

		If (openFileDialog1.ShowDialog(Me.FindForm()) = DialogResult.OK) Then
			Try
				Filename = openFileDialog1.FileName
				' Only the part after the last backslash is shown; without one, the text box keeps
				' its old value.
				Dim i As Integer = Filename.LastIndexOf("\")
				If i > 0 Then
					textBox1.Text = Filename.Substring(i+1)
				End If
				
				Dim fi As system.IO.FileInfo = New System.IO.FileInfo(Filename)
				Using pp As ExcelPackage = New ExcelPackage(fi)
					Dim wsheet As ExcelWorksheet = pp.Workbook.Worksheets(1)
					Dim columns As Integer = wsheet.Dimension.End.Column
					Dim rows As Integer = wsheet.Dimension.End.Row
					Dim cols As New Dictionary(Of String, Integer)
					Dim clazzCol As Integer = -1
					For col As Integer = 1 To columns
						Dim s As String = wsheet.Cells(1, col).Text.Trim()
						' A header matches when it equals "class" or "classe", ignoring case;
						' if several columns match, the last one wins.
						If s.ToLower = "class" OrElse s.ToLower = "classe" Then
							clazzCol = col
						End If
					Next
					If clazzCol > -1 Then
						For Each dv As IExcelDataValidation In wsheet.DataValidations
							If TypeOf (dv) Is ExcelDataValidationList Then
								Dim l As ExcelDataValidationList = CType(dv, ExcelDataValidationList)
								' Only validations whose range starts in the class column
								' contribute values.
								If l.Address.Start.Column = clazzCol Then
									For Each sdv As String In l.Formula.Values
										If Not(result.Contains(sdv)) Then
											result.Add(sdv)
										End If
									Next
									' Rebuilt from all of result, so values from earlier matching
									' validations in the same file are kept.
									Dim nm As New Dictionary(Of String, String)
									For Each k As String In result
										If map.ContainsKey(k) Then
											nm.Add(k, map(k))
										Else
											nm(k) = ""
										End If
									Next
									nMap = nm
									' Added after nMap is built, yet it still counts toward the
									' streams total shown below.
									If l.Formula.ExcelFormula IsNot Nothing AndAlso l.Formula.ExcelFormula <> "" Then
										result.Add("Referenced range: " & l.Formula.ExcelFormula)
									End If
								End If
							End If
						Next
					Else
						MsgBox("Could not find class column or data in the file")
					End If
				End Using
			Catch ex As Exception
				MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
			End Try
			label2.Text = result.Count & " Streams Found"
			If result.Count > 0 Then
				button2.Enabled = true
			Else
				button2.Enabled = false
			End If
		End If
		' Runs even when the dialog is cancelled.
		Dim owner As Carte_Scolaire_Class = Me.FindForm
		owner.CheckFiles
	End Sub
	
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Try
			Dim f As New Carte_scolaire_classMaps
			f.lev = lev
			For Each oldK As String In nMap.Keys
				f.map(oldK) = nMap(oldK)
			Next
			f.ShowDialog(Me.FindForm())
			If f.OK Then
				' Reloads the stored mappings first, so the dialog's entries are laid over the
				' current ones.
				map = getCarteScolaireMaps()
				For Each k As String In f.map.Keys
					nMap(k) = f.map(k)
					map(k) = nMap(k)
				Next
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
		End Try
	End Sub
	
End Class
