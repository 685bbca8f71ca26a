''' <summary>
''' One subject's syllabus coverage in one class: the year's plan (topics, periods, digital
''' lessons: syllabus_coverage_plan) and what was planned and taught in the current sequence, or in
''' the current term's exam (key term &amp; "3"): syllabus_coverage.
''' </summary>
Public Partial Class SyllCoverageForm
    Public SubjectID, cls, Ser, Strm As Integer
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>The seq value coverage is saved under: the sequence, or term and "3" for an exam.</summary>
    Public Shared Function CoverageSeq() As Integer
        If exm Then Return CInt(CurrentTerm & "3")
        Return CurrentSeq
    End Function

    Private ReadOnly Property Boxes As NumericUpDown()
        Get
            Return {numericUpDown1, numericUpDown2, numericUpDown3, numericUpDown4, numericUpDown5, numericUpDown6, numericUpDown7, numericUpDown8, numericUpDown9}
        End Get
    End Property

    Sub SyllCoverageFormLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label8.Text = If(exm, "Exam " & CurrentTerm, "Sequence " & CurrentSeq)
        label3.Text = "Planned (" & label8.Text & ")"
        label4.Text = "Taught (" & label8.Text & ")"
        Dim dt As DataTable = AcadTable("SELECT xtp, xlp, xdp, tp, lp, dlp, tt, lt, dlt FROM syllabus_coverage_plan LEFT JOIN syllabus_coverage ON (ay=xay AND subj=xsubj AND cls=xcls AND ser=xser AND strm=xstrm AND seq=@6) WHERE xay=@1 AND xsubj=@2 AND xcls=@3 AND xser=@4 AND xstrm=@5", CurrentAcadYear, SubjectID, cls, Ser, Strm, CoverageSeq())
        If dt.Rows.Count > 0 Then
            For i As Integer = 0 To 8
                If Not IsDBNull(dt.Rows(0)(i)) Then Boxes(i).Value = CDec(dt.Rows(0)(i))
            Next
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim v() As NumericUpDown = Boxes
        Dim q As String = "INSERT INTO syllabus_coverage_plan (xay, xsubj, xcls, xser, xstrm, xtp, xlp, xdp) VALUES (@1, @2, @3, @4, @5, @7, @8, @9) ON DUPLICATE KEY UPDATE xtp=@7, xlp=@8, xdp=@9;" &
            "INSERT INTO syllabus_coverage (ay, seq, subj, cls, ser, strm, tp, lp, dlp, tt, lt, dlt) VALUES (@1, @6, @2, @3, @4, @5, @10, @11, @12, @13, @14, @15) ON DUPLICATE KEY UPDATE tp=@10, lp=@11, dlp=@12, tt=@13, lt=@14, dlt=@15;"
        If AcadRun(q, CurrentAcadYear, SubjectID, cls, Ser, Strm, CoverageSeq(), v(0).Value, v(1).Value, v(2).Value, v(3).Value, v(4).Value, v(5).Value, v(6).Value, v(7).Value, v(8).Value) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
