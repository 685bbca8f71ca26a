''' <summary>
''' The report designs of one template when exams are dynamic (exam and term tables): ids
''' Template*100 + term id for the term reports and Template*100 + 20 + exam id for the exam
''' reports, as StudentSelect prints them.
''' </summary>
Public Class ReportCardDesignsDynamic
    Inherits ReportCardDesigns

    Protected Overrides Function Designs() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("id", GetType(Integer))
        dt.Columns.Add("name")
        dt.Columns.Add("exm", GetType(Integer))
        For Each r As DataRow In ParamTable("SELECT id, termname FROM term ORDER BY id").Rows
            dt.Rows.Add(Template * 100 + CInt(r("id")), "Term report - " & r("termname").ToString(), CInt(r("id")))
        Next
        For Each r As DataRow In ParamTable("SELECT id, e_name FROM exam ORDER BY id").Rows
            dt.Rows.Add(Template * 100 + 20 + CInt(r("id")), "Exam report - " & r("e_name").ToString(), CInt(r("id")))
        Next
        Return dt
    End Function
End Class
