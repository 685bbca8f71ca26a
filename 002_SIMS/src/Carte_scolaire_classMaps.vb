''' <summary>
''' Maps each carte scolaire class of a level (the keys of map) to one of the school's classes of
''' that level ("classes_id-series_id"). OK saves the choices as class_series.cs_name, where
''' getCarteScolaireMaps reads them back.
''' </summary>
Public Partial Class Carte_scolaire_classMaps
    ''' <summary>
    ''' lev is the level whose school classes are offered. map goes from carte scolaire class name
    ''' to "classes_id-series_id"; the caller fills it, and OK overwrites its values in place.
    ''' </summary>
    Public lev As Integer
    Public map As New Dictionary(Of String, String)
    Public OK As Boolean = False
    ''' <summary>
    ''' Holds the school classes of the level with their key k and display name nm. Its row 0 is the
    ''' blank choice.
    ''' </summary>
    Dim dt As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Carte_scolaire_classMapsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' DISTINCT over classes_id and series_id merges the streams, so each class and series is
        ' offered once.
        dt = AcadTable("SELECT DISTINCT CONCAT(classes_id, '-', series_id) AS k, classes_id, series_id FROM class_series INNER JOIN classes ON (classes.id=classes_id) WHERE level=@1 AND sections_id=@2 ORDER BY classname, series_id", lev, sch)
        dt.Columns.Add("nm")
        For Each r As DataRow In dt.Rows
            r("nm") = Classname(CInt(r("classes_id")), CInt(r("series_id")))
        Next
        ' The blank row at index 0 lets a carte scolaire class be left unmapped; its empty k is
        ' saved as no mapping.
        Dim blank As DataRow = dt.NewRow
        blank("k") = ""
        blank("nm") = ""
        dt.Rows.InsertAt(blank, 0)
        ' Names, not a bound DataSource: Mono's grid combo ignores DisplayMember/ValueMember.
        For Each r As DataRow In dt.Rows : Column2.Items.Add(r("nm").ToString) : Next
        For Each k As String In map.Keys
            Dim n As Integer = dataGridView1.Rows.Add(k)
            ' Single quotes are doubled for DataTable.Select. A stored key that is no longer
            ' offered leaves the cell empty.
            Dim f() As DataRow = dt.Select("k='" & map(k).Replace("'", "''") & "'")
            If f.Length > 0 Then dataGridView1.Rows(n).Cells(1).Value = f(0)("nm").ToString
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Dim q As New System.Text.StringBuilder
        Dim vals As New List(Of Object)
        For Each r As DataGridViewRow In dataGridView1.Rows
            Dim k As String = r.Cells(0).Value.ToString
            ' The grid keeps names, so the key is found again by name, and the first row with that
            ' name wins. The blank choice or an empty cell gives v = "".
            Dim f() As DataRow = dt.Select("nm='" & If(r.Cells(1).Value, "").ToString.Replace("'", "''") & "'")
            Dim v As String = If(f.Length > 0, f(0)("k").ToString, "")
            map(k) = v
            vals.Add(k)
            ' For each row with n values in vals, @n is this row's carte scolaire name. The query
            ' first clears it from whatever class held it, then, when a class was chosen, sets it
            ' on every stream of that class and series. Example: second row "6A" mapped to "4-1"
            ' gives cs_name=NULL WHERE cs_name=@2, then cs_name=@2 WHERE classes_id=4 AND
            ' series_id=1.
            q.AppendFormat("UPDATE class_series SET cs_name=NULL WHERE cs_name=@{0};", vals.Count)
            If v.Contains("-") Then
                Dim c() As String = v.Split("-"c)
                q.AppendFormat("UPDATE class_series SET cs_name=@{0} WHERE classes_id={1} AND series_id={2};", vals.Count, CInt(c(0)), CInt(c(1)))
            End If
        Next
        ' All updates run in one AcadRun call. If it fails, OK stays False and the form stays
        ' open.
        If q.Length = 0 OrElse AcadRun(q.ToString, vals.ToArray) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
