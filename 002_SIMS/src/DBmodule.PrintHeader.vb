Imports System.IO

Partial Module DBmodule


    ''' <summary>
    ''' Builds a clockwise closed path with a separate radius per corner: 1 top-left, 2 top-right, 3
    ''' bottom-right, 4 bottom-left. Each corner arc sits in a square box as wide as the diameter,
    ''' so radius 10 uses a 20 x 20 box in that corner.
    ''' </summary>
    Function GetRoundedRectPath(ByVal rect As Rectangle, ByVal radius1 As Integer, ByVal radius2 As Integer, ByVal radius3 As Integer, ByVal radius4 As Integer) As Drawing2D.GraphicsPath
        ' Convert the radii of the corners to diameters.
        Dim Ndiameter1 As Integer = 2 * radius1
        Dim Ndiameter2 As Integer = 2 * radius2
        Dim Ndiameter3 As Integer = 2 * radius3
        Dim Ndiameter4 As Integer = 2 * radius4

        ' Get the upper-left corner of the rectangle.
        Dim REdge As Rectangle = rect

        Dim path As New Drawing2D.GraphicsPath

        ' Define the upper-left corner of the rectangle.
        REdge.Size = New Size(Ndiameter1, Ndiameter1)

        If Ndiameter1 > 0 Then
            ' Add the upper-left corner of the rectangle.
            path.AddArc(REdge, 180, 90)
        Else
            ' A zero radius gives a square corner drawn as two 1-pixel segments meeting at the
            ' corner point, so the path still turns there.
            path.AddLine(New Point(rect.X, rect.Y + 1), New Point(rect.X, rect.Y))
            path.AddLine(New Point(rect.X, rect.Y), New Point(rect.X + 1, rect.Y))
        End If

        ' Define the upper-right corner of the rectangle.
        REdge = rect
        REdge.Size = New Size(Ndiameter2, Ndiameter2)
        ' Shifting X by the diameter keeps the arc box against the right edge; the bottom corners
        ' shift Y from rect.Bottom the same way.
        REdge.X = rect.Right - Ndiameter2

        If Ndiameter2 > 0 Then
            ' Add the upper-right corner of the rectangle.
            path.AddArc(REdge, 270, 90)
        Else
            path.AddLine(New Point(rect.X + rect.Width - 1, rect.Y), New Point(rect.X + rect.Width, rect.Y))
            path.AddLine(New Point(rect.X + rect.Width, rect.Y), New Point(rect.X + rect.Width, rect.Y + 1))
        End If

        ' Define the bottom-right corner of the rectangle.
        REdge = rect
        REdge.Size = New Size(Ndiameter3, Ndiameter3)
        REdge.X = rect.Right - Ndiameter3
        REdge.Y = rect.Bottom - Ndiameter3

        If Ndiameter3 > 0 Then
            ' Add the bottom-right corner of the rectangle.
            path.AddArc(REdge, 0, 90)
        Else
            path.AddLine(New Point(rect.X + rect.Width, rect.Y + rect.Height - 1), New Point(rect.X + rect.Width, rect.Y + rect.Height))
            path.AddLine(New Point(rect.X + rect.Width, rect.Y + rect.Height), New Point(rect.X + rect.Width - 1, rect.Y + rect.Height))
        End If

        ' Define the bottom-left corner of the rectangle.
        REdge = rect
        REdge.Size = New Size(Ndiameter4, Ndiameter4)
        REdge.Y = rect.Bottom - Ndiameter4

        If Ndiameter4 > 0 Then
            ' Add the bottom-left corner of the rectangle and close the figure.
            path.AddArc(REdge, 90, 90)
        Else
            path.AddLine(New Point(rect.X + 1, rect.Y + rect.Height), New Point(rect.X, rect.Y + rect.Height))
            path.AddLine(New Point(rect.X, rect.Y + rect.Height), New Point(rect.X, rect.Y + rect.Height - 1))
        End If

        ' Joins the bottom-left corner back to the top-left start, which draws the left edge.
        path.CloseFigure()

        Return path
    End Function

    ''' <summary>
    ''' Returns an empty string when the dialog is not confirmed. Cancelling and confirming an empty
    ''' box give the same result.
    ''' </summary>
    Public Function InputX(ByVal owner As Form, ByVal prompt As String, Optional ByVal password As Boolean = False) As String
        Dim i As String = ""
        Dim input As New InputBoxForm

        input.label1.Text = prompt
        If password Then
            input.textBox1.Font = New System.Drawing.Font("Wingdings", 14)
            ' Each typed character is shown as the Wingdings glyph for "l" instead of the real
            ' character.
            input.textBox1.PasswordChar = "l"c
        End If

        input.ShowDialog(owner)

        If input.OK Then
            i = input.textBox1.Text
        End If
        ' The text is read before Dispose, because a form shown with ShowDialog is not disposed
        ' when it closes.
        input.Dispose()

        Return i
    End Function


    ''' <summary>
    ''' Needs at least four rows in _sc (rows 1 to 3 are read, row 0 never is), at least four
    ''' entries in Schoolnames, and logo set. Any failure while drawing shows a message box and
    ''' returns 200, or the value already stored in i if the failure happens after it is set.
    ''' </summary>
    Public Function Header(ByVal g As Graphics, Optional ByVal landscape As Boolean = False) As Integer
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'When this function is used on an A4 landscape paper it prints the header on the left hand margin of
        'the paper and returns the y value where other text can start to be printed below this header
        'Appears in DBModule, ModuleControl, frmConfirmPayment, frmDispatch, Reports-frmStudReg, STTReports,
        'SubjectTestReports

        ' 3 - string line in English
        '4 - String in French
        'HEADER
        '   Republic of Cameroon
        '   Peace - Work - Fatherland
        '-----------------------
        ' Ministery of secondary education
        '   School Name
        '------------------
        '..........P.O Box

        Dim en() As String 'line in english
        Dim fr() As String 'line in french
        Dim r As String
        Dim s As String
        Dim i As Integer 'y coord where text can start below the header

        i = 200
        ReDim en(7)
        ReDim fr(7)

        r = RDelegation("")
        ' Lines are split into English and French at the ‡ character
        s = DDelegation("")


        ' Only text holding a ‡ fills this line. Without one, en(3) and fr(3) stay Nothing and the
        ' line is skipped. Text after a second ‡ is ignored.
        If r.Split("‡"c).Length > 1 Then
            en(3) = r.Split("‡"c)(0)
            fr(3) = r.Split("‡"c)(1)
        End If


        If s.Split("‡"c).Length > 1 Then
            en(4) = s.Split("‡"c)(0)
            fr(4) = s.Split("‡"c)(1)
        End If

        en(0) = _sc.Rows(1).Item("en") '"REPUBLIC OF CAMEROON"
        fr(0) = _sc.Rows(1).Item("fr") '"REPUBLIQUE DU CAMEROUN"

        en(1) = _sc.Rows(2).Item("en") '"Peace - Work - Fatherland"
        fr(1) = _sc.Rows(2).Item("fr") '"Paix - Travail - Patrie"

        en(2) = _sc.Rows(3).Item("en") '"Ministry of" & vbCrLf & "Secondary Education"
        fr(2) = _sc.Rows(3).Item("fr") '"Ministère des" & vbCrLf & "Enseignements Secondaires"

        en(5) = Schoolnames(0)
        fr(5) = Schoolnames(1)
        en(6) = Schoolnames(2)
        fr(6) = Schoolnames(3)

        fr(7) = POBox("")
        ' The P.O. box has no translation, so the same text goes in both columns.
        en(7) = fr(7)

        Try

            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim fn1 As New Font("Times New Roman", 9, FontStyle.Regular)
            Dim fnb As New Font("Times New Roman", 10, FontStyle.Bold)
            Dim top As Integer = 50
            Dim left As Integer = 50
            Dim width As Integer
            Dim lineWidth As Integer
            If landscape Then
                width = 630
                ' Landscape gives 1150 / 2 - 50 - 55 = 470 per column. Portrait gives 830 / 2 - 50
                ' - 55 = 310. width is where the French column starts.
                lineWidth = 1150 / 2 - left - 55
            Else
                width = 470
                lineWidth = 830 / 2 - left - 55
            End If

            Dim midlineW As Integer = lineWidth
            Dim sigHeight As Integer = 40
            ' Centres the 40-wide rule under a column. In portrait this is 50 + (310 - 40) / 2 =
            ' 185.
            Dim en_L As Integer = left + (lineWidth - sigHeight) / 2 'used when printing a line
            Dim fr_L As Integer = width + (lineWidth - sigHeight) / 2 'used when printing a line
            Dim h As Integer = fn1.GetHeight(g)
            'First Line Republic of Cameroon
            g.DrawString(en(0), fn1, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
            g.DrawString(fr(0), fn1, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)


            top += h

            Dim p As New Pen(Color.Black, 1) 'Signatory Pen

            'Pris... line
            'Republique Fran‡aise
            If en(1) IsNot Nothing AndAlso en(1).Length > 0 Then
                g.DrawString(en(1), fn1, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
                g.DrawString(fr(1), fn1, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)
                top += h
                g.DrawLine(p, en_L, top, en_L + sigHeight, top)
                g.DrawLine(p, fr_L, top, fr_L + sigHeight, top)
                top += 1
            End If


            'Unite - Travaille - Patrie
            'Liberté - Egalitée - Fraternité
            If en(2) IsNot Nothing AndAlso en(2).Length > 0 Then
                g.DrawString(en(2), fn1, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
                g.DrawString(fr(2), fn1, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)
                top += h
                g.DrawLine(p, en_L, top, en_L + sigHeight, top)
                g.DrawLine(p, fr_L, top, fr_L + sigHeight, top)
                top += 1
            End If


            'Ministry of.....
            'Ministere de ....
            'Print English and Francais on the same line
            If en(3) IsNot Nothing AndAlso en(3).Length > 0 Then
                ' Uses the taller of the two wrapped texts so both columns advance together and
                ' the next line stays level.
                h = Math.Max(g.MeasureString(en(3), fn1, lineWidth).Height, g.MeasureString(fr(3), fn1, lineWidth).Height)
                g.DrawString(en(3), fn1, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
                g.DrawString(fr(3), fn1, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)
                top += h
                g.DrawLine(p, en_L, top, en_L + sigHeight, top)
                g.DrawLine(p, fr_L, top, fr_L + sigHeight, top)
                top += 1
            End If

            'School Name
            'Etablisement scola

            If en(4) IsNot Nothing AndAlso en(4).Length > 0 Then
                h = Math.Max(g.MeasureString(en(4), fn1, lineWidth).Height, g.MeasureString(fr(4), fn1, lineWidth).Height)
                g.DrawString(en(4), fn1, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
                g.DrawString(fr(4), fn1, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)
                top += h
                g.DrawLine(p, en_L, top, en_L + sigHeight, top)
                g.DrawLine(p, fr_L, top, fr_L + sigHeight, top)
                top += 1
            End If

            h = Math.Max(g.MeasureString(en(5), fnb, lineWidth).Height, g.MeasureString(fr(5), fnb, lineWidth).Height)
            g.DrawString(en(5), fnb, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
            g.DrawString(fr(5), fnb, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)


            top += h
            ' The short school name is printed only when this flag is set; Header2 prints it in
            ' every case.
            If ShowShortNameOnLetterHead Then
                h = Math.Max(g.MeasureString(en(6), fnb, lineWidth).Height, g.MeasureString(fr(6), fnb, lineWidth).Height)
                g.DrawString(en(6), fnb, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
                g.DrawString(fr(6), fnb, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)
                top += h
            End If

            If en(7) IsNot Nothing AndAlso en(7).Length > 0 Then
                h = Math.Max(g.MeasureString(en(7), fn1, lineWidth).Height, g.MeasureString(fr(7), fn1, lineWidth).Height)
                g.DrawString(en(7), fn1, Brushes.Black, New Rectangle(left, top, lineWidth, h), sf)
                g.DrawString(fr(7), fn1, Brushes.Black, New Rectangle(width, top, lineWidth, h), sf)
                top += h
            End If
            ' The returned start position sits 5 units below the last printed line.
            i = top + 5

            ' Centres the 100-high logo between y = 50 and the last line. A last line at 250 gives
            ' 50 + (250 - 150) / 2 = 100, so the logo spans 100 to 200.
            top = 50 + (top - 50 - 100) / 2 'centers the logo etween the top and the last line
            ' The logo sits in the gap between the columns, ending 5 units before the French
            ' column. In portrait it spans 365 to 465, between 360 and 470.
            g.DrawImage(logo, New Rectangle(width - 105, top, 100, 100))
            p.Dispose()
            fn1.Dispose()
            fnb.Dispose()
            sf.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error printing header")
        End Try

        Return i
    End Function

    ''' <summary>
    ''' Same data and preconditions as Header, but French is drawn in the left column and English in
    ''' the right. Returns 0 if drawing fails before the end.
    ''' </summary>
    Public Function Header2(ByVal g As Graphics, Optional ByVal landscape As Boolean = False) As Integer
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'This method returns after printing the header the y coordinate from where next text can be printed
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        ' 3 - string line in English
        '4 - String in French
        'HEADER
        '   Republic of Cameroon
        '   Peace - Work - Fatherland
        '   -----------------------
        ' Ministery of secondary education
        '   School Name
        '   ------------------
        '..........P.O Box

        Dim en() As String 'line in english
        Dim fr() As String 'line in french
        Dim r As String
        Dim s As String

        Header2 = 0
        ReDim en(7)
        ReDim fr(7)

        r = RDelegation("")
        ' Lines are split into English and French at the ‡ character
        s = DDelegation("")


        If r.Split("‡"c).Length > 1 Then
            en(3) = r.Split("‡"c)(0)
            fr(3) = r.Split("‡"c)(1)
        End If


        If s.Split("‡"c).Length > 1 Then
            en(4) = s.Split("‡"c)(0)
            fr(4) = s.Split("‡"c)(1)
        End If

        en(0) = _sc.Rows(1).Item("en") '"REPUBLIC OF CAMEROON"
        fr(0) = _sc.Rows(1).Item("fr") '"REPUBLIQUE DU CAMEROUN"

        en(1) = _sc.Rows(2).Item("en") '"Peace - Work - Fatherland"
        fr(1) = _sc.Rows(2).Item("fr") '"Paix - Travail - Patrie"

        en(2) = _sc.Rows(3).Item("en") '"Ministry of" & vbCrLf & "Secondary Education"
        fr(2) = _sc.Rows(3).Item("fr") '"Ministère des" & vbCrLf & "Enseignements Secondaires"


        en(5) = Schoolnames(0)
        fr(5) = Schoolnames(1)
        en(6) = Schoolnames(2)
        fr(6) = Schoolnames(3)

        fr(7) = POBox("")
        en(7) = fr(7)

        Try

            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim fn1 As New Font("Times New Roman", 9, FontStyle.Regular)
            Dim fnb As New Font("Times New Roman", 10, FontStyle.Bold)


            Dim assembleBlock As Rectangle = New Rectangle(0, 20, 824, 200)

            Dim left As Integer
            Dim right As Integer
            Dim lineheight As Integer = 0
            Dim spacesize As Integer = 4
            Dim y As Integer = 25
            Dim lineWidth As Integer = 0
            Dim top_margin As Integer
            Dim boldheight As Integer

            If landscape Then
                left = 50
                ' Landscape: (1150 - 100 - 160) / 2 = 445 per column, with the right column at 655
                ' and a 160 gap for the logo. Portrait: 325 per column, right column at 475, gap
                ' 120.
                lineWidth = (1150 - 2 * left - 160) / 2
                right = left + lineWidth + 160
            Else
                left = 30
                lineWidth = (830 - 2 * left - 120) / 2
                right = left + lineWidth + 120
            End If


            lineheight = fn1.GetHeight(g)


            'First Line Republic of Cameroon
            Dim lineEn As New Rectangle(left, y, lineWidth, lineheight)
            Dim lineFr As New Rectangle(right, y, lineWidth, lineheight)
            Dim txt As String = fr(0)

            g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
            txt = en(0)
            g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)

            y += lineheight


            'Pris... line
            'Republique Fran‡aise
            lineEn = New Rectangle(left, y, lineWidth, lineheight)
            lineFr = New Rectangle(right, y, lineWidth, lineheight)
            txt = fr(1)

            ' In VB a Nothing string compares equal to "", so a missing value also skips this
            ' line.
            If txt <> "" Then
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = en(1)
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += spacesize
                lineEn = New Rectangle(left, y, lineWidth, lineheight)
                lineFr = New Rectangle(right, y, lineWidth, lineheight)

                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += lineheight + spacesize
                lineEn = New Rectangle(left, y, lineWidth, lineheight)
                lineFr = New Rectangle(right, y, lineWidth, lineheight)

            End If

            'Unite - Travaille - Patrie
            'Liberté - Egalitée - Fraternité

            txt = fr(2)

            If txt <> "" Then
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = en(2)
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += spacesize
                lineEn = New Rectangle(left, y, lineWidth, lineheight)
                lineFr = New Rectangle(right, y, lineWidth, lineheight)

                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += lineheight + spacesize
            End If

            'Ministry of.....
            'Ministere de ....
            'Print English and Francais on the same line
            Dim hh As Integer = 0
            Dim ww As Integer = 0
            Dim h As Integer = 0

            txt = fr(3)
            ' The 1500 extra height lets long text wrap freely, so the measured height covers
            ' every wrapped line. hh and ww receive the characters fitted and lines filled, and
            ' are not used.
            Dim sz As SizeF = g.MeasureString(txt, fn1, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
            h = sz.Height
            boldheight = fnb.GetHeight(g)
            lineEn = New Rectangle(left, y, lineWidth, h)

            If txt <> "" Then
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = en(3)
                sz = g.MeasureString(txt, fn1, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
                If sz.Height > h Then h = sz.Height

                lineFr = New Rectangle(right, y, lineWidth, h)
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                ' Taking off one line height puts the rule row over the last text line, so the
                ' centred underscores fall at the bottom of the text rather than one line below
                ' it.
                y += h + spacesize - lineheight
                lineEn = New Rectangle(left, y, lineWidth, lineheight)
                lineFr = New Rectangle(right, y, lineWidth, lineheight)

                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += lineheight + spacesize
            End If

            'School Name
            'Etablisement scola


            txt = fr(4)
            sz = g.MeasureString(txt, fn1, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
            h = sz.Height
            boldheight = fnb.GetHeight(g)
            lineEn = New Rectangle(left, y, lineWidth, h)

            If txt <> "" Then
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = en(4)
                sz = g.MeasureString(txt, fn1, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
                If sz.Height > h Then h = sz.Height

                lineFr = New Rectangle(right, y, lineWidth, h)
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += h + spacesize - lineheight
                lineEn = New Rectangle(left, y, lineWidth, lineheight)
                lineFr = New Rectangle(right, y, lineWidth, lineheight)

                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
                txt = "______"
                g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
                y += lineheight + spacesize
            End If


            txt = fr(5)
            sz = g.MeasureString(txt, fnb, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
            h = sz.Height
            boldheight = fnb.GetHeight(g)
            lineEn = New Rectangle(left, y, lineWidth, h)
            g.DrawString(txt, fnb, Brushes.Black, lineEn, sf)
            txt = en(5)
            sz = g.MeasureString(txt, fnb, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
            If sz.Height > h Then h = sz.Height

            lineFr = New Rectangle(right, y, lineWidth, h)
            g.DrawString(txt, fnb, Brushes.Black, lineFr, sf)
            y += h
            txt = fr(6)
            sz = g.MeasureString(txt, fnb, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
            h = sz.Height
            boldheight = fnb.GetHeight(g)
            lineEn = New Rectangle(left, y, lineWidth, h)
            g.DrawString(txt, fnb, Brushes.Black, lineEn, sf)
            txt = en(6)
            sz = g.MeasureString(txt, fnb, New Size(lineWidth, lineheight + 1500), sf, hh, ww)
            If sz.Height > h Then h = sz.Height

            lineFr = New Rectangle(right, y, lineWidth, h)
            g.DrawString(txt, fnb, Brushes.Black, lineFr, sf)
            y += h
            lineEn = New Rectangle(left, y, lineWidth, lineheight)
            lineFr = New Rectangle(right, y, lineWidth, lineheight)
            txt = fr(7)
            g.DrawString(txt, fn1, Brushes.Black, lineEn, sf)
            txt = en(7)

            g.DrawString(txt, fn1, Brushes.Black, lineFr, sf)
            y += lineheight
            Header2 = y
            top_margin = 30
            ' The result is never less than 130, so text printed below clears a logo at 30 that
            ' ends at 130. A taller header centres the logo instead: y = 220 gives (220 - 100) / 2
            ' = 60.
            If y < 130 Then
                Header2 = 130
            Else
                top_margin = (y - 100) / 2
            End If

            If landscape Then
                ' In landscape the logo spans 534 to 634, inside the 495 to 655 gap. In portrait
                ' it spans 362 to 462, inside 355 to 475.
                lineEn = New Rectangle(534, top_margin, 100, 100)
            Else

                lineEn = New Rectangle(362, top_margin, 100, 100)
            End If

            g.DrawImage(logo, lineEn)
            fn1.Dispose()
            fnb.Dispose()
            sf.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Loading Header")
        End Try

    End Function


    ''' <summary>
    ''' Whole units only, with groups of three separated by spaces: 1234567 becomes "1 234 567". The
    ''' sign is added after trimming so it sits directly before the digits.
    ''' </summary>
    Public Function Money(ByVal m As Decimal) As String
        If m < 0 Then
            Return "-" & Trim(Format(-m, "#  ### ### ### ### ### ##0"))
        End If

        Return Trim(Format(m, "#  ### ### ### ### ### ##0"))
    End Function

    ''' <summary>
    ''' Midpoints move away from zero, so 2.5 gives 3 and -2.5 gives -3. Plain Math.Round would give
    ''' 2 and -2.
    ''' </summary>
    Public Function RoundAZ(ByVal value As Decimal, ByVal decimals As Integer) As Decimal
        ' Round away from zero
        Return Math.Round(value, decimals, MidpointRounding.AwayFromZero)
    End Function

    Public Function SanitizeFilename(ByVal filename As String) As String
        Dim invalidChars As Char() = Path.GetInvalidFileNameChars()

        For Each c As Char In invalidChars
            filename = filename.Replace(c.ToString(), "_")
        Next

        ' Trimming happens before the length cap. Each ".." becomes "_", so "a..b" becomes "a_b".
        filename = filename.Trim().Replace("..", "_")

        If filename.Length > 256 Then
            filename = filename.Substring(0, 256)
        End If

        Return filename
    End Function

    ''' <summary>
    ''' Always returns True. Contacts are split on commas, and any entry of 8 characters or fewer
    ''' after trimming is dropped without notice.
    ''' </summary>
    Public Function SendSMS(ByVal msg As String, ByVal contact As String) As Boolean
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'The SMSqueue table has 3 columns always created when this module is launched
        'The table is always emptied. This is very important. For instance when starting PCA
        'I dont want to resend messages that were sent a long time back
        'So when this module is launched I empty this table and it might however not necessary
        'be empty because I am able to send messages in the queue different times without
        'closing the applicaiton.
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim numberlist() As String
        Dim i As Integer
        Dim index As Integer

        SendSMS = True
        If SMSqueue Is Nothing Then SMSqueue = New DataTable : SMSqueue.Columns.Add("number") : SMSqueue.Columns.Add("msg") : SMSqueue.Columns.Add("sent", GetType(Integer))
        numberlist = contact.Split(",".ToCharArray)

        For i = 0 To numberlist.Length - 1
            If Trim(numberlist(i)).Length > 8 Then
                ' The row count is taken before Add, so it indexes the new row. Columns are
                ' number, message, and sent flag in that order.
                index = SMSqueue.Rows.Count
                SMSqueue.Rows.Add()
                SMSqueue.Rows(index).Item(0) = Trim(numberlist(i))
                SMSqueue.Rows(index).Item(1) = msg
                SMSqueue.Rows(index).Item(2) = 0 'SMS not sent yet
            End If
        Next
        ' Called directly with Nothing arguments so that queuing also starts the sender. The
        ' handler does not use its arguments.
        Table_NewRow(Nothing, Nothing)

    End Function

    Public Sub Table_NewRow(ByVal sender As Object, ByVal e As DataTableNewRowEventArgs)
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'don`t generate SMS from other modules on very rare but possible circumstances from sub-modules
        'Do not allow messages to be stacked in SMSqueue by multiple entries from different modules
        'Appears in DBModule and frmMain
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If SendingSMS Then Exit Sub

        If SMSPort = "" Then SMSPort = DefaultPort("")
        ' With no port, the rows stay queued and nothing is sent until a later call finds a port.
        If SMSPort = "" Then Exit Sub

        ' The engine and thread are each created at most once. Later calls find them set and start
        ' nothing new.
        If SMSEngine Is Nothing Then SMSEngine = New SMSCOMMS(SMSPort)
        If SendThd Is Nothing Then
            SendThd = New Threading.Thread(AddressOf RunSend)
            ' Being a background thread, it does not keep the process alive when the program
            ' closes.
            SendThd.IsBackground = True
            SendThd.Start()
        End If
    End Sub

End Module
