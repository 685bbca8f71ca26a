' Loads marks from an Excel workbook into one grid per accepted worksheet, checks each row against
' the student database, and writes the accepted marks into the results table. Import opens the
' file and builds the grids, then Timer3 starts the second background worker, which validates
' every row and writes a verdict into the last two columns. The single-tab and all-tabs buttons
' start the first background worker, which saves only rows whose verdict reads OK and records the
' outcome in each row's status cell. Both workers do their grid work on the form thread through
' Invoke. They share the completed flag that Timer1 polls to toggle the progress display and the
' buttons. The academic-year lock decides whether one mark column (mk) or the current term's three
' columns (ct-1 to ct+1) are checked and saved.
Imports System.IO
Imports System.Data.OleDb
Imports System.Environment
Imports System.Windows.Forms
Imports OfficeOpenXml
Imports System.Data.SQLite
Imports System.Threading

Public Partial Class ImportWorkbook
    ''' <summary>
    ''' Becomes True after the first row that SaveMarks reports as written; nothing in this class
    ''' resets it.
    ''' </summary>
    Public affected As Boolean = False
    ''' <summary>
    ''' When non-empty, every worksheet whose numeric header passes must carry exactly this value in
    ''' cell G1, or the whole import stops.
    ''' </summary>
    Public teacher As String = ""
    Dim tabs() As DataGridView
    ''' <summary>
    ''' Index of the tab saved by the single-tab import; Button2Click copies the selected tab index
    ''' into it before the worker starts.
    ''' </summary>
    Dim CurTab As integer = 0
    ''' <summary>
    ''' Grid column of the single mark column used when the year is locked; ImportWorkbookLoad
    ''' replaces this starting value by mapping the current sequence or exam to its grid column.
    ''' </summary>
    dim mk as integer = 1 + DBmodule.CurrentSeq
    ''' <summary>
    ''' True means only the mk column is checked and saved, False means the current term's three
    ''' columns are. It starts True and stays True unless the profile row says otherwise.
    ''' </summary>
    Dim lock As Boolean = true
    ''' <summary>
    ''' Middle grid column of the current term's group, whose columns are ct-1, ct and ct+1; 3
    ''' matches term 1, giving columns 2, 3 and 4 (1st Seq, 2nd Seq, Exam 1).
    ''' </summary>
    Dim ct as integer = 3
    dim  filename As String=""
    ''' <summary>
    ''' Chooses between saving every tab (True) and only CurTab (False) in BackgroundWorker1DoWork.
    ''' </summary>
    dim ImportAll as boolean = true
    ''' <summary>
    ''' False while a worker is running or about to run; Timer1Tick then shows the progress display
    ''' and disables both import buttons.
    ''' </summary>
    dim completed as boolean = true
    dim progress as integer = 0
    ''' <summary>
    ''' Fixes the form size at 1000 by 650 after the designer layout has been applied.
    ''' </summary>
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent
        Me.width = 1000
        Me.Height=650
    End Sub
    Sub ImportWorkbookLoad(sender As Object, e As EventArgs)
        ' The lock is read first because ct is only recomputed when the year is unlocked; with no
        ' profile row, or any value other than False, the lock stays on.
        lock = true
        dim dt as new DataTable()
        DBmodule.LoadDatatable(dt, "profile", "", "", "acadyear_lock")
        If dt.Rows.count>0
            If dt.Rows(0).Item(0) = false Then lock = false
        End If
        If Not lock Then
            ct = DBmodule.CurrentTerm
            ' Multiplying the term by 3 gives the middle column of that term's group: term 2 gives
            ' 6, so columns 5, 6 and 7 (3rd Seq, 4th Seq, Exam 2).
            ct = 3 * ct
        End If
        Me.BackColor = DBmodule.clor
        DBmodule.FormStyle(Me, "")
        ' Grid columns run Matricule, Name, S1, S2, e1, S3, S4, e2, S5, S6, e3, so the sequence
        ' numbers skip the exam columns: sequence 4 maps to column 6 and sequence 5 to column 8.
        Select Case DBmodule.CurrentSeq
        Case 1
            mk =  2
        Case 2
            mk = 3
        Case 3
            mk = 5
        Case 4
            mk = 6
        Case 5
            mk = 8
        Case 6
            mk = 9
        End Select
        ' In exam mode the current term's exam column overrides the sequence column, for example
        ' term 3 gives column 10 (Exam 3).
        If DBmodule.exm Then
            select case DBmodule.CurrentTerm
                Case 1
                    mk = 4
                Case 2
                    mk = 7
               case 3
                    mk = 10
            End Select
        End If
        ' Clearing the pages keeps each tab's index equal to the number in its grid's name, which
        ' the workers rely on when they look up "dgv" & index.
        tabControl1.TabPages.Clear
    End Sub

    ''' <summary>
    ''' Reads the chosen .xlsx with EPPlus and adds one tab and grid per worksheet whose row-1
    ''' header passes the checks, then enables the timers that start validation.
    ''' </summary>
    Private Sub Import ()

        Try
            Dim file As New OpenFileDialog()
            file.Filter="Excel File(*.xlsx)|*.xlsx"
            file.FilterIndex = 1
            If file.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                FileName = file.FileName
                Try
                ' FileShare.ReadWrite lets the file be opened even while another program holds it
                ' open for writing.
                Using stream As New FileStream(FileName,FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using package As New ExcelPackage(stream)
                    ' sheetNo counts only accepted sheets, so it, not j, is the tab and grid
                    ' index.
                    dim sheetNo as integer = 0
                        for j = 1 to package.Workbook.Worksheets.count
                            Dim ws As ExcelWorksheet = package.Workbook.Worksheets(j)
                            Try
                                dim id = True
                                Try
                                    ' Header cells C1 to F1 (level, option, the third Classname
                                    ' argument and subject id) must each be a positive number;
                                    ' otherwise id is cleared and the sheet is skipped rather than
                                    ' rejected.
                                    For n As Integer = 3 To 6 Step 1
                                        If Val(ws.Cells(1, n).Text) <= 0 Then
                                            id=false
                                        End If    
                                    Next
                                    ' An empty H1 abandons the whole import: Exit Sub leaves the
                                    ' Using blocks, so no later sheet is read and the validation
                                    ' timers are never enabled.
                                    If ws.Cells(1, 8).Text = "" Then
                                        MsgBox("The workbook you are trying to import does not meet the current compartibility standards.", MsgBoxStyle.Critical, "Unauthorised operation")
                                        Exit Sub
                                    End If
                                    ' The owner check applies only when teacher is set and the
                                    ' numeric header passed; a mismatch aborts the whole import,
                                    ' not just this sheet.
                                    If Not teacher = "" And id Then
                                        Try
                                            If Not ws.Cells(1, 7).Text = teacher Then 
                                                MsgBox("The workbook you are trying to import does not belong to you.", MsgBoxStyle.Critical, "Unauthorised operation")
                                                Exit Sub
                                            End if
                                        Catch Ex As Exception
                                            ' If reading G1 throws, the form is closed as well as
                                            ' the import being abandoned.
                                            MsgBox("The workbook you are trying to import does not belong to you.",MsgBoxStyle.Critical,"Unauthorised operation")
                                            Me.Close
                                            Exit Sub
                                        End Try
                                    End If
                                Catch ex As Exception
                                    ' Any other failure in these header checks only marks the
                                    ' sheet as unusable.
                                    id = false
                                End Try
                                ' CDbl throws on a non-numeric A1; the per-sheet Catch below shows
                                ' that error and the loop moves on to the next sheet.
                                If CDbl (ws.Cells(1, 1).Text)  = DBmodule.CurrentAcadYear And id Then
                                    Dim subjid As Integer = CInt(ws.Cells(1, 6).Text)
                                    ' The tab is added before the grid so that TabPages(sheetNo)
                                    ' below refers to this new page.
                                    tabControl1.TabPages.Add(ws.Name)
                                    Dim dgv As New DataGridView()
                                    ' Both workers find this grid again by the name "dgv" &
                                    ' sheetNo. The Tag carries the subject id used in every query.
                                    dgv.name = "dgv" & CStr(sheetNo)
                                    dgv.tag = CInt(subjid)
                                    ' Columns 0 and 1 identify the student, 2 to 10 hold marks in
                                    ' sheet order, 11 receives the validation verdict and 12 the
                                    ' save status; the workers address the last two as Count-2 and
                                    ' Count-1.
                                    dgv.Columns.Add("Matricule", "Reg. No.")
                                    dgv.Columns.Add("Nm", "Name of Student")
                                    dgv.Columns.Add("S1", "1st Seq")
                                    dgv.Columns.Add("S2", "2nd Seq")
                                    dgv.Columns.Add("e1", "Exam 1")
                                    dgv.Columns.Add("S3", "3rd Seq")
                                    dgv.Columns.Add("S4", "4th Seq")
                                    dgv.Columns.Add("e2", "Exam 2")
                                    dgv.Columns.Add("S5", "5th Seq")
                                    dgv.Columns.Add("S6", "6th Seq")
                                    dgv.Columns.Add("e3", "Exam 3")
                                    dgv.Columns.Add("cmt", "Comment")
                                    dgv.Columns.Add("stat", "Status")
                                    Dim lvl As Integer = ws.Cells(1, 3).Text
                                    Dim opt As Integer = ws.Cells(1, 4).Text
                                    ' The exam columns (4, 7 and 10) are hidden when that exam
                                    ' carries no weight for this class and subject. SaveMarks
                                    ' skips hidden cells, so their values are never written in
                                    ' unlocked mode.
                                    For d As Integer = 2 To 12 Step 1
                                        dgv.Columns(d).Width = 75
                                        select case d
                                            Case 4
                                                If DBmodule.ExamPercent(lvl, opt, subjid, "ex1") = 0 Then dgv.Columns(d).Visible = false
                                            Case 7
                                                If DBmodule.ExamPercent(lvl, opt, subjid, "ex2") = 0 Then dgv.Columns(d).Visible = false
                                            Case 10
                                                If DBmodule.ExamPercent(lvl, opt, subjid, "ex3") = 0 Then dgv.Columns(d).Visible = false
                                        End Select
                                    Next
                                    dgv.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                                    dgv.BorderStyle = BorderStyle.Fixed3D
                                    dgv.RowHeadersVisible = False
                                    dgv.EnableHeadersVisualStyles = false
                                    Dim col as new Padding()
                                    col.Top = 3
                                    col.Bottom = 3
                                    dgv.ColumnHeadersDefaultCellStyle.Padding = col
                                    dgv.ColumnHeadersHeight = 35
                                    dgv.AllowUserToAddRows = false
                                    dgv.AllowUserToDeleteRows = false
                                    dgv.AllowUserToOrderColumns = false
                                    dgv.AllowUserToResizeColumns = false
                                    dgv.AllowUserToResizeRows = false
                                    ' Gold marks the columns that will be checked and saved: the
                                    ' term's three columns when unlocked, for example 2, 3 and 4
                                    ' in term 1, otherwise the single mk column.
                                    If lock = False Then
                                        dgv.Columns(ct + 1).DefaultCellStyle.BackColor = Color.Gold
                                        dgv.Columns(ct).DefaultCellStyle.BackColor = Color.Gold
                                        dgv.Columns(ct - 1).DefaultCellStyle.BackColor = Color.Gold
                                    Else
                                        dgv.Columns(mk).DefaultCellStyle.BackColor = Color.Gold
                                    End If
                                    dgv.Dock = DockStyle.Fill
                                    tabControl1.TabPages(sheetNo).Controls.Add(dgv)
                                    ReDim tabs(sheetNo)
                                    tabs(sheetNo) = dgv
                                    Dim title As String = ""
                                    ' The tooltip chains lookups from class id to section id to
                                    ' section identifier, then adds the class and subject names.
                                    title = "SECTION: " & DBmodule.Dlookup("identifier","sections","id=" & DBmodule.Dlookup("sections_id","classes","id="&CStr(lvl),False),False)
                                    title &="" & Chr(13) & Chr(10) & "CLASS: " & _
                                    DBmodule.Classname(lvl,opt,CInt(ws.Cells(1,5).Text))
                                    title &= "" & Chr(13) & Chr(10) & "SUBJECT: " & _
                                    DBmodule.Dlookup("subject_title","subjects","id="&CStr(subjid),False)
                                    tabControl1.TabPages(sheetNo).ToolTipText = title
                                    ' A sheet with no used range still gets a tab, with an empty
                                    ' grid, and leaves the import buttons as they were.
                                    If Not ws.Dimension Is Nothing Then
                                        Dim rswrk As Integer = ws.Dimension.Rows
                                        Dim text As String=""
                                        ' H1 is non-empty, so the used range starts at row 1 and
                                        ' Dimension.Rows equals the last used row number; sheet
                                        ' row 6 becomes grid row 0.
                                        For i As Integer = 6 To rswrk Step 1
                                            dgv.Rows.Add()
                                            ' Sheet columns A to K are copied as text into grid
                                            ' columns 0 to 10, and the verdict and status columns
                                            ' start empty.
                                            For c As Integer = 1 To 11 Step 1
                                                text = ws.Cells(i, c).Text
                                                dgv.Rows(i - 6).Cells(c - 1).Value = text
                                            Next
                                        Next
                                        button2.Enabled = True
                                        button3.Enabled = true
                                    End If
                                    ' Incremented only for accepted sheets, keeping grid names,
                                    ' tab indexes and sheetNo in step.
                                    sheetNo+=1
                                Else
                                    ' Sheets without a positive number in A1 are skipped silently.
                                    ' Only sheets that look like mark sheets but have a bad header
                                    ' or another year produce this message.
                                    If Val (ws.Cells(1, 1).Text)  > 0 Then 
                                        MessageBox.Show("One or more Worksheets are found to have invalid format or are NOT for the current academic year.")
                                    End If
                                End If
                            Catch ex As Exception
                                MessageBox.Show(ex.Message,"Woorkbook Import Error")
                            Finally
                            End Try
                        next
                End Using
                End Using
                Catch ex As Exception
                    MessageBox.Show(ex.Message,"Error Opening Workbook")
                End Try
            Else
                MsgBox("No file selected.")
                Close
            End If
            ' Timer1 starts polling completed, and Timer3 fires once to run the validation pass
            ' over the grids just built.
            timer1.Enabled = true
            timer3.Enabled = true
        Catch ex As Exception
            MessageBox.Show (ex.Message,"Error Opening file")
        End Try
    End Sub
    
    ''' <summary>
    ''' Saves only the selected tab; with no selection the index is -1 and falls back to the first
    ''' tab. Timer1 keeps this button disabled while completed is False, which helps keep
    ''' RunWorkerAsync from being called on a busy worker.
    ''' </summary>
    Sub Button2Click(sender As Object, e As EventArgs)
        CurTab = tabControl1.SelectedIndex
        If CurTab < 0 Then CurTab = 0
        If CurTab >= 0 Then
            ImportAll = false
            completed = false
            label3.Visible = True
            progressBar1.visible = True
            backGroundWorker1.RunWorkerAsync
        End If
    End Sub
    
    ''' <summary>
    ''' Same as Button2Click but saves every tab; ImportAll tells the worker which range of tabs to
    ''' walk.
    ''' </summary>
    Sub Button3Click(sender As Object, e As EventArgs)
        label3.Visible = True
        progressBar1.visible = True
        completed = false
        ImportAll = True
        backGroundWorker1.RunWorkerAsync
    End Sub
    
    Sub Button1Click(sender As Object, e As EventArgs)
        Close
    End Sub
    
    Sub TabControl1SelectedIndexChanged(sender As Object, e As EventArgs)
        
    End Sub
    ''' <summary>
    ''' Writes one grid row through SaveMarks and records the outcome in the row's last column; i is
    ''' that status column and i-1 the verdict column set during validation.
    ''' </summary>
    Sub save (dgv As DataGridView, r As Integer)
        Dim i As Integer = dgv.Columns.Count - 1
        Try
            With dgv.Rows(r)
                ' Only rows that validation marked OK are saved. Rows marked Null or Invalid data
                ' are left untouched, including their status text.
                If .Cells(i - 1).value = "OK" Then
                    Dim marks as decimal = 0
                    ' In unlocked mode marks stays 0 and is unused, because SaveMarks reads the
                    ' three term cells straight from the row.
                    If lock = True Then
                        marks = CDec(.Cells(mk).Value)
                    End If
                    ' dgv.Tag holds the subject id stored when the grid was built. A False return
                    ' from RunQuery is reported as a failed import.
                    If SaveMarks(.Cells(0).value.ToString, CInt(dgv.Tag), marks,dgv.Rows(r)) Then
                        .Cells(i).Value = "Successfull"
                        .Cells(i).Style.BackColor=Color.Green
                        .Cells(i).ToolTipText = "Successfull"
                        affected = True
                    Else
                        .Cells(i).Value = "Failed to import"
                        .Cells(i).Style.BackColor=Color.Red
                        .Cells(i).ToolTipText = "Failed to import" & Chr(13) & Chr(10) & "This can be caused by system trying to create duplicate data or connection loss"
                    End If
                End if
            End With
        Catch ex As Exception
            ' Any exception, such as a non-numeric mark reaching CDec, is shown in the status cell
            ' instead of stopping the save loop.
            With dgv.Rows(r)
                .Cells(i).Value = "Failed to import"
                .Cells(i).Style.BackColor=Color.Red
                .Cells(i).ToolTipText = ex.Message
            End With
        End Try
    End Sub
    
    ''' <summary>
    ''' Builds and runs one UPDATE on results for this student, subject and the current academic
    ''' year, doubling any quotes in the registration number. The mk parameter shadows the form
    ''' field and is only used in locked mode.
    ''' </summary>
    Function SaveMarks (snum As String, subjid As Integer, mk As Decimal, dgr as datagridviewRow) As Boolean
        
        If lock Then
            Dim qry As String
            ' In locked mode the term's exam column is set when exam_p is positive and exm is on,
            ' otherwise the current sequence column: a term 2 exam writes exam2, while sequence 3
            ' writes seq3.
            If exam_p > 0 And exm Then
                qry = "UPDATE results SET exam" & CurrentTerm & "=" & DBmodule.Regionalize(mk.ToString) & "" & _
                "  WHERE subjects_id = " & CStr(subjid) & " AND registration_acadyears_id = " & CurrentAcadYear & _
                " AND registration_students_snum = '" & Replace(snum, "'", "''") & "';"
            Else
                qry = "UPDATE results SET seq" & CurrentSeq & "=" & DBmodule.Regionalize(mk.ToString) & "" & _
                "  WHERE subjects_id = " & CStr(subjid) & " AND registration_acadyears_id = " & CurrentAcadYear & _
                " AND registration_students_snum = '" & Replace(snum, "'", "''") & "';"
            End If
            Return DBmodule.RunQuery(qry, False, False)
        Else
            Dim qry As String = "UPDATE results SET "
            Dim part As String = ""
            ' Each of the term's three grid columns maps to a results column: ct-1 to
            ' seq(2*term-1), ct to seq(2*term) and ct+1 to exam(term). For term 3 (ct = 9),
            ' columns 8, 9 and 10 become seq5, seq6 and exam3.
            For j As Integer = ct - 1 To ct + 1 Step 1
                Dim val As String
                ' Empty cells, and cells painted red by validation because their mark was invalid,
                ' are left out so the stored value is not overwritten.
                If dgr.Cells(j).Value is Nothing or dgr.Cells(j).Value is DBNull.Value or dgr.Cells(j).Style.BackColor = Color.Red Then
                    val = ""
                Else
                    val = dgr.Cells(j).Value.ToString
                    Dim marks as decimal
                    If val <> "" AndAlso decimal.TryParse(val,marks) Then
                        val = DBmodule.Regionalize(marks.ToString)
                        select case j
                            Case ct -1
                                val = "seq" & (2 * CurrentTerm -1)   & " = " & val
                            case ct
                                val = "seq" & (2 * CurrentTerm)  & " = " & val
                            Case ct+1
                                val = "exam" & CurrentTerm & " = " & val
                        End select
                    End If
                End if
                ' Hidden exam columns are skipped and the parts are joined with commas, so a row
                ' with only the 2nd sequence filled produces a SET list with just that one column.
                If dgr.Cells(j).Visible and val.length  > 0 Then
                    If part.Length > 0 Then
                        part &= ", " & val
                    Else
                        part = val
                    End If
                End If
            Next
            qry &= part
            
            ' The WHERE clause matches the same student, subject and year that StudExists checked
            ' during validation.
            qry &= "  WHERE subjects_id = " & CStr(subjid) & " AND registration_acadyears_id = " & CurrentAcadYear & _
                " AND registration_students_snum = '" & Replace(snum, "'", "''") & "';"
            Return DBmodule.RunQuery(qry, False, False)
        End if
        
    End Function
    
    ''' <summary>
    ''' Runs on a background thread. It first totals the rows to be saved for the percentage, then
    ''' saves each row on the form thread, checking for cancellation after every row.
    ''' </summary>
    Sub BackgroundWorker1DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim M As Long = 0
        Dim n As Long = 0
        Try
            Dim s, r as integer
            If ImportAll then
                s = 0
                r = tabControl1.TabPages.Count - 1
            Else
                s = CurTab
                r = s
            End If
            for j = s to r
                Dim dgv as DataGridview = tabControl1.TabPages(j).Controls.Item("dgv" & j)    
                ' M is the denominator of the progress percentage; the division below happens only
                ' inside a row loop, so M is at least 1 there.
                M = M + dgv.Rows.Count 
            Next
            for j = s to r
                Try
                    Dim dgv as DataGridview = tabControl1.TabPages(j).Controls.Item("dgv" & j) 
                    For i = 0 To dgv.Rows.Count - 1 Step 1
                        ' The grid belongs to the form's thread, so its rows are written there.
                        Me.Invoke(Sub() save(dgv,i))
                        ' percentDone is computed before n is incremented, so with 4 rows the
                        ' reports are 0, 25, 50 and 75.
                        Dim percentDone As Integer = CInt(n * 100 / M)
                        n = n + 1
                        backgroundWorker1.ReportProgress(percentDone, "Running... " & n)
                        If (backgroundWorker1.CancellationPending) Then
                            e.Cancel = True
                            backgroundWorker1.ReportProgress(percentDone, "Canceling... ")
                            ' Exit For leaves only this grid's row loop; the outer loop still
                            ' moves on to the next tab.
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    MessageBox.Show(ex.Message,"Error saving . . . ")
                End Try
            Next
        Catch ex As Exception
            ' Rethrowing hands the exception to RunWorkerCompleted through e.Error, where its
            ' message is shown.
            Throw
        End Try
        If (backgroundWorker1.CancellationPending) Then
            e.Cancel = True
            backgroundWorker1.ReportProgress(100, "Canceled")
        End If
        n  = 0
        M = 0
    End Sub
    
    ''' <summary>
    ''' Progress from the save worker is not displayed; the label and bar keep the last values set
    ''' during validation.
    ''' </summary>
    Sub BackgroundWorker1ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
		
	End Sub
    Sub BackgroundWorker1RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If Not e.Error Is Nothing Then
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
            MessageBox.Show("Task cancelled!")
        Else
            MessageBox.Show("Task completed!")
        End If
        ' Setting completed lets the next Timer1 tick hide the progress display and re-enable both
        ' import buttons.
        completed = True
    End Sub
    
    ''' <summary>
    ''' Validation pass over every grid that fills the verdict (Count-2) and status (Count-1)
    ''' columns that save relies on. sc means the row cannot be imported, vf means it has no mark
    ''' and will be ignored, and cm holds the reason shown to the user.
    ''' </summary>
    Sub BackgroundWorker2DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim percentDone As Integer = 0
        Dim sc As Boolean = false
        Dim vf As Boolean = false
        Dim M As Long = 0
        Dim n As Long = 0
        Try
            Dim j, cols As Integer
            For j= 0 To tabControl1.TabPages.Count - 1 Step 1
                Dim dgv As DataGridView = tabControl1.TabPages(j).Controls.Item("dgv" & j)
                M = M + dgv.Rows.Count 
            Next
            
            For j = 0 To tabControl1.TabPages.Count - 1 Step 1
                Dim dgv As DataGridView = tabControl1.TabPages(j).Controls.Item("dgv" & j)
                cols = dgv.Columns.Count - 1
                For r = 0 To dgv.Rows.Count - 1 Step 1
                    Try
                        ' sc and cm are reset for each row, and vf is reassigned on every path
                        ' that reaches the verdict.
                        sc = False
                        Dim cm As String = ""
                        ' The row's cells are read and marked on the form's thread, which owns the grid.
                        Me.Invoke(Sub()
                        With dgv.Rows(r)
                            Try
                                ' A missing registration number is looked up from the name; if no
                                ' student matches, the row cannot be imported.
                                If .Cells(0).Value.ToString = "" AndAlso .Cells(1).Value.ToString <> "" Then
                                    .Cells(0).Value = findNum(.Cells(1).Value.ToString)
                                    If .Cells(0).Value.ToString = "" Then
                                        sc = True
                                    End If
                                End If
                            Catch Ex As Exception
                                MessageBox.Show(Ex.Message,"Find Registration number error")
                            End Try
                            Try
                                ' A missing name is likewise filled in from the registration
                                ' number.
                                If .Cells(1).Value.ToString = "" Then
                                    .Cells(1).Value = findName(.Cells(0).Value.ToString)
                                    If .Cells(1).Value.ToString = "" Then
                                        sc = True
                                    End If
                                End If
                            Catch ex As Exception
                                MessageBox.Show (ex.Message,"Find name error")
                            End Try
                            Try
                                ' The student must already have a results row for this subject and
                                ' year, because saving only updates existing rows.
                                If Not sc And Not StudExists(.Cells(0).Value.ToString, CurrentAcadYear,CInt(dgv.Tag)) Then
                                    sc = True
                                    cm = ": Student Not in Subject List"
                                End If
                            Catch ex as Exception
                                MessageBox.Show (ex.Message,"Find Err error")
                            End Try
                            Try
                                Dim mk As String = ""
                                ' Locked mode checks only the mk column: an empty cell means the
                                ' row is ignored, and 0 to 20 means OK. A non-numeric value such
                                ' as abc makes CDec throw before IsNumeric is reached, landing in
                                ' the Catch that reports an unrecognized numerical value.
                                If lock Then
                                    Try
                                        mk = .Cells(Me.mk).Value.ToString
                                    Catch Ex As Exception
                                        mk = ""
                                    End Try
                                    If mk  = "" Then
                                        vf  = True
                                        GoTo mknull
                                    End If
                                    If CDec(mk) >= 0 And CDec(mk) <= 20 And IsNumeric(mk) Then
                                        vf = False
                                    Else
                                        vf = True
                                        sc = True
                                        cm = ": Invalid Mark"
                                    End If
                                    ' GoTo skips the term-column checks, which apply only in
                                    ' unlocked mode.
                                    goto mknull
                                End If
                                
                                Dim lm = False
                                vf = False
                                ' Unlocked mode checks the term's three columns one by one,
                                ' colouring valid marks light green and invalid ones red. An
                                ' invalid cell sets cm but not sc, so a row with at least one
                                ' valid mark still becomes OK, and SaveMarks later leaves its red
                                ' cells out.
                                For i As Integer = ct - 1 To ct + 1 Step 1
                                    Dim mkText As String = ""
                                    If .Cells(i).Value is Nothing Or  .Cells(i).Value is DBNull.value Then
                                        mkText = ""
                                    Else
                                        mkText = .Cells(i).Value.ToString
                                    End If
                                    If mkText <> "" Then
                                        Dim mka As Decimal
                                        If Decimal.TryPArse(mkText, mka) Then
                                            If mka >= 0 And mka <= 20 Then
                                                lm = True
                                                .Cells(i).Style.BackColor=Color.LightGreen 
                                            Else
                                                cm = ": Invalid Mark"
                                                .Cells(i).Style.BackColor=Color.Red
                                                .Cells(i).ToolTipText = "Error: Mark out of range"
                                            End If
                                        Else
                                            cm = ": Invalid Mark"
                                            .Cells(i).Style.BackColor=Color.Red
                                            .Cells(i).ToolTipText = "Error: Invalid Mark"
                                        End If
                                    End If
                                Next
                                ' With no valid mark at all, the row is treated as empty: vf is
                                ' set and sc is cleared, so the verdict becomes Null and save
                                ' skips the row.
                                If Not lm Then
                                    vf = True
                                    sc = False
                                End If
mknull:
                            Catch ex as Exception
                                sc = True
                                cm = ": Unrecognized numerical value"
                                MessageBox.Show (ex.Message,"Find Err error2")
                            End Try
                            Try
                                ' OK with Pending is the only verdict and status pair that save
                                ' writes; Null with Ignore and Invalid data are skipped.
                                If Not sc Then
                                    If vf Then
                                        .Cells(cols -1).Value = "Null"
                                        .Cells(cols).Value ="Ignore"
                                        .Cells(cols).ToolTipText = "Pending but will be ignored"
                                    Else
                                        .Cells(cols -1).Value = "OK"
                                        .Cells(cols).Value = "Pending"
                                        .Cells(cols).ToolTipText = "Pending"
                                    End If
                                    .Cells(cols - 1).Style.BackColor = Color.White
                                    .Cells(cols).Style.BackColor = Color.White
                                    ' The name cell's tooltip confirms which student the
                                    ' registration number resolved to.
                                    .Cells(1).ToolTipText="Bearer of " & .Cells(0).Value  & ": " & findName(.Cells(0).Value)
                                Else
                                    .Cells(cols -1).Value = "Invalid data"
                                    .Cells(cols).Value = "cannot import" & cm
                                    .Cells(cols - 1).Style.BackColor = Color.Red
                                    .Cells(cols).Style.BackColor = Color.Red
                                    .Cells(cols).ToolTipText = "Cannot import" & cm
                                    .Cells(1).ToolTipText=""
                                End If
                            Catch Ex As Exception
                                MessageBox.Show (Ex.Message,"Find Err error")
                            End Try
                        End With
                        End Sub)
                    Catch Ec As Exception
                        msgbox(EC.Message,MsgBoxStyle.Information,"Error Process Data")
                    End Try

                    ' Same progress scheme as the save worker; these reports drive the label and
                    ' bar through BackgroundWorker2ProgressChanged.
                    percentDone = CInt(n * 100 / M)
                    n+=1
                    backgroundWorker2.ReportProgress(percentDone, "Running... " & n)
                    If (backgroundWorker2.CancellationPending) Then
                        e.Cancel = True
                        backgroundWorker2.ReportProgress(percentDone, "Canceling... ")
                        ' Exit For leaves only this grid's rows; the check after the loops marks
                        ' the run as cancelled.
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            MessageBox.Show (ex.Message,"Error Processing Marks")
        End Try
        M = 0
        n = 0
        If (backgroundWorker2.CancellationPending) Then
            e.Cancel = True
            backgroundWorker2.ReportProgress(percentDone, "Canceling... ")
            Exit Sub
        End If
    End Sub
    
    Sub BackgroundWorker2RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Only clears the busy flag; unlike the save worker, no message is shown.
        completed = True
    End Sub
    
    ''' <summary>
    ''' Called once from Timer3Tick after Import has built the grids.
    ''' </summary>
    Private Sub process()
        completed = False
        backGroundWorker2.RunWorkerAsync
    End Sub

    ''' <summary>
    ''' Counts results rows for this student, year and subject; any count above zero means the
    ''' student takes the subject that year.
    ''' </summary>
    Function StudExists (sid As String, ay As Integer, subj as Integer) As Boolean
        Dim ex As Boolean = False
        If DBmodule.Dcount("results","subjects_id="&CStr(subj)& " AND registration_acadyears_id="&CStr(ay)& " AND registration_students_snum='"&Replace(sid, "'", "''") & "'" ,"*", False, True) > 0 Then ex = true
        Return ex
    End Function

    ''' <summary>
    ''' Tries an exact, case-insensitive match on the trimmed name first, then a prefix match on its
    ''' first three quarters. A 9-character name gives 3*9/4 = 6.75, stored in the Integer as 7, so
    ''' its first 7 letters followed by % are matched.
    ''' </summary>
    Function findNum (sname As String) As String
        Dim rs As String = ""
        rs = DBmodule.Dlookup("snum","students","lcase(sname)='" & Replace(LCase (Trim(sname)), "'", "''") & "'", False)
        If rs = "" Then
            Dim val as integer = 3*Trim(sname).length / 4
            rs = DBmodule.Dlookup("snum","students","lcase(sname) like '" & Replace(Strings.Left (LCase (Trim(sname)),val ), "'", "''") & "%'", False)
        End If
        Return rs
    End Function
    ''' <summary>
    ''' Returns the student name for a registration number; it is used both to fill empty name cells
    ''' and to build the confirmation tooltip.
    ''' </summary>
    Function findName (sid As String) As String
        Dim rs As String = ""
        rs = DBmodule.Dlookup("sname","students","snum='" & Replace(sid, "'", "''") & "'", False)
        Return rs
    End Function

    ''' <summary>
    ''' Runs on the form thread at each tick, so the buttons and progress display follow completed
    ''' within one timer interval.
    ''' </summary>
    Sub Timer1Tick(sender As Object, e As EventArgs)
        If completed = True Then
            label3.Visible = false
            progressBar1.visible = false
            button2.Enabled = True
            button3.Enabled = True
        Else
            label3.Visible = True
            progressBar1.visible = True
            button2.Enabled = false
            button3.Enabled = false
        End If
    End Sub
    
    ''' <summary>
    ''' Disables itself before calling Import so the file dialog opens only once per enabling.
    ''' </summary>
    Sub Timer2Tick(sender As Object, e As EventArgs)
        timer2.Enabled = false
        Import
    End Sub
    
    Sub BackgroundWorker2ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
		label3.Text = "Processing... " & e.ProgressPercentage.ToString() & "%"
		progressBar1.Value = e.ProgressPercentage.ToString()
	End Sub
    
    ''' <summary>
    ''' Fires once after Import enables it and starts the validation pass.
    ''' </summary>
    Sub Timer3Tick(sender As Object, e As EventArgs)
        Timer3.Enabled = false
        process 
    End Sub
    
    Sub Timer4Tick(sender As Object, e As EventArgs)
        If completed Then
        End If
    End Sub
    
    ''' <summary>
    ''' Requests cancellation from both workers, and each stops when it next checks
    ''' CancellationPending after the row it is on. The close itself is not held back.
    ''' </summary>
    Sub ImportWorkbookFormClosing(sender As Object, e As FormClosingEventArgs)
        backGroundWorker1.CancelAsync()
        backGroundWorker2.CancelAsync()
    End Sub
End Class
