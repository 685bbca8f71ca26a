Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Partial Public Class AcadClassesPanel
    Inherits UserControl

    ''' <summary>
    ''' Fills the sheet with rows 1 to 4 as headers and one row per student from row 5. Subjects go
    ''' in columns C onward, and the annual and term averages go in AH to AK. stDT needs snum,
    ''' studentname, dob, pob, AnnualAvg and Term1Avg to Term3Avg. subjDT needs snum, SubjectId,
    ''' Title and annualAvg.
    ''' </summary>
    Public Sub GenerateSpiderBook(ws As ExcelWorksheet, stDT As DataTable, subjDT As DataTable, specialty As String, ay As String)
        With ws.Cells
            .Style.Font.Name = "Calibri"
            .Style.Font.Size = 9
        End With
        With ws.Cells("W1")
            .Value = "SESSION :"
        End With
        With ws.Cells("W1:X1")
            .Merge = True
            .Style.Font.Bold = True
        End With
        With ws.Cells("Y1")
            ' CInt throws if ay is not a whole number, so the session year must be numeric.
            .Value = CInt(ay)
        End With
        With ws.Cells("Y1:Z1")
            .Merge = True
        End With

        With ws.Cells("B2")
            .Value = "NOM DE L'ETABLISSEMENT :"
        End With
        With ws.Cells("B2:C2")
            .Merge = True
            .Style.Font.Bold = True
        End With
        With ws.Cells("D2")
            .Value = DBmodule.Schoolnames(3)

        End With
        With ws.Cells("D2:O2")
            .Merge = True
        End With

        With ws.Cells("P2")
            .Value = "EXAMEN :"
        End With
        With ws.Cells("P2:Q2")
            .Merge = True
            .Style.Font.Bold = True
        End With
        With ws.Cells("R2")
            .Value = "BEPC"
        End With
        With ws.Cells("R2:U2")
            .Merge = True
        End With
        With ws.Cells("V2")
            .Value = "SERIE/SPECIALITE :"
        End With
        With ws.Cells("V2:X2")
            .Merge = True
            .Style.Font.Bold = True
        End With
        With ws.Cells("Y2")
            .Value = specialty
        End With
        With ws.Cells("Y2:AB2")
            .Merge = True
        End With
        With ws.Cells("AC2")
            .Value = "Nb Candidats :"
        End With
        With ws.Cells("AC2:AD2")
            .Merge = True
            .Style.Font.Bold = True
        End With
        With ws.Cells("AE2")
            ' The candidate count is the number of student rows, so it matches the numbered rows
            ' written below.
            .Value = stDT.Rows.Count
        End With

        With ws.Cells("C3")
            .Value = "Matières et Notes Annuelles"
        End With
        ' This merged title spans C to AF, which is 30 subject columns. More subjects than that
        ' would run into the total and average columns.
        With ws.Cells("C3:AF3")
            .Merge = True
            .Style.Font.Bold = True
        End With


        'Column Header
        Dim idx As Integer = 3

        With ws.Cells("A3")
            .Value = "N°"
        End With
        With ws.Cells("A3:A4")
            .Merge = True
        End With
        With ws.Cells("B3")
            .Value = "Noms et Prénoms date et lieu de naissance"
        End With
        With ws.Cells("B3:B4")
            .Merge = True
        End With

        'Format the header
        With ws.Cells("A3:AK4")
            .Style.Font.Bold = True
            .Style.WrapText = True
            .Style.VerticalAlignment = ExcelVerticalAlignment.Center
            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
        End With
        With ws.Cells("C4:AF4")
            .Style.TextRotation = 90
            .Style.WrapText = True
            .Style.Font.Bold = True
        End With
        With ws.Cells("AG3:AK3")
            .Style.TextRotation = 90
        End With
        'set the subject columns. We build a datatable jus to hold the subjects and get the subjectID otherwise we get the subject more than 1 time cos managed more than a term
        'so we first build the datatable with just the subjects in, then as we built the header, for each subject, we get  from subjDT all the record with the subjectID
        'then we get the average and we populate the value in the cell.
        Dim c As Integer
        Dim xlRange As ExcelRange
        ' 33 is column AG. Annual and term averages are placed relative to it: 34 is AH, and 35 to
        ' 37 are AI to AK.
        Dim noOfTitle As Integer = 33 'This is the number of subjects. We need this to know where to merge the header
        Dim startRow As Integer = 3
        'Let build the datatable and fill it with subject
        Dim subjects As New DataTable
        With subjects.Columns
            .Add("SubjectId")
            .Add("Title")
        End With
        'Loop though the subject table and add record to subjects DT.

        Dim dv As DataView = subjDT.DefaultView
        ' subjDT has one row per student and subject, so each subject repeats. Sorting makes the
        ' repeats adjacent, which lets the loop keep a subject only when its id differs from the
        ' previous one. Subject column order follows this sort.
        dv.Sort = "SubjectId"
        Dim prevSbId As String = ""
        For Each rw As DataRowView In dv
            Dim sbId = rw("SubjectId").ToString
            If sbId <> prevSbId Then
                Dim sRw As DataRow = subjects.NewRow
                sRw("SubjectId") = sbId
                sRw("Title") = rw("Title").ToString.Trim
                subjects.Rows.Add(sRw)
                prevSbId = sbId
            End If
        Next

        ' Column 3 is C, the first subject column.
        Dim titleIdx As Integer = idx
        c = titleIdx
        For Each rw As DataRow In subjects.Rows
            ws.Cells(4, c).Value = rw("Title").ToString
            c += 1
        Next


        'Let set the column width
        For iidx = 1 To 37
            Select Case iidx
                Case 1
                    ws.Column(iidx).Width = 5
                Case 2
                    ws.Column(iidx).Width = 25
                Case Else
                    ws.Column(iidx).Width = 5.5
            End Select

        Next

        'Set the lign height
        ws.Row(1).Height = 15
        ws.Row(2).Height = 20
        ws.Row(2).Style.VerticalAlignment = ExcelVerticalAlignment.Center
        ws.Row(3).Height = 15

        ' The tall row leaves room for the subject titles rotated 90 degrees.
        ws.Row(4).Height = 90
        With ws.Cells("AG3")
            .Value = "Total Général"
        End With
        With ws.Cells("AG3:AG4")
            .Merge = True
        End With
        With ws.Cells("AH3")
            .Value = "Moyenne Annuelle"
        End With
        With ws.Cells("AH3:AH4")
            .Merge = True
        End With
        With ws.Cells("AI3")
            .Value = "Moy 1er Trimestre"
        End With
        With ws.Cells("AI3:AI4")
            .Merge = True
        End With
        With ws.Cells("AJ3")
            .Value = "Moyenne 2ème Trimestre"
        End With
        With ws.Cells("AJ3:AJ4")
            .Merge = True
        End With
        With ws.Cells("AK3")
            .Value = "Moyenne 3ème Trimestre"
        End With
        With ws.Cells("AK3:AK4")
            .Merge = True
        End With
        'highlight the Annual Average - the total are already marked
        With ws.Cells("AG3:AK4")
            .Style.Fill.PatternType = ExcelFillStyle.Solid
            .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(220, 220, 220))
        End With
        ' 33 + 4 = 37, which is column AK, the last term average.
        Dim lastColLimit As Integer = noOfTitle + 4 'The 4 last columns
        'Build the data row range and set the style
        Dim rng As ExcelRange = ws.Cells(startRow, 1, startRow, lastColLimit)
        With rng
            .Style.Font.Bold = True
            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            .Style.VerticalAlignment = ExcelVerticalAlignment.Center
        End With


        'Fill Data
        '============
        Dim rcounter As Integer = 5 ' The position of the first Name into the marksheet. 4 is for the header
        Dim ttStud As Decimal
        'Let declare these variables outside the loop
        Dim stNum As String
        Dim annAvg As Object
        For Each row As DataRow In stDT.Rows

            stNum = row.Item("snum").ToString
            With ws.Cells(rcounter, 1)
                .Value = rcounter - 4
            End With
            With ws.Cells(rcounter, 2)
                ' The literal "-" is swapped for "/" afterwards because "/" in a format string is
                ' replaced by the culture's date separator.
                .Value = $"{row.Item("studentname").ToString} né(e) le {Format(row.Item("dob"), "dd-MM-yyyy").Replace("-", "/")} à {row.Item("pob").ToString}"
                .Style.Font.Size = 7
                .Style.WrapText = True
            End With
            'Format this row appropriately
            ws.Row(rcounter).Height = 27
            ws.Row(rcounter).Style.VerticalAlignment = ExcelVerticalAlignment.Center
            With ws.Cells(rcounter, 1)
                .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            End With


            'Annual average and the 3 term averages
            If Double.TryParse(row.Item("AnnualAvg").ToString, ttStud) Then
                With ws.Cells(rcounter, noOfTitle + 1)
                    .Value = ttStud
                    .Style.Numberformat.Format = "0.00"
                End With
            End If
            For i = 1 To 3
                ' Term1Avg to Term3Avg land in AI, AJ and AK.
                If Double.TryParse(row.Item($"Term{i}Avg").ToString, ttStud) Then
                    With ws.Cells(rcounter, noOfTitle + 1 + i)
                        .Value = ttStud
                        .Style.Numberformat.Format = "0.00"
                    End With
                End If
            Next

            'let do the student average
            'the annual avg is already calculated when the marksheet was generated so no need to recalculate it.
            Dim criteria As String

            'Let,s populate the subjects
            'now loop though and pull the annual average
            c = titleIdx
            For Each roww As DataRow In subjects.Rows
                Dim sbId = roww("SubjectId").ToString

                'This time we take the Annual avg column
                criteria = $"snum = '{stNum.Replace("'", "''")}' AND SubjectId = '{sbId.Replace("'", "''")}'"
                Dim rws = subjDT.Select(criteria)
                If rws.Length > 0 Then
                    ' Only the first matching row is read. The annual average is assumed to be the
                    ' same on every term row for that student and subject.
                    annAvg = rws(0)("annualAvg")
                    Dim tc As Double
                    If Not IsDBNull(annAvg) AndAlso Double.TryParse(annAvg.ToString, tc) Then
                        With ws.Cells(rcounter, c)
                            .Value = tc
                            .Style.Numberformat.Format = "0.00"
                        End With
                    End If
                End If
                ' The column advances even when no mark is found, so values stay under their
                ' subject titles.
                c += 1
            Next

            rcounter += 1
        Next

        'Set the broder
        '=============
        xlRange = ws.Cells(1, 1, rcounter - 1, lastColLimit)
        With xlRange.Style
            With .Border
                .Top.Style = ExcelBorderStyle.Thin
                .Bottom.Style = ExcelBorderStyle.Thin
                .Left.Style = ExcelBorderStyle.Thin
                .Right.Style = ExcelBorderStyle.Thin
            End With
        End With

    End Sub

    ''' <summary>
    ''' Writes the row 2 labels and the AG/AH headings at the same cells GenerateSpiderBook uses.
    ''' These positions must change together with that layout.
    ''' </summary>
    Private Sub BuildHeader(ws As ExcelWorksheet, schoolName As String, specialty As String, candidateCount As Integer)
        With ws.Cells("B2")
            .Value = "NOM DE L'ETABLISSEMENT :"
        End With
        With ws.Cells("D2:O2")
            .Merge = True
        End With
        With ws.Cells("D2")
            .Value = schoolName
        End With

        With ws.Cells("P2:Q2")
            .Merge = True
        End With
        With ws.Cells("P2")
            .Value = "EXAMEN :"
        End With

        With ws.Cells("R2")
            .Value = "BEPC"
        End With
        With ws.Cells("V2:X2")
            .Merge = True
        End With
        With ws.Cells("V2")
            .Value = "SERIE/SPECIALITE :"
        End With

        With ws.Cells("Y2")
            .Value = specialty
        End With

        With ws.Cells("AC2:AD2")
            .Merge = True
        End With
        With ws.Cells("AC2")
            .Value = "Nb Candidats :"
        End With
        With ws.Cells("AE2")
            .Value = candidateCount
        End With
        'The final total and average
        With ws.Cells("AG3:AG4")
            .Merge = True
        End With
        With ws.Cells("AG3")
            .Value = "TOTAL GENERAL"
        End With
        With ws.Cells("AH3:AH4")
            .Merge = True
        End With
        With ws.Cells("AH3")
            .Value = "MOYENNE ANNUELLE"
        End With

    End Sub


End Class
