Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
''' <summary>
''' Brings the marks of the current sequence (or of the term's exam during exams) for one subject
''' into results. fdt comes filled by the caller: reg. no., name, current mark; column 3 takes the
''' new mark, typed, pasted (one mark per line, or reg. no. TAB name TAB mark) or read from a
''' workbook laid out as the panel's "Export List" writes it (A reg. no., B name, C mark, headers in row 1).
''' </summary>
Public Class Import_Marks
    Public subjid As Integer
    Public fdt As New DataTable
    Public affected As Boolean = False

    Sub Import_MarksLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        dataGridView1.DataSource = fdt
        Dim heads() As String = {"Reg. No.", "Student Name", "Current Mark", "New Mark"}
        For i = 0 To Math.Min(3, dataGridView1.Columns.Count - 1)
            dataGridView1.Columns(i).HeaderText = heads(i)
            dataGridView1.Columns(i).ReadOnly = (i < 3)
            dataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        If dataGridView1.Columns.Count > 1 Then dataGridView1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>Puts the lines' marks in column 3: by reg. no. when a line has several fields, else in row order.</summary>
    Private Sub TakeLines(lines As IEnumerable(Of String()))
        Dim n As Integer = 0
        For Each f As String() In lines
            If f.Length = 1 Then
                If n < fdt.Rows.Count Then fdt.Rows(n)(3) = f(0).Trim
                n += 1
            ElseIf f.Length > 1 Then
                For Each r As DataRow In fdt.Rows
                    If String.Compare(r(0).ToString, f(0).Trim, True) = 0 Then r(3) = f(f.Length - 1).Trim
                Next
            End If
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ' Paste from the clipboard
        Dim txt As String = Clipboard.GetText()
        Dim lines As New List(Of String())
        For Each l As String In txt.Replace(vbCr, "").Split(vbLf)
            If l.Trim <> "" Then lines.Add(l.Split(vbTab))
        Next
        TakeLines(lines)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        ' Open a workbook (A reg. no., B name, C mark; row 1 headers)
        Dim fd As New OpenFileDialog
        fd.Filter = "Excel Files (*.xlsx)|*.xlsx"
        If fd.ShowDialog(Me) = DialogResult.OK Then
            Try
                Dim lines As New List(Of String())
                Using pck As New ExcelPackage(New IO.FileInfo(fd.FileName))
                    Dim ws As ExcelWorksheet = pck.Workbook.Worksheets(1)
                    If ws.Dimension IsNot Nothing Then
                        For r = 2 To ws.Dimension.End.Row
                            lines.Add(New String() {ws.Cells(r, 1).Text, ws.Cells(r, 2).Text, ws.Cells(r, 3).Text})
                        Next
                    End If
                End Using
                TakeLines(lines)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error reading workbook")
            End Try
        End If
        fd.Dispose()
    End Sub

    ''' <summary>Writes column 3 of every row holding a mark from 0 to 20; returns how many rows were written, -1 on error.</summary>
    Private Function SaveImported() As Integer
        Dim fld As String = If(exm, "exam" & CurrentTerm, "seq" & CurrentSeq)
        Dim n As Integer = 0
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                q.Command.CommandText = "UPDATE results SET " & fld & " = @mk WHERE subjects_id = @subj AND registration_acadyears_id = @ay AND registration_students_snum = @snum"
                For Each r As DataRow In fdt.Rows
                    Dim mk As Decimal
                    If Decimal.TryParse(Regionalize(r(3).ToString), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, mk) AndAlso mk >= 0 AndAlso mk <= 20 Then
                        q.Command.Parameters.Clear()
                        q.AddParameter("@mk", MySqlDbType.Decimal, 10, mk)
                        q.AddParameter("@subj", MySqlDbType.Int32, 11, subjid)
                        q.AddParameter("@ay", MySqlDbType.Int32, 11, CurrentAcadYear)
                        q.AddParameter("@snum", MySqlDbType.VarChar, 255, r(0).ToString)
                        n += q.Command.ExecuteNonQuery()
                    End If
                Next
                q.CommitTransaction()
            Catch ex As Exception
                q.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error importing marks")
                Return -1
            End Try
        End Using
        Return n
    End Function

    Sub Button3Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Dim n As Integer = SaveImported()
        If n >= 0 Then
            affected = n > 0
            XMsgBox(n & " mark(s) imported.", 2, "")
            Me.Close()
        End If
    End Sub

    Sub Button4Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
