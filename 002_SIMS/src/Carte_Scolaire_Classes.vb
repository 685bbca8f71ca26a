' Lets the user map each SIMS class-series pair to a class name in the carte scolaire app, choose
' the class it leads to next year, and export one Excel decision sheet for each ticked class. On
' load it adds the cs_name and next_cs_name columns if they are missing, then fills the grid from
' class_series joined with classes, series and streams, giving each row a combo of next-level
' classes. Edits to grid columns 4 and 5 are written back to class_series as soon as a cell edit
' ends. The export gathers the ticked rows, refuses to go on if any of them lacks a mapped name,
' asks for a folder, then queries averages and council codes per class and writes a workbook with
' drop-down validations. classesDT is reloaded on export and is read by the lookup functions and
' by the workbook builder.
Imports System.IO
Imports System.Windows.Forms
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Text.RegularExpressions
Imports OfficeOpenXml.DataValidation

Public Partial Class Carte_Scolaire_Classes
    ''' <summary>
    ''' Keys in "classes_id-series_id" form; must be assigned before the form loads, because Load
    ''' calls Contains on it to tick column 2.
    ''' </summary>
    Public classes As List(Of String) ' Selected classes for the carte scolaire Decision export
    ''' <summary>
    ''' class_series joined with classes; the lookup functions and the Excel builder filter it
    ''' through DataViews rather than querying the database again.
    ''' </summary>
    Dim classesDT As DataTable ' All the classes
    ''' <summary>
    ''' Shared by all rows and filled block by block during load, so a display name appearing at two
    ''' levels keeps the key seen last; CellEndEdit uses it to turn the chosen name back into a key.
    ''' </summary>
    Dim nextKeys As New Dictionary(Of String, String) ' Next class names (what the combo cells hold) to their "classes_id-series_id" keys

    Public Sub New()
        '
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        '
        Me.InitializeComponent()
    End Sub

    Public Sub Carte_Scolaire_ClassesLoad(sender As Object, e As EventArgs)

        Me.BackColor = Clor
        FormStyle(Me, "")

        ' Both columns are nullable, so unmapped rows read back as empty strings through ToString
        ' below.
        If Not TableExists("class_series", "cs_name", "") Then
            DBSQL("ALTER TABLE class_series" & _
                  " ADD COLUMN cs_name VARCHAR(255) NULL," & _
                  " ADD COLUMN next_cs_name VARCHAR(255) NULL", "", True)
        End If

        ' PREPARE THE DATAGRIDVIEW
        classesDT = getdatatable("SELECT * FROM class_series INNER JOIN classes" & _
                                  " ON (classes.id=classes_id)", "", True, 0)

        ' Kept across loop iterations so every row in the same level block reuses the same
        ' next-level choices.
        Dim driver As New DataTable ' DataTable for the next class choices
        ' Starting at 0 makes the first row with a non-zero level trigger a lookup; rows at level
        ' 0 seen first get an empty choice list.
        Dim crnt_class As Integer = 0
        Dim classes_details As DataTable = getdatatable("SELECT * FROM class_series INNER JOIN classes ON (classes.id=classes_id)" & _
                                           " INNER JOIN series ON (series.id=series_id)" & _
                                           " INNER JOIN streams ON (streams.id=streams_id)" & _
                                           " ORDER BY `level`, classes_id, series_id", "", True, 0)
        ' The query orders by level, so the level-change check below runs once per level block;
        ' grid row i is filled from data row i.
        For i = 0 To classes_details.Rows.Count - 1
            dataGridView1.Rows.Add()
            dataGridView1.Rows(i).Cells(0).Value = classes_details.Rows(i)("classes_id")
            dataGridView1.Rows(i).Cells(1).Value = classes_details.Rows(i)("series_id")
            ' Ticked when this pair's key is among the preselected keys, e.g. classes_id 3 and
            ' series_id 2 give "3-2".
            dataGridView1.Rows(i).Cells(2).Value = classes.Contains(String.Format("{0}-{1}", classes_details.Rows(i)("classes_id"), classes_details.Rows(i)("series_id")))
            ' The stream name is appended only when it is neither empty nor "-"; classname "F1",
            ' fullname "Arts" and stream "-" display as "F1 Arts".
            dataGridView1.Rows(i).Cells(3).Value = String.Format("{0} {1}{2}",
                                                                 classes_details.Rows(i)("classname").ToString,
                                                                 classes_details.Rows(i)("fullname").ToString,
                                                                 IIf((classes_details.Rows(i)("name").ToString = "") Or (classes_details.Rows(i)("name").ToString = "-"), "", " " & classes_details.Rows(i)("name").ToString))

            ' Populate the next class combobox
            If classes_details.Rows(i)("level") <> crnt_class Then  ' New class found
                ' Choices come from the next level up: rows at level 3 are offered every
                ' class-series pair at level 4.
                crnt_class = classes_details.Rows(i)("level")
                driver = getdatatable("SELECT concat(classes_id, '-', series_id) as cid, concat(classname, ' ', fullname) as cname" & _
                                       " FROM class_series INNER JOIN classes ON (classes.id=classes_id)" & _
                                       " INNER JOIN series ON (series.id=series_id)" & _
                                       " WHERE `level`=" & (crnt_class + 1) & _
                                       " ORDER BY `level`, classes_id, series_id", "", True, 0)
                ' Registers every offered display name with its key so the name chosen in the
                ' combo can be saved as a key.
                For Each r As DataRow In driver.Rows : nextKeys(r("cname").ToString) = r("cid").ToString : Next
            End If
            ' Column 4 holds the editable carte scolaire name, saved to cs_name on edit.
            dataGridView1.Rows(i).Cells(4).Value = classes_details.Rows(i)("cs_name").ToString

            ' Names, not a bound DataSource: Mono's grid combo ignores DisplayMember/ValueMember.
            For Each r As DataRow In driver.Rows : CType(dataGridView1.Rows(i).Cells(5), DataGridViewComboBoxCell).Items.Add(r("cname").ToString) : Next
            ' The stored value is a "classes_id-series_id" key; the cell shows its name.
            Dim nx() As DataRow = driver.Select("cid='" & classes_details.Rows(i)("next_cs_name").ToString.Replace("'", "''") & "'")
            ' The saved next class is shown only when its key is among this level's choices;
            ' otherwise the cell stays empty while the database value is left as it is.
            If nx.Length > 0 Then dataGridView1.Rows(i).Cells(5).Value = nx(0)("cname").ToString

            ' Column 6 shows the level used to build this row's choices.
            dataGridView1.Rows(i).Cells(6).Value = crnt_class
        Next
    End Sub


    ' EXPORT FROM SIMS TO CURRENT CARTESCOLAIRE APP
    Public Sub Button2Click(sender As Object, e As EventArgs)
        ' Reloaded so the lookups see mappings edited in the grid since the form opened.
        classesDT = getdatatable("SELECT * FROM class_series INNER JOIN classes" & _
                                  " ON (classes.id=classes_id)", "", True, 0)
        Dim clist As New List(Of String) ' List for the selected classes

        For i = 0 To dataGridView1.Rows.Count - 1
            ' Column 2 is the tick box; only ticked rows are exported.
            If dataGridView1.Rows(i).Cells(2).Value = True Then
                clist.Add(String.Format("{0}-{1}", dataGridView1.Rows(i).Cells(0).Value, dataGridView1.Rows(i).Cells(1).Value))
            End If
        Next

        ' Nothing is written and no folder is asked for when no row is ticked.
        If clist.Count = 0 Then
            MsgBox("No class was selected. Export faied")
            Exit Sub
        End If

        ExportCC_for_CS(clist)
        MsgBox("Export Complete!")
    End Sub

    ' Returns the class name in current CartesColaire app
    Public Function csClassname(c As Integer, s As Integer) As String
        ' Returns the cs_name of the first matching row, or an empty string when the pair is not
        ' in classesDT.
        Dim result As String = ""
        Dim dt As DataTable
        Dim dv As New DataView(classesDT)
        dv.RowFilter = String.Format("classes_id={0} AND series_id={1}", c, s)
        dt = dv.ToTable
        If dt.Rows.Count > 0 Then
            result = dt.Rows(0)("cs_name").ToString
        End If
        Return result
    End Function

    ' Returns the class level in SIMS
    Public Function csClassLevel(c As Integer, s As Integer) As Integer
        Dim result As Integer = 0
        Dim dt As DataTable
        Dim dv As New DataView(classesDT)
        dv.RowFilter = String.Format("classes_id={0} AND series_id={1}", c, s)
        dt = dv.ToTable
        If dt.Rows.Count > 0 Then
            ' The level text is converted to Integer on return; an unknown pair gives 0.
            result = dt.Rows(0)("level").ToString
        End If
        Return result
    End Function

    ' Returns the NextClassname in current CartesColaire App
    Public Function NextClassnameKey(c As Integer, s As Integer) As String
        Dim result As String = ""
        Dim dt As DataTable
        Dim dv As New DataView(classesDT)
        dv.RowFilter = String.Format("classes_id={0} AND series_id={1}", c, s)
        dt = dv.ToTable
        If dt.Rows.Count > 0 Then
            ' next_cs_name holds the "classes_id-series_id" key saved from the next-class combo,
            ' not a display name.
            result = dt.Rows(0)("next_cs_name").ToString
        End If
        Return result
    End Function

    ' Returns Next Class name in the CartesColaire app
    Public Function Next_csClassname(c As Integer, s As Integer) As String
        Dim nextClass, result As String
        Dim dt As DataTable
        Dim dv As DataView
        result = ""
        nextClass = NextClassnameKey(c, s)
        ' An empty key yields "". A key such as "12-3" filters classes_id=12 AND series_id=3 and
        ' returns that row's cs_name.
        If nextClass.Contains("-") Then
            Dim id() As String = nextClass.Split("-")
            dv = New DataView(classesDT)
            dv.RowFilter = String.Format("classes_id={0} AND series_id={1}", id(0), id(1))
            dt = dv.ToTable
            If dt.Rows.Count > 0 Then
                result = dt.Rows(0)("cs_name").ToString
            End If
        End If
        Return result
    End Function

    Public Sub ExportCC_for_CS(clist As List(Of String))
        ' 1. Exports Data from SIMS to the current CartesColaire app in the form of Decision sheets to be used in class council meetings
        '    export to 'SIMS2CS_Decision_<class name>.xlsx'

        Try
            Dim classids(), csName As String
            For c = 0 To clist.Count - 1
                classids = clist(c).Split("-")
                csName = csClassname(classids(0), classids(1))
                ' This check runs over every ticked class before the folder dialog, so a single
                ' class whose cs_name is shorter than two characters stops the export before any
                ' file is written.
                If csName.Length() < 2 Then
                    MessageBox.Show(Classname(classids(0), classids(1)) & " does not have corresponding cartescolaire class name")
                    Exit Sub
                End If
            Next

            Dim fbd = New FolderBrowserDialog()

            If fbd.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                Dim f1, f2, f3, filename, sql, promText, classNextCS, classnename As String
                Dim classLevel As Integer
                For c = 0 To clist.Count - 1
                    classids = clist(c).Split("-")
                    classnename = csClassname(classids(0), classids(1))
                    classNextCS = Next_csClassname(classids(0), classids(1))
                    classLevel = csClassLevel(classids(0), classids(1))
                    ' The Excel extension is added before sanitizing, so the whole file name
                    ' passes through SanitizeFilename.
                    filename = "SIMS2CS_Decision_" & SanitizeFilename(classnename & ".xlsx")
                    filename = IO.Path.Combine(fbd.SelectedPath, filename)

                    ' Coefficient-weighted term average. avg - avg + coef is coef when the term
                    ' average exists and NULL when it does not, so COALESCE turns it into 0 and
                    ' unmarked subjects drop out of the divisor. With marks 12 (coef 2) and NULL
                    ' (coef 3): 24 / 2 = 12.
                    f1 = "SUM(" & TermAvgSQL(1) & "*coef)/SUM(COALESCE(" & TermAvgSQL(1) & "-" & TermAvgSQL(1) & "+coef, 0))"
                    f2 = "SUM(" & TermAvgSQL(2) & "*coef)/SUM(COALESCE(" & TermAvgSQL(2) & "-" & TermAvgSQL(2) & "+coef, 0))"
                    f3 = "SUM(" & TermAvgSQL(3) & "*coef)/SUM(COALESCE(" & TermAvgSQL(3) & "-" & TermAvgSQL(3) & "+coef, 0))"

                    ' Divisor for the annual average: the sum of the weights of terms that have an
                    ' average. With weights 1, 1, 1 and terms 10, 14 and NULL, the annual value is
                    ' (10+14+0) / 2 = 12.
                    promText = "(if(" & f1 & " is null, 0, " & T1Weight & ")" & _
                        " + if(" & f2 & " is null, 0, " & T2Weight & ")" & _
                        " + if(" & f3 & " is null, 0, " & T3Weight & "))"

                    ' The ccd column for CurrentTerm is cast to text so codes can be replaced by
                    ' words, and nc and reason start blank for filling in. Only students with a
                    ' non-empty UID are kept, one row per student, sorted by name without regard
                    ' to case.
                    sql = "SELECT sname, UID, '" & classnename.Replace("'", "''") & "' as classname, ROUND((COALESCE(" & f1 & ", 0)*" & T1Weight & "+COALESCE(" & f2 & ",0)*" & T2Weight & "+COALESCE(" & f3 & ",0)*" & T3Weight & ")/" & promText & ",2) as ann, CONCAT(ccd" & CurrentTerm & ", '') as ccd, '' as nc, '' as reason, nt3 as comment FROM students" & _
                            " INNER JOIN (" & _
                                results(CurrentAcadYear, "", classids(0), classids(1), 0, 0) & _
                            ") X ON (students.snum = students_snum) WHERE ay=" & CurrentAcadYear & " AND (UID IS NULL OR UID = '') = FALSE GROUP BY snum ORDER BY LOWER(sname);"

                    Dim dt As DataTable = getdatatable(sql, "", True, 0)
                    Dim dr As DataRow
                    For r = 0 To dt.Rows.Count - 1
                        dr = dt.Rows(r)
                        ' Codes 4 and 7 become promoted with the mapped next class, 5 becomes
                        ' repeat in the same class, 6 becomes dismissed with no next class, and
                        ' any other code leaves the decision blank.
                        If Val(dr("ccd").ToString) = 4 Or Val(dr("ccd").ToString) = 7 Then
                            dr("ccd") = "promoted"
                            dr("nc") = classNextCS
                        ElseIf Val(dr("ccd").ToString) = 5 Then
                            dr("ccd") = "repeat"
                            dr("nc") = classnename
                        ElseIf Val(dr("ccd").ToString) = 6 Then
                            dr("ccd") = "dismissed"
                        Else
                            dr("ccd") = ""
                        End If
                    Next

                    ' Renamed by position, so these must follow the SELECT column order;
                    ' ExportDataTableToExcel finds the Decision, Next Class and Reason for
                    ' dismissal columns by these names.
                    dt.Columns(0).ColumnName = "Student Name"
                    dt.Columns(1).ColumnName = "Matricule"
                    dt.Columns(2).ColumnName = "Class"
                    dt.Columns(3).ColumnName = "Average"
                    dt.Columns(4).ColumnName = "Decision"
                    dt.Columns(5).ColumnName = "Next Class"
                    dt.Columns(6).ColumnName = "Reason for dismissal"
                    dt.Columns(7).ColumnName = "Comments"

                    ' The table name becomes the worksheet name.
                    dt.TableName = "Students"
                    ExportDataTableToExcel(dt, filename, classLevel)
                Next
            End If
        Catch ec As Exception
            MessageBox.Show(ec.Message & vbCrLf & ec.StackTrace, "Error Exporting to excel")
        End Try
    End Sub

    Private Sub ExportDataTableToExcel(dt As DataTable, filePath As String, lev As Integer)
        Using pck = New ExcelPackage()
            Dim workSheet As ExcelWorksheet = pck.Workbook.Worksheets.Add(dt.TableName)
            ' Headers go in row 1, so student data starts at row 2.
            workSheet.Cells("A1").LoadFromDataTable(dt, True)
            workSheet.Cells(workSheet.Dimension.Address).AutoFitColumns()

            ' Data validations
            Dim col = dt.Columns("Decision").Ordinal + 1

            ' Validations cover rows 2 to Rows.Count + 1, e.g. 30 students give rows 2 to 31; an
            ' empty table gets none.
            If dt.Rows.Count > 0 Then
                ' Add validation list 
                Dim valDec = workSheet.DataValidations.AddListValidation(New ExcelAddress(2, col, dt.Rows.Count + 1, col).Address)
                valDec.Formula.Values.Add("promoted")
                valDec.Formula.Values.Add("repeat")
                valDec.Formula.Values.Add("dismissed")
                valDec.Formula.Values.Add("transition")
                valDec.Formula.Values.Add("graduated")
                valDec.ShowErrorMessage = True
                valDec.ErrorTitle = "Invalid Class council Dicision"
                valDec.Error = "Please select a valid class council Decision"

                ' Next class name
                col = dt.Columns("Next Class").Ordinal + 1

                Dim classesList As New List(Of String)
                Dim dv As New DataView(classesDT)
                ' The allowed next classes are the non-empty cs_names one level up. When none
                ' exist this column gets no validation, so the Next Class column stays free-form.
                dv.RowFilter = "level = " & (lev + 1)
                Dim dt1 As DataTable = dv.ToTable
                Dim valNC As ExcelDataValidationList
                For i = 0 To dt1.Rows.Count - 1
                    Dim d As String = dt1.Rows(i)("cs_name").ToString
                    If d.Length > 0 Then
                        classesList.Add(d)
                    End If
                Next
                If classesList.Count > 0 Then
                    valNC = workSheet.DataValidations.AddListValidation(New ExcelAddress(2, col, dt.Rows.Count + 1, col).Address)
                    For i = 0 To classesList.Count - 1
                        valNC.Formula.Values.Add(classesList(i))
                    Next
                    valNC.ShowErrorMessage = True
                    valNC.ErrorTitle = "Invalid Class name"
                    valNC.Error = "Please select a valid class name from the list"
                End If

                ' Reason for dismissal (academics, conduct, absences, age)
                col = dt.Columns("Reason for dismissal").Ordinal + 1
                ' Unlike Decision, this list applies to every data row whatever its decision.
                Dim valRFD = workSheet.DataValidations.AddListValidation(New ExcelAddress(2, col, dt.Rows.Count + 1, col).Address)
                valRFD.Formula.Values.Add("academics")
                valRFD.Formula.Values.Add("conduct")
                valRFD.Formula.Values.Add("absences")
                valRFD.Formula.Values.Add("age")
                valRFD.ShowErrorMessage = True
                valRFD.ErrorTitle = "Invalid Dismissal Reason"
                valRFD.Error = "Please select from the list"
            End If

            Dim excelFile = New FileInfo(filePath)
            pck.SaveAs(excelFile)

        End Using
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears a cell to DBNull when the grid reports an error for a value it cannot show or parse.
    ''' </summary>
    Public Sub DataGridView1DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        If (e.Exception IsNot Nothing) Then
            dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DBNull.Value
        End If
    End Sub

    Public Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        Try
            ' Columns 4 and 5 are the editable mapping columns; 0 to 3 hold keys, the tick box and
            ' the display name.
            If e.ColumnIndex > 3 Then
                Dim fieldtuple As String = "{0} = '{1}'"
                Dim fieldvalue As String = ""

                ' Nothing and DBNull are saved as an empty string.
                If dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing Then
                    If dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot DBNull.Value Then
                        fieldvalue = dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                End If

                Select Case e.ColumnIndex
                    Case 4
                        fieldtuple = String.Format(fieldtuple, "cs_name", fieldvalue.Replace("'", "''"))
                    Case 5
                        ' The combo holds a display name; it is mapped back to its key, and an
                        ' unknown name is saved as empty.
                        fieldvalue = If(nextKeys.ContainsKey(fieldvalue), nextKeys(fieldvalue), "")
                        fieldtuple = String.Format(fieldtuple, "next_cs_name", fieldvalue.Replace("'", "''"))
                End Select

                ' The row is identified by the key values held in columns 0 and 1.
                Dim sql As String = String.Format("UPDATE class_series SET {0} WHERE classes_id={1} AND series_id={2}", fieldtuple, dataGridView1.Rows(e.RowIndex).Cells(0).Value, dataGridView1.Rows(e.RowIndex).Cells(1).Value)
                DBSQL(sql, "", True)
            End If
        Catch ec As Exception
            MessageBox.Show(ec.Message)
        End Try
    End Sub
End Class
