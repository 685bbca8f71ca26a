''' <summary>
''' Shows or hides the classes of the current section on the classes panel (class_series.visible).
''' </summary>
Public Partial Class Show_Hide_Classes
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Show_Hide_ClassesLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' A NULL visible counts as shown. The third grid column keeps the row's key, the class,
        ' series and stream ids joined by "-", which is read back when saving.
        For Each r As DataRow In AcadTable("SELECT classes_id, series_id, streams_id, COALESCE(visible, 1) AS v FROM class_series INNER JOIN classes ON (classes.id=classes_id) WHERE sections_id=@1 ORDER BY level, classname, series_id, streams_id", sch).Rows
            dataGridView1.Rows.Add(CBool(r("v")), Classname(CInt(r("classes_id")), CInt(r("series_id")), CInt(r("streams_id"))), r("classes_id") & "-" & r("series_id") & "-" & r("streams_id"))
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Dim q As New System.Text.StringBuilder
        For Each r As DataGridViewRow In dataGridView1.Rows
            ' Splits the key back into its three ids.
            Dim k() As String = CStr(r.Cells(2).Value).Split("-"c)
            ' Every row is written, changed or not, as one batch of UPDATE statements.
            q.AppendFormat("UPDATE class_series SET visible={0} WHERE classes_id={1} AND series_id={2} AND streams_id={3};", If(CBool(r.Cells(0).Value), 1, 0), CInt(k(0)), CInt(k(1)), CInt(k(2)))
        Next
        ' An empty grid builds no SQL, so nothing runs and the form stays open.
        If q.Length > 0 AndAlso AcadRun(q.ToString) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
