Imports System.Data

''' <summary>
''' Form for copying subjects
''' </summary>
Partial Public Class CopySubjectsTo
    ''' <summary>
    ''' Set to True only after the transaction commits, so the caller can read it after the form
    ''' closes to know whether anything was copied.
    ''' </summary>
    Public Ok As Boolean = False
    Private DT As DataTable = New DataTable  'Table for all classes
    ''' <summary>
    ''' The caller sets these four fields before showing the form. Every ticked class receives the
    ''' same values.
    ''' </summary>
    Public SubjID As Integer = 0 '-- the subject ID of the subject being copied
    Public SubjType As Integer = 0 '-- the Subject Type of the subject being copied
    Public SubjStatus As Integer = 0 ' -- the status of the subject being copied
    Public SubjCoef As Single = 1 ' -- the coefficient of the subject being copied

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Loads the form
    ''' </summary>
    ''' <param name="sender">Object calling this sub</param>
    ''' <param name="e">Event</param>
    Sub CopySubjectsToLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        ' Load the Classes
        Using scr = New TalneVel()
            Try
                ' GROUP BY on the class and series pair gives one grid row per pair, even when the
                ' joins would repeat it.
                scr.SQL = "SELECT classname, series_name, classes_id, series_id, level FROM classes, class_series, series WHERE " & _
                    "visible = true AND  (classes.sections_id = " & sch & " OR classes.level <= " & MaxGeneralLevel("") & ") AND class_series.classes_id = classes.id AND " & _
                    "class_series.series_id = series.id AND visible = true  " & _
                    "GROUP BY class_series.classes_id, class_series.series_id " & _
                    "ORDER BY class_series.classes_id ASC, class_series.series_id ASC;"
                scr.InitializeCommand()
                scr.OpenConnection()
                scr.DataReader = scr.Command.ExecuteReader()
                ' Row index of the row just added. It stays in step with Rows.Add only because
                ' AllowUserToAddRows is off, so there is no placeholder row.
                Dim row As Integer = 0
                If scr.DataReader.HasRows Then
                    While scr.DataReader.Read()
                        Dim cname As String = ""
                        Dim classname As String = scr.DataReader.Item("classname").ToString()
                        Dim syrname As String = scr.DataReader.Item("series_name").ToString()
                        If tech Then
                            ' When tech is set, the label is built from series and level instead
                            ' of the class name. For example, series "A" at level 3 gives "A - 3",
                            ' and series "-" gives just "3".
                            cname = IIf(syrname = "-", "", syrname & " - ") & scr.DataReader.Item("level").ToString()
                        Else
                            cname = classname
                            cname &= IIf(syrname = "-", "", " " & syrname)
                        End If
                        dataGridView1.Rows.Add()
                        dataGridView1.Rows(row).Cells(0).Value = False
                        ' The hidden ID cell holds "classesId-seriesId", for example "12-3".
                        ' Button2Click splits it back on "-".
                        dataGridView1.Rows(row).Cells(1).Value = scr.DataReader.Item("classes_id") & "-" & scr.DataReader.Item("series_id")
                        dataGridView1.Rows(row).Cells(2).Value = cname
                        row += 1
                    End While
                End If
                scr.DataReader.Close()
                scr.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Classes Load error")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Closes the form
    ''' </summary>
    ''' <param name="sender">Object calling this sub</param>
    ''' <param name="e">Event</param>
    Sub Button1Click(sender As Object, e As EventArgs)
        Close()
    End Sub
    ''' <summary>
    ''' Copies the subject to the selected classes
    ''' </summary>
    ''' <param name="sender">Object calling this sub</param>
    ''' <param name="e">Event</param>
    Sub Button2Click(sender As Object, e As EventArgs)
        Dim res = False
        Using scr = New TalneVel()
            Try
                Dim ro, rw As Integer
                Dim cid(), Tab As String
                ' All inserts for all ticked classes share one transaction, so a single failure
                ' leaves no class changed.
                scr.InitializeTransaction()
                For ro = 0 To dataGridView1.Rows.Count - 1
                    If dataGridView1.Rows(ro).Cells(0).Value = True Then
                        Tab = dataGridView1.Rows(ro).Cells(1).Value
                        cid = Tab.Split("-"c)
                        ' A row is skipped unless its ID splits into exactly two parts.
                        If cid.Length = 2 Then
                            ' With INSERT IGNORE, a class that already has this offer keeps it
                            ' unchanged and raises no error. ppd and dpw are always 1.
                            Tab = "INSERT IGNORE INTO subject_offers(subjects_id, classes_id, series_id, subject_status_id, coef, subject_type_id, ppd, dpw, ay_id) VALUES ({0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8});"
                            Tab = String.Format(System.Globalization.CultureInfo.InvariantCulture, Tab, SubjID, cid(0), cid(1), SubjStatus, SubjCoef, SubjType, 1, 1, CurrentAcadYear)
                            scr.ExecuteTransaction(Tab)
                            'Copy Registrations if status = 1
                            If SubjStatus = 1 Then
                                'Get the registrations
                                Dim d As DataTable = New DataTable
                                LoadDatatable(d, "registration", _
                                              "acadyears_id=" & CurrentAcadYear & " AND class_series_classes_id=" & cid(0) & " AND class_series_series_id=" & cid(1), _
                                              "", "students_snum")
                                For rw = 0 To d.Rows.Count - 1
                                    ' INSERT IGNORE means a student who already has a result for
                                    ' this subject keeps it and is not duplicated.
                                    Tab = "INSERT IGNORE INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES ({0}, {1}, '{2}', {3}, {4})"
                                    Tab = String.Format(System.Globalization.CultureInfo.InvariantCulture, Tab, SubjID, CurrentAcadYear, d.Rows(rw).Item(0), cid(0), SubjCoef)
                                    scr.ExecuteTransaction(Tab)
                                Next
                            End If
                        End If
                    End If
                Next
                scr.CommitTransaction()
                res = True
            Catch ex As Exception
                ' The rollback also undoes offers already inserted for classes earlier in the
                ' loop.
                scr.RollbackTransaction()
                MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error copying subject")
            End Try
        End Using
        If res Then
            MsgBox("Subject copy Successful!")
            Ok = True
            Me.Close()
        Else
            MsgBox("Could not copy Subject", MsgBoxStyle.Critical)
        End If
    End Sub
    ''' <summary>
    ''' Changes the state of the cell
    ''' </summary>
    ''' <param name="sender">Object calling this sub</param>
    ''' <param name="e">Event</param>
    Sub DataGridView1CellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on the header row arrive with RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub
        ' Column1 is read-only, so a click anywhere in the row toggles the tick here.
        Me.dataGridView1.Rows(e.RowIndex).Cells(0).Value = Not Me.dataGridView1.Rows(e.RowIndex).Cells(0).Value
        CheckSelected()
    End Sub
    ''' <summary>
    ''' Selects all rows
    ''' </summary>
    ''' <param name="sender">Object calling this sub</param>
    ''' <param name="e">Event</param>
    Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        For i As Integer = 0 To Me.dataGridView1.Rows.Count - 1
            Me.dataGridView1.Rows(i).Cells(0).Value = True
        Next
        CheckSelected()
    End Sub
    ''' <summary>
    ''' Unselects all rows
    ''' </summary>
    ''' <param name="sender">Object calling this sub</param>
    ''' <param name="e">Event</param>
    Sub LinkLabel2LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        For i As Integer = 0 To Me.dataGridView1.Rows.Count - 1
            Me.dataGridView1.Rows(i).Cells(0).Value = False
        Next
        CheckSelected()
    End Sub
    '-----------------------------------------------------------------------------
    '   NAME:   CheckSelected
    '   PURPOSE: Checks if any class is selected and disables the copy button if 
    '           no class is selected
    '   PARAMETERS: None
    '   RETURNS: Nothing
    '-----------------------------------------------------------------------------
    Sub CheckSelected()
        ' Copy stays enabled only while at least one row is ticked. The designer starts it
        ' disabled.
        Dim rw As Integer = 0
        For i As Integer = 0 To Me.dataGridView1.Rows.Count - 1
            If Me.dataGridView1.Rows(i).Cells(0).Value = True Then
                rw += 1
            End If
        Next
        If rw = 0 Then
            button2.Enabled = False
        Else
            button2.Enabled = True
        End If
    End Sub
End Class
