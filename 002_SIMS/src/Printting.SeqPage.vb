Partial Public Class Printting
    Partial Public Class SequenceReportCards
        ''' <summary>
        ''' PrintPage handler: the sequence (or, with exm, the examination) report card of the student
        ''' at pcnt of StudTable; with two_cols two cards side by side on one page (the second with
        ''' sec_col). Header, student box, the subject table per subject type (subtotals when
        ''' SubTotals) with its total and average, the results box and signatures.
        ''' </summary>
        Public Sub ReportCard(sender As Object, e As Printing.PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim page As RectangleF = PR
            ' When PR has no size, the visible clip and then the page bounds serve as the drawing
            ' area.
            If page.Width <= 0 OrElse page.Height <= 0 Then page = g.VisibleClipBounds
            If page.Width <= 0 OrElse page.Height <= 0 Then page = e.PageBounds
            Dim en As Boolean = (lng = "en")
            _seqName = If(exm, If(en, "EXAMINATION ", "COMPOSITION ") & CurrentTerm, If(en, "SEQUENCE ", "SEQUENCE ") & CurrentSeq)
            _termname = CStr(CurrentTerm)
            _ayName = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            subjfont = New Font("Arial", 8)
            ' A font string that fails to parse leaves subjfont at Arial 8.
            Try
                If subjectfontstr <> "" Then subjfont = stringToFont(subjectfontstr)
            Catch ex As Exception
            End Try
            If datafont IsNot Nothing Then fd = datafont
            Dim labels() As String = If(en, {"N°", "Subjects", "", "", "Mark", "Coef", "Points", "Grade", "Rank", "Teacher", "Remark"},
                                            {"N°", "Matières", "", "", "Note", "Coef", "Points", "Cote", "Rang", "Enseignant", "Appréciation"})
            Dim weights() As Double = {2, 12, 0, 0, 4, 3, 5, 3, 4, 9, If(Auto_Remarks, 9, 4)} ' column 10 also holds the total row's average
            ' lb and c are filled here and calculateWidths turns c into pixel widths in cw, so
            ' both must be set before that call.
            For i As Integer = 0 To 10
                lb(i) = labels(i)
                c(i) = weights(i)
            Next
            ' In two-column mode each card gets half the page and a 15-pixel margin. Example: 850
            ' wide gives 425 per card and 395 usable.
            _width = If(two_cols, page.Width / 2, page.Width)
            _length = page.Height
            _m = If(two_cols, 15, 30)
            pm = _m
            calculateWidths()
            LoadHdata()
            ' A last page in two-column mode can carry a single card, because the loop stops once
            ' no student is left.
            For k As Integer = 0 To If(two_cols, 1, 0)
                If pcnt >= StudTable.Rows.Count Then Exit For
                sec_col = (k = 1)
                g.ResetTransform()
                ' Card draws from x = 0, so shifting the origin by _width places the second card
                ' in the right half.
                If sec_col Then g.TranslateTransform(_width, 0)
                Card(g, en)
                ' Card and Loadsdata both read the student at pcnt, so it advances only after the
                ' card is drawn.
                pcnt += 1
            Next
            g.ResetTransform()
            If pcnt < StudTable.Rows.Count Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                ' Resetting pcnt lets a later print or preview pass start again from the first
                ' student.
                pcnt = 0
            End If
        End Sub

        Private Sub Card(g As Graphics, en As Boolean)
            ' The card reads these columns of the row: 1 registration number, 2 name, 3 birth
            ' date, 5 average, 6 rank, 7 class size and 8 class average.
            Dim row As DataRow = StudTable.Rows(pcnt)
            Dim centre As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Dim lf As New Font("Arial", If(two_cols, 7, 8)), lfb As New Font("Arial", If(two_cols, 7, 8), FontStyle.Bold)
            ' Loadsdata fills sdata for this student, which the row count and the subject table
            ' below depend on.
            Loadsdata()

            ' watermark is used in preference to back_logo. It is drawn at 60% of the card width
            ' and centred.
            If DrawWatermark AndAlso If(watermark, back_logo) IsNot Nothing Then
                Dim sz As Integer = CInt(_width * 0.6)
                g.DrawImage(If(watermark, back_logo), CInt((_width - sz) / 2), CInt((_length - sz) / 2), sz, sz)
            End If
            If plim = 0 Then
                Dim b As SizeF = g.MeasureString("DEMO", WMFont)
                g.DrawString("DEMO", WMFont, WMBrush, (_width - b.Width) / 2, (_length - b.Height) / 2)
            End If

            Dim y As Integer = _m
            ' The two header texts share the width left after the margins and 70 pixels for the
            ' central logo. Example: 850 wide with margin 30 gives (850−60−70)\2 = 360 each.
            Dim hw As Integer = (_width - 2 * _m - 70) \ 2
            g.DrawString(hdata(1) & vbCrLf & hdata(0), lfb, Brushes.Black, New RectangleF(_m, y, hw, 40), centre)
            g.DrawString(hdata(3), lf, Brushes.Black, New RectangleF(_width - _m - hw, y, hw, 40), centre)
            If logo IsNot Nothing Then g.DrawImage(logo, CInt((_width - 55) / 2), y, 55, 55)
            y += 58
            g.DrawString(UCase(hdata(2)), New Font("Arial", If(two_cols, 9, 12), FontStyle.Bold), Brushes.Black, New RectangleF(_m, y, _width - 2 * _m, 22), centre)
            y += 22
            Dim title As String = If(en, "REPORT CARD - ", "BULLETIN DE NOTES - ") & _seqName & "   " & _ayName
            g.DrawString(title, New Font("Arial", If(two_cols, 8, 10), FontStyle.Bold), Brushes.Black, New RectangleF(_m, y, _width - 2 * _m, 20), centre)
            y += 24

            g.DrawRectangle(p3, _m, y, _width - 2 * _m, 40)
            Dim info As String = If(en, "Name: ", "Nom: ") & row(2).ToString() & "     " & If(en, "Reg. No: ", "Matricule: ") & row(1).ToString() & vbCrLf &
                If(en, "Class: ", "Classe: ") & _clsname & "     " & If(en, "Date of birth: ", "Né(e) le: ") & row(3).ToString()
            g.DrawString(info, lf, Brushes.Black, New RectangleF(_m + 4, y + 4, _width - 2 * _m - 8, 34))
            y += 48

            ' nrows starts at 1 for the total row and adds each subject, plus one subtotal row per
            ' type when SubTotals is set.
            Dim nrows As Integer = 1
            For Each t As DataTable In sdata.Tables
                nrows += t.Rows.Count + If(SubTotals, 1, 0)
            Next
            ' The room under the table header, less a 160-pixel reserve for the results and
            ' signatures, is shared among the rows and clamped to 10–20. Example: length 1100, y
            ' 182 and 14 rows give 703\14 = 50, which is capped at 20.
            Dim h As Integer = Math.Max(10, Math.Min(20, (_length - _m - 160 - y - 25) \ Math.Max(1, nrows)))
            drawLabel(g, y, 25, False, True)
            y += 25
            ' cf and sm gather every type for the total row, while sum and scoef restart per type
            ' for the subtotals.
            cf = 0 : sm = 0
            For Each t As DataTable In sdata.Tables
                sum = 0 : scoef = 0
                For j As Integer = 0 To t.Rows.Count - 1
                    drawrow(g, y, h)
                    drawData(g, j, y, h, t)
                    ' Only subjects with a mark add their coefficient and points, so unmarked
                    ' subjects leave the average unchanged.
                    If t.Rows(j)(4).ToString() <> "" Then
                        scoef += xVal(t.Rows(j)(5).ToString())
                        sum += xVal(t.Rows(j)(6).ToString())
                    End If
                    y += h
                Next
                If SubTotals AndAlso t.Rows.Count > 0 Then
                    ' The subtotal row is labelled with the type name that Loadsdata stored in
                    ' column 11.
                    st = t.Rows(0)(11).ToString()
                    drawrow(g, y, h, 2)
                    y += h
                End If
                cf += scoef
                sm += sum
            Next
            st = "TOTAL"
            ' tot 1 draws the coefficient, points and the sm / cf average. Setting first also
            ' draws the rule at the top of the row.
            drawrow(g, y, h, 1, True)
            y += h + 10

            Dim res As String = If(en, "Average: ", "Moyenne: ") & row(5).ToString() & " / 20     " &
                If(en, "Rank: ", "Rang: ") & row(6).ToString() & If(en, " out of ", " sur ") & row(7).ToString() & vbCrLf &
                If(en, "Class average: ", "Moyenne de la classe: ") & row(8).ToString()
            g.DrawRectangle(p3, _m, y, _width - 2 * _m, 40)
            g.DrawString(res, lfb, Brushes.Black, New RectangleF(_m + 4, y + 4, _width - 2 * _m - 8, 34))
            y += 50
            ' The class master, parent and head teacher each sign in one third of the usable
            ' width.
            Dim sw As Integer = (_width - 2 * _m) \ 3
            g.DrawString(ClassMasterTitle(""), lfb, Brushes.Black, New RectangleF(_m, y, sw, 18), centre)
            g.DrawString("PARENT", lfb, Brushes.Black, New RectangleF(_m + sw, y, sw, 18), centre)
            g.DrawString(HeadTeacher(""), lfb, Brushes.Black, New RectangleF(_m + 2 * sw, y, sw, 18), centre)
        End Sub
    End Class
End Class
