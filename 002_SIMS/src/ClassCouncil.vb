Imports MySql.Data.MySqlClient
''' <summary>
''' The terminal class council of a class (as ranked: class, series or stream): for each student the
''' term average and the council's entries of the term in registration: note nt, absences abs,
''' attended the disciplinary council adc, warned warn, suspended suspd, might be expelled mbexp and
''' the decision ccd (a remark of the term). "Decision Ranges" sets the decisions from the averages.
''' </summary>
Public Class ClassCouncil
    ''' <summary>
    ''' Identifies the class. Load zeroes ser and/or strm so the council covers the unit the class
    ''' is ranked by.
    ''' </summary>
    Public cls, ser, strm As Integer
    Public cn As String = ""
    Private loaded As Boolean = False
    ''' <summary>
    ''' Maps decision text to remark id. LoadCouncil rebuilds it for the selected term, and
    ''' Button1Click uses it to turn cell texts back into ids.
    ''' </summary>
    Private ReadOnly decisions As New Dictionary(Of String, Integer)

    Private ReadOnly Property Term As Integer
        Get
            ' Falls back to CurrentTerm when comboBox1 has no selected value. Val turns a
            ' non-numeric value into 0.
            Return CInt(Val(If(comboBox1.SelectedValue, CurrentTerm).ToString))
        End Get
    End Property

    Private ReadOnly Property Year As Integer
        Get
            Return CInt(Val(If(comboBox2.SelectedValue, CurrentAcadYear).ToString))
        End Get
    End Property

    Sub ClassCouncilLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' With the default rankmode of 3 the stream is kept. For example, 2 drops the stream and
        ' keeps the series, and 1 drops both.
        Dim rl As Integer = CInt(Val(ReportSettingsData("rankmode", cls, 3)))
        If rl < 3 Then strm = 0
        If rl < 2 Then ser = 0
        ' The flag is set only here, so combo selection events raised before Load do not query
        ' with an incomplete setup.
        loaded = True
        LoadCouncil()
    End Sub

    Sub ComboSelectedIndexChanged(sender As Object, e As EventArgs)
        If loaded Then LoadCouncil()
    End Sub

    ''' <summary>snum and term average (weighted by the subject coefficients) of the students with marks in the term.</summary>
    Private Function Averages() As DataTable
        ' The average is SUM(mark*coef) over SUM(coef of marked subjects); an empty mark adds
        ' nothing above and its coefficient is left out below. Example: 12 (coef 2), 15 (coef 3)
        ' and empty (coef 4) give (24+45)/5 = 13.80. A student with no mark gets NULL and is
        ' dropped by HAVING.
        Return getdatatable("SELECT students_snum, ROUND(SUM(sa" & Term & " * coef) / SUM(IF(sa" & Term & " IS NULL, 0, coef)), 2) AS av FROM (" &
                            results(Year, "", cls, ser, strm) & ") X GROUP BY students_snum HAVING av IS NOT NULL", "", True, 0)
    End Function

    Private Sub LoadCouncil()
        Dim t As Integer = Term
        ' The cells hold the decision texts (shown as such by every runtime); decisions maps them to remark ids.
        decisions.Clear()
        colDecision.Items.Clear()
        ' third is true only in term 3, so the list then offers its own set of remarks. They are
        ' ordered by lb, highest first.
        For Each r As DataRow In getdatatable("SELECT id, remark_" & lng & " AS remark FROM remark WHERE third = " & IIf(t = 3, "true", "false") & " ORDER BY lb DESC", "", True, 0).Rows
            decisions(r("remark").ToString) = CInt(r("id"))
            colDecision.Items.Add(r("remark").ToString)
        Next
        ' Decision ranges can be applied only while the selected term is the current term.
        button3.Enabled = (t = CurrentTerm)
        Dim flt As String = " AND class_series_classes_id = " & cls
        If ser > 0 Then flt &= " AND class_series_series_id = " & ser
        If strm > 0 Then flt &= " AND class_series_streams_id = " & strm
        ' The term number picks the columns, so term 2 reads nt2, abs2, …, ccd2. flt narrows the
        ' rows to the class and to the series and stream when they are non-zero.
        Dim st As DataTable = getdatatable(String.Format("SELECT snum, sname, nt{0}, abs{0}, adc{0}, warn{0}, suspd{0}, mbexp{0}, ccd{0} FROM registration INNER JOIN students ON (snum = students_snum) WHERE del = 0 AND acadyears_id = {1}{2} ORDER BY sname", t, Year, flt), "", True, 0)
        Dim av As New Dictionary(Of String, Object)
        For Each r As DataRow In Averages().Rows
            av(r(0).ToString) = r(1)
        Next
        dataGridView1.Rows.Clear()
        For Each r As DataRow In st.Rows
            ' A student without any mark in the term shows an empty average.
            Dim a As Object = If(av.ContainsKey(r(0).ToString), av(r(0).ToString), "")
            ' A stored ccd id is shown as its remark text. NULL, or an id not in this term's list,
            ' gives Nothing, which is an empty cell.
            dataGridView1.Rows.Add(r(0), r(1), a, r(2), r(3), Conv2bool(r(4).ToString), Conv2bool(r(5).ToString), Conv2bool(r(6).ToString), Conv2bool(r(7).ToString), decisions.FirstOrDefault(Function(d) Not IsDBNull(r(8)) AndAlso d.Value = CInt(r(8))).Key)
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Dim t As Integer = Term
        Dim ok As Boolean = False
        ' Every row is saved in one transaction, so any failing row rolls back all of them and
        ' nothing is saved.
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                For Each r As DataGridViewRow In dataGridView1.Rows
                    q.Command.Parameters.Clear()
                    ' The row is found by year and student only. The class filter of the grid is
                    ' not repeated here.
                    q.Command.CommandText = String.Format("UPDATE registration SET nt{0}=@nt, abs{0}=@abs, adc{0}=@adc, warn{0}=@warn, suspd{0}=@suspd, mbexp{0}=@mbexp, ccd{0}=@ccd WHERE acadyears_id=@ay AND students_snum=@snum", t)
                    ' An empty note cell is saved as NULL.
                    q.AddParameter("@nt", MySqlDbType.VarChar, 255, If(r.Cells(3).Value Is Nothing, DBNull.Value, r.Cells(3).Value))
                    ' Absences that are not numeric, including an empty cell, are saved as NULL.
                    q.AddParameter("@abs", MySqlDbType.Int32, 11, If(IsNumeric(r.Cells(4).Value), r.Cells(4).Value, DBNull.Value))
                    ' Cells 5 to 8 go to adc, warn, suspd and mbexp in that order.
                    For c = 5 To 8
                        q.AddParameter("@" & {"adc", "warn", "suspd", "mbexp"}(c - 5), MySqlDbType.Bit, 1, CBool(r.Cells(c).Value))
                    Next
                    ' A decision text not found in decisions is saved as NULL.
                    q.AddParameter("@ccd", MySqlDbType.Int32, 11, If(r.Cells(9).Value IsNot Nothing AndAlso decisions.ContainsKey(r.Cells(9).Value.ToString), decisions(r.Cells(9).Value.ToString), DBNull.Value))
                    q.AddParameter("@ay", MySqlDbType.Int32, 11, Year)
                    q.AddParameter("@snum", MySqlDbType.VarChar, 255, r.Cells(0).Value.ToString)
                    q.Command.ExecuteNonQuery()
                Next
                q.CommitTransaction()
                ok = True
            Catch ex As Exception
                q.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving class council")
            End Try
        End Using
        If ok Then XMsgBox(IIf(lng = "en", "Class council saved.", "Conseil de classe enregistré."), 2, "")
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        Dim dr As New Decision_Ranges
        ' The dialog receives the same averages that the grid shows. The grid is reloaded after OK
        ' so it reflects what the dialog saved.
        Dim avs As DataTable = Averages()
        dr.sData.Columns.Add("snum")
        dr.sData.Columns.Add("av", GetType(Decimal))
        For Each r As DataRow In avs.Rows
            dr.sData.Rows.Add(r(0), r(1))
        Next
        dr.ShowDialog(Me)
        If dr.OK Then LoadCouncil()
        dr.Dispose()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Sub DataGridView1DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        ' Grid data errors, such as a decision value missing from the combo's items, are swallowed
        ' instead of raised.
        e.ThrowException = False
    End Sub
End Class
