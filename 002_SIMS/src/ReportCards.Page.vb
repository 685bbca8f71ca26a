Partial Public Class ReportCards
    ''' <summary>
    ''' PrintPage handler: the terminal report card of the student at pcnt of StudTable, one page per
    ''' student. Header (school, logo, title), student box (photo when WithPhoto), the subject table
    ''' per subject type (sdata, with subtotals when SubTotals) and its total, the results box
    ''' (average, rank, class average, subjects passed, annual results in term 3 or when
    ''' Always_show_Anual_Avg), discipline, decision, fee balance, the term note and signatures.
    ''' </summary>
    Public Sub ReportCard(sender As Object, e As Printing.PrintPageEventArgs)
        ' The page rectangle comes from PR, falling back first to the visible clip and then to the
        ' page bounds when it has no width or height; _width and _length then drive every position
        ' below.
        Dim g As Graphics = e.Graphics
        Dim page As RectangleF = PR
        If page.Width <= 0 OrElse page.Height <= 0 Then page = g.VisibleClipBounds
            If page.Width <= 0 OrElse page.Height <= 0 Then page = e.PageBounds
        _width = page.Width
        _length = page.Height
        _m = 30
        pm = 30
        Dim en As Boolean = (lng = "en")
        Dim terms() As String = If(en, {"FIRST", "SECOND", "THIRD"}, {"PREMIER", "DEUXIEME", "TROISIEME"})
        ' The term index is clamped to 0..2, so CurrentTerm 0 prints FIRST and any term above 3
        ' prints THIRD.
        _termname = terms(Math.Max(0, Math.Min(2, CurrentTerm - 1)))
        _ayName = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        subjfont = New Font("Arial", 8)
        Try
            ' A font string that cannot be parsed is ignored, leaving Arial 8 for the subjects.
            If subjectfontstr <> "" Then subjfont = stringToFont(subjectfontstr)
        Catch ex As Exception
        End Try
        If datafont IsNot Nothing Then fd = datafont
        ' pcnt selects the student for this page; it is advanced at the end of the handler.
        Dim row As DataRow = StudTable.Rows(pcnt)
        Dim centre As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Dim lf As New Font("Arial", 8), lfb As New Font("Arial", 8, FontStyle.Bold)

        ' Columns: 0 N°, 1 subject, 2-3 the term's sequences, 4 exam, 5 average, 6 coefficient,
        ' 7 points, 8 grade, 9 rank, 10 teacher, 11 remark.
        Dim s1 As Integer = CurrentTerm * 2 - 1
        ' s1 is the term's first sequence number, so term 2 labels its columns Seq 3 and Seq 4.
        Dim labels() As String = If(en, {"N°", "Subjects", "Seq " & s1, "Seq " & (s1 + 1), "Exam", "Avg", "Coef", "Points", "Grade", "Rank", "Teacher", "Remark"},
                                        {"N°", "Matières", "Seq " & s1, "Seq " & (s1 + 1), "Compo", "Moy", "Coef", "Points", "Cote", "Rang", "Enseignant", "Appréciation"})
        ' These are relative column widths, copied into c with the labels before calculateWidths
        ' runs; a zero weight leaves that column with no width.
        Dim weights() As Double = {2, 12, 4, 4, 4, 4, 3, 5, 3, 4, 10, 9}
        ' With the teacher printed under the subject, column 10 gets weight 0.
        If Teacher_under_subject Then weights(10) = 0
        If Not Auto_Remarks Then weights(11) = 7 ' narrower, as the total row draws the average in it
        For i As Integer = 0 To 11
            lb(i) = labels(i)
            c(i) = weights(i)
        Next
        calculateWidths()

        LoadHdata()
        ' The pass counters are reset on every page, so one student's count does not carry into
        ' the next before the subject data is loaded and printed in the results box.
        passesSubj = 0
        passesSubjCounted = 0
        Loadsdata()
        ReadDCRecords()

        ' Watermarks: the school logo (the chosen image when set), then DEMO without a licence.
        Dim wm As Image = If(watermark, back_logo)
        If DrawWatermark AndAlso wm IsNot Nothing Then
            ' The watermark is a square 60% of the page width, centred; a width of 800 gives 480
            ' pixels drawn from x = 160.
            Dim sz As Integer = CInt(_width * 0.6)
            g.DrawImage(wm, CInt((_width - sz) / 2), CInt((_length - sz) / 2), sz, sz)
        End If
        If plim = 0 Then
            Dim b As SizeF = g.MeasureString("DEMO", WMFont)
            g.DrawString("DEMO", WMFont, WMBrush, (_width - b.Width) / 2, (_length - b.Height) / 2)
        End If

        ' Header: ministry and country on the left, motto on the right, logo in the middle.
        Dim y As Integer = _m
        ' The two header columns share the width left after both margins and 90 pixels for the
        ' logo; 800 wide with _m 30 gives (800 - 60 - 90) \ 2 = 325 each.
        Dim hw As Integer = (_width - 2 * _m - 90) \ 2
        g.DrawString(hdata(1) & vbCrLf & hdata(0), lfb, Brushes.Black, New RectangleF(_m, y, hw, 45), centre)
        g.DrawString(hdata(3), lf, Brushes.Black, New RectangleF(_width - _m - hw, y, hw, 45), centre)
        If logo IsNot Nothing Then g.DrawImage(logo, CInt((_width - 70) / 2), y, 70, 70)
        y += 72
        g.DrawString(UCase(hdata(2)), New Font("Arial", 13, FontStyle.Bold), Brushes.Black, New RectangleF(_m, y, _width - 2 * _m, 24), centre)
        y += 24
        Dim title As String = If(en, "REPORT CARD - " & _termname & " TERM", "BULLETIN DE NOTES - " & _termname & " TRIMESTRE")
        g.DrawString(title & "   " & _ayName, New Font("Arial", 11, FontStyle.Bold), Brushes.Black, New RectangleF(_m, y, _width - 2 * _m, 20), centre)
        y += 26

        ' Student box.
        Dim boxH As Integer = 70
        ' photoW reserves 60 pixels for the photo, so both info columns shift right only when
        ' WithPhoto is set.
        Dim photoW As Integer = If(WithPhoto, 60, 0)
        g.DrawRectangle(p3, _m, y, _width - 2 * _m, boxH)
        If WithPhoto Then
            ' Column 1 is the registration number; it both finds the photo and is printed as Reg.
            ' No.
            g.DrawImage(Loadphoto(row(1).ToString()), _m + 4, y + 4, 56, boxH - 8)
        End If
        Dim clsText As String = _clsname
        If FullClassName AndAlso _Classname <> "" Then clsText = _Classname & " " & _specialty & " " & _streamname
        Dim colW As Integer = (_width - 2 * _m - photoW - 10) \ 2
        Dim info1 As String = If(en, "Name: ", "Nom: ") & row(2).ToString() & vbCrLf &
            If(en, "Reg. No: ", "Matricule: ") & row(1).ToString() & "    UID: " & row(12).ToString() & vbCrLf &
            If(IncludeDOB, If(en, "Date of birth: ", "Né(e) le: ") & row(3).ToString(), "")
        Dim info2 As String = If(en, "Class: ", "Classe: ") & clsText & vbCrLf &
            If(en, "Repeater: ", "Redoublant: ") & If(Conv2bool(row(4).ToString()), If(en, "Yes", "Oui"), If(en, "No", "Non")) & vbCrLf &
            If(IncludeEnrolment, If(en, "Enrolment: ", "Effectif: ") & StudTable.Rows.Count, "")
        g.DrawString(info1, fl, Brushes.Black, New RectangleF(_m + photoW + 8, y + 5, colW, boxH - 8))
        g.DrawString(info2, fl, Brushes.Black, New RectangleF(_m + photoW + 8 + colW, y + 5, colW, boxH - 8))
        y += boxH + 8

        ' Subject table: row height shared so that the results part below still fits.
        Dim nrows As Integer = 1
        For Each t As DataTable In sdata.Tables
            nrows += t.Rows.Count + If(SubTotals, 1, 0)
        Next
        ' Rows share the height left after the 25-pixel header, the bottom margin and 300 pixels
        ' kept for the results part, clamped to 10..22; a 1100-high page with y = 250 and 30 rows
        ' gives (1100 - 30 - 300 - 250 - 25) \ 30 = 16.
        Dim h As Integer = Math.Max(10, Math.Min(22, (_length - _m - 300 - y - 25) \ Math.Max(1, nrows)))
        drawLabel(g, y, 25, False, True)
        y += 25
        ' cf and sm add up the coefficients and points of all subject types for the TOTAL row.
        cf = 0 : sm = 0
        For Each t As DataTable In sdata.Tables
            sum = 0 : scoef = 0
            For j As Integer = 0 To t.Rows.Count - 1
                drawrow(g, y, h)
                drawData(g, j, y, h, t)
                ' Only rows with a value in column 4 add their coefficient (column 5) and points
                ' (column 6), so subjects without marks stay out of the subtotal.
                If t.Rows(j)(4).ToString() <> "" Then
                    scoef += xVal(t.Rows(j)(5).ToString())
                    sum += xVal(t.Rows(j)(6).ToString())
                End If
                y += h
            Next
            If SubTotals AndAlso t.Rows.Count > 0 Then
                ' The subtotal row is labelled with column 11 of the type's first row, and it is
                ' drawn only for types that have rows.
                st = t.Rows(0)(11).ToString()
                drawrow(g, y, h, 2)
                y += h
            End If
            cf += scoef
            sm += sum
        Next
        ' st is reset to TOTAL because the subtotal rows above leave the last type's label in it.
        st = "TOTAL"
        drawrow(g, y, h, 1, True)
        y += h + 10

        ' Results, discipline and decision side by side.
        Dim bw As Integer = (_width - 2 * _m - 20) \ 3
        Dim rh As Integer = 110
        Dim res As New System.Text.StringBuilder
        res.AppendLine(If(en, "Term average: ", "Moyenne trimestrielle: ") & row(5).ToString() & " / 20")
        ' Column 6 is the rank and column 7 the number it is out of.
        res.AppendLine(If(en, "Rank: ", "Rang: ") & row(6).ToString() & If(en, " out of ", " sur ") & row(7).ToString())
        res.AppendLine(If(en, "Class average: ", "Moyenne de la classe: ") & row(8).ToString())
        If DisplayPassedSubjects Then res.AppendLine(If(en, "Subjects passed: ", "Matières validées: ") & passesSubj)
        ' Annual average, rank and class average are printed in term 3, or in any term when
        ' Always_show_Anual_Avg is set.
        If CurrentTerm = 3 OrElse Always_show_Anual_Avg Then
            res.AppendLine(If(en, "Annual average: ", "Moyenne annuelle: ") & row(10).ToString() & "   " & If(en, "Rank: ", "Rang: ") & row(13).ToString())
            res.AppendLine(If(en, "Annual class average: ", "Moyenne annuelle de la classe: ") & row(14).ToString())
        End If
        If DisplayBalance Then res.AppendLine(If(en, "Fee balance: ", "Reste à payer: ") & Money(xVal(row(9).ToString())))
        g.DrawRectangle(p3, _m, y, bw, rh)
        g.DrawString(res.ToString(), lfb, Brushes.Black, New RectangleF(_m + 4, y + 4, bw - 8, rh - 8))

        ' The disciplinary labels are stored as "English‡French" with the lines separated by "†";
        ' the French part is used only when the language is not English and a second part exists.
        Dim dlabels() As String = TRCDisciplinaryFields("").Split("‡"c)
        Dim dl() As String = dlabels(If(en OrElse dlabels.Length < 2, 0, 1)).Split("†"c)
        Dim x2 As Integer = _m + bw + 10
        g.DrawRectangle(p3, x2, y, bw, rh)
        Dim box As New Font("Wingdings 2", 10)
        ' At most five lines are drawn; the first value, cc(0), is written as bold text and the
        ' others in the Wingdings 2 font.
        For k As Integer = 0 To Math.Min(4, dl.Length - 1)
            Dim ly As Integer = y + 4 + k * 20
            g.DrawString(dl(k).Trim(), lf, Brushes.Black, New RectangleF(x2 + 4, ly, bw - 40, 18))
            If k = 0 Then
                g.DrawString(cc(0), lfb, Brushes.Black, x2 + bw - 30, ly)
            Else
                g.DrawString(cc(k), box, Brushes.Black, x2 + bw - 30, ly)
            End If
        Next

        Dim x3 As Integer = x2 + bw + 10
        g.DrawRectangle(p3, x3, y, _width - _m - x3, rh)
        ' cc(5) and cc(6) are the two lines of the class council decision.
        Dim dec As String = If(en, "Class council decision:", "Décision du conseil de classe:") & vbCrLf & cc(5) & vbCrLf & cc(6)
        g.DrawString(dec, lf, Brushes.Black, New RectangleF(x3 + 4, y + 4, _width - _m - x3 - 8, rh - 8))
        y += rh + 8

        ' The term note is drawn only when it is not empty, and it moves the signatures down by 32
        ' pixels.
        If GenSms <> "" Then
            g.DrawString(GenSms, lf, Brushes.Black, New RectangleF(_m, y, _width - 2 * _m, 30))
            y += 32
        End If

        ' Signatures.
        Dim sw As Integer = (_width - 2 * _m) \ 3
        If Classmaster_signs Then g.DrawString(ClassMasterTitle(""), lfb, Brushes.Black, New RectangleF(_m, y, sw, 18), centre)
        g.DrawString("PARENT", lfb, Brushes.Black, New RectangleF(_m + sw, y, sw, 18), centre)
        g.DrawString(HeadTeacher(""), lfb, Brushes.Black, New RectangleF(_m + 2 * sw, y, sw, 18), centre)

        ' pcnt is reset to 0 after the last student, so the next print run starts again at the
        ' first row of StudTable.
        pcnt += 1
        If pcnt < StudTable.Rows.Count Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            pcnt = 0
        End If
    End Sub
End Class
