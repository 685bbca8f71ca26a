' Builds a JSON description of a report for online display: CSS fragments for paper, background
' and border, a template array of absolutely positioned elements taken from the first page, and a
' page array holding each page's dynamic values. Callers set the page fragments, call AddPage once
' per page, then add elements in the same order on every page. Each element takes the next index
' n, and a dynamic one stores its value under a key built from that index, while the template
' holds a matching placeholder such as ~N3~, ~T3~, @N3@ or @I3@. Only while pageID is 0 do the add
' methods write template entries, so later pages add data only. SaveFile or getFile then wraps the
' fragments into one JSON object and closes each page body that AddPage opened.
Imports System.IO
Imports System.Text
Imports SIMS.Module1
Public Class OnlineReport
    Dim lc As Integer = 0 'Bounds left corner Value
    Dim tc As Integer = 0 'Bounds top corner value
    Private border As StringBuilder = New StringBuilder 'Contains page border Values
    Private paper As StringBuilder = New StringBuilder 'Contains paper size values
    Private background As StringBuilder = New StringBuilder
    Private pageTemplate As StringBuilder = New StringBuilder
    ''' <summary>
    ''' One builder per AddPage call, indexed by pageID; each holds an open JSON object that is
    ''' closed only when the file is written.
    ''' </summary>
    Private data As List(Of StringBuilder) = New List(Of StringBuilder) 'List of data for pages
    Private drawings As StringBuilder = New StringBuilder ' Contains design information
    Private jsonFile As StringBuilder ' Entire online report in JSON format
    ''' <summary>
    ''' -1 means no page has been added yet; the first AddPage makes it 0, and page 0 is the only
    ''' page whose shapes go into pageTemplate.
    ''' </summary>
    Private pageID As Integer = -1
    ''' <summary>
    ''' The constructor overwrites this, so output is off unless True is passed; while it is False
    ''' the add and set methods return without writing anything, except setBackground.
    ''' </summary>
    Private generate As Boolean = True
    Sub New(Optional generate_output As Boolean = False)
        generate = generate_output
        drawings.AppendLine()
        pageTemplate = New StringBuilder
    End Sub
    ''' <summary>
    ''' Starts a new page whose body object stays open ({"sid":..., "body": {) until SaveFile or
    ''' getFile appends "}}". It must come before any dynamic add, because those write to
    ''' data(pageID).
    ''' </summary>
    Public Sub AddPage(ByVal sid As String)
        If generate Then
            pageID = pageID + 1
            data.Add(New StringBuilder)
            data(pageID).Append("{""sid"":""" & JSON_str(sid) & """, ""body"": {")
            ' Both counters restart per page, so the element indexes on each page line up with the
            ' placeholders recorded on page 0.
            dn = 0
            n = 0
        End If
    End Sub
    ''' <summary>
    ''' Replaces any earlier paper setting; for w = 800 and h = 1100 it yields "paper": "size: 800px
    ''' 1100px; margin: 0px 0px; padding: 0px;".
    ''' </summary>
    Public Sub setPaper(ByVal w As Integer, ByVal h As Integer)
        If generate Then
            paper = New StringBuilder
            paper.Append(String.Format("""paper"": ""size: {0}px {1}px; margin: 0px 0px; padding: 0px;""", w, h))
        End If
    End Sub
    ''' <summary>
    ''' Produces a single "border" JSON member whose value is CSS; coordinates are shifted by lc/tc,
    ''' so R = (20, 30, 760, 1040) gives left: 20px; top: 30px.
    ''' </summary>
    Public Sub setBorder(ByVal R As Rectangle, ByVal border_width As Integer, ByVal border_color As Color)
        If generate Then
            border = New StringBuilder
            border.Append("""border"": """)
            border.Append("left: " & (R.X - lc) & "px; ")
            border.Append("top: " & (R.Y - tc) & "px; ")
            border.Append("width: " & R.Width & "px;")
            border.Append("height: " & R.Height & "px;")
            border.Append("border: solid " & border_width & "px " & HTML_COLOR(border_color) & ";")
            border.Append("""")
        End If
    End Sub
    ''' <summary>
    ''' Writes two JSON members in one fragment, background_image and background, with the comma
    ''' between them included here. A missing image leaves the data URI empty.
    ''' </summary>
    Public Sub setBackground(ByVal R As Rectangle, ByVal img As Image, ByVal opacity As Integer)
        background = New StringBuilder
        Dim s As String = ""
        If img IsNot Nothing Then
            s = "data:image/png;base64," & ImageToBase64(New Bitmap(img), System.Drawing.Imaging.ImageFormat.Png)
        End If

        background.AppendLine("""background_image"": """ & s & """,")
        background.Append("""background"": """)
        background.Append("position: absolute; ")
        background.Append("left: " & (R.X - lc) & "px; ")
        background.Append("top: " & (R.Y - tc) & "px ; ")
        background.Append("width: " & R.Width & "px; ")
        background.Append("height: " & R.Height & "px; ")
        background.Append("padding: 5px; ")
        ' Opacity arrives on the 0–255 alpha scale and is turned into a CSS fraction; for 128,
        ' 128/255 ≈ 0.502 is passed to RoundAZ with 1 decimal place.
        background.Append("opacity: " & RoundAZ(opacity / 255, 1) & "; ")
        background.Append("""")
    End Sub
    ''' <summary>
    ''' Adds one element of a general kind. A dynamic element puts its text and image on the current
    ''' page under "N&lt;n&gt;", and on page 0 a template entry is written whose text or bg_image
    ''' refers to that key. The index n advances on every call, even when nothing is written.
    ''' </summary>
    Public Sub AddDrawingX(ByVal R As Rectangle, ByVal border_width As Integer,
                           ByVal border_color As Color, ByVal border_radius As Padding,
                           ByVal background As Color, ByVal fcolor As Color, Optional is_ellipse As Boolean = False,
                           Optional ByVal txt As String = "",
                           Optional fnt As Font = Nothing, Optional ByVal ca As ContentAlignment = Nothing,
                           Optional img As Image = Nothing, Optional ByVal rotate As Integer = 0, Optional ByVal dynamic As Boolean = False)
        If generate = False Then
            Exit Sub
        End If
        ' The text is escaped once here, so both the page data and the literal template text are
        ' valid inside JSON strings.
        txt = JSON_str(txt)

        Dim imChartData As String
        If dynamic Then
            ' dn counts this page's dynamic entries, so a separator is written only between them
            ' and never before the first.
            If dn > 0 Then
                data(pageID).AppendLine(", ")
            End If
            imChartData = ""
            If img IsNot Nothing Then
                imChartData = ImageToBase64(New Bitmap(img), System.Drawing.Imaging.ImageFormat.Png)
            End If
            data(pageID).Append("""N" & n & """: {""text"":""" & txt & """, ""img"":""" & imChartData & """}")
            dn = dn + 1
        End If
        If pageID = 0 Then
            ' A dynamic element shows a ~N<n>~ placeholder that the page value replaces; a static
            ' one embeds its escaped text directly.
            Dim etext As String = "~N" & n & "~"
            If Not dynamic Then
                etext = txt
            End If
            Dim sStyle As New StringBuilder
            If fnt IsNot Nothing Then
                ' Bold wraps first and italic second, so a bold italic font gives
                ' <em><strong>text</strong></em>.
                If fnt.Bold Then etext = "<strong>" & etext & "</strong>"
                If fnt.Italic Then etext = "<em>" & etext & "</em>"
            End If
            sStyle.Append("{""text"":""" & etext & """,")
            imChartData = ""
            If img IsNot Nothing Then
                imChartData = ImageToBase64(New Bitmap(img), System.Drawing.Imaging.ImageFormat.Png)
            End If
            ' A bg_image placeholder is written only for elements without a font: always for
            ' dynamic ones, and for static ones only when an image is present.
            If Not fnt Is Nothing Then

            Else
                If Not dynamic Then
                    If Not img Is Nothing Then

                        sStyle.Append("""bg_image"": ""@N" & n & "@"", ")

                    End If
                Else
                    sStyle.Append("""bg_image"": ""@N" & n & "@"", ")
                End If


            End If

            sStyle.Append("""style"": """)
            sStyle.Append("position: absolute; ")
            sStyle.Append("left: " & (R.X - lc) & "px; ")
            sStyle.Append("top: " & (R.Y - tc) & "px; ")
            sStyle.Append("width: " & R.Width & "px; ")
            sStyle.Append("height: " & R.Height & "px; ")
            sStyle.Append("background: " & HTML_COLOR(background) & "; ")

            If Not fnt Is Nothing Then
                sStyle.Append("color: " & HTML_COLOR(fcolor) & "; ")
                sStyle.Append("font-size: " & fnt.Size & "pt; ")
                sStyle.Append("font-family: '" & fnt.FontFamily.Name & "'; ")
            End If
            If rotate <> 0 Then
                sStyle.Append("transform: rotate(" & rotate & "deg); ")
            End If
            If is_ellipse Then
                sStyle.Append("border-radius: 50%; ")
            Else
                ' The four Padding values are written into the CSS shorthand in the order Top,
                ' Right, Bottom, Left.
                sStyle.Append(String.Format("border-radius: {0}px {1}px {2}px {3}px;", border_radius.Top, border_radius.Right, border_radius.Bottom, border_radius.Left))
            End If
            ' A zero width is drawn as a vertical line using only the left border, and a zero
            ' height as a horizontal line using only the bottom border; any other size gets a full
            ' border.
            If R.Width = 0 Then
                sStyle.Append(String.Format("border-left: {0} {1}px {2};", "solid", border_width, HTML_COLOR(border_color)))

            ElseIf R.Height = 0 Then
                sStyle.Append(String.Format("border-bottom: {0} {1}px {2};", "solid", border_width, HTML_COLOR(border_color)))
            Else
                sStyle.Append(String.Format("border: {0} {1}px {2};", "solid", border_width, HTML_COLOR(border_color)))

            End If
            sStyle.Append(SFtoHTML(ca, R, fnt))
            sStyle.Append("""}")
            ' On page 0 every earlier element has already added a template entry, so n > 0 means a
            ' comma separator is needed.
            If n > 0 Then
                pageTemplate.AppendLine(", ")
            End If
            pageTemplate.Append(sStyle.ToString)
        End If
        n = n + 1
    End Sub
    ''' <summary>
    ''' Returns an unclosed {"style": "... object that callers extend with more CSS or insert
    ''' members into at index 1, right after the opening brace, before endShape closes it. When
    ''' rotated, the element is moved by DX/DY and turned about its top-left corner.
    ''' </summary>
    Public Function getShapeTemplate(ByVal R As Rectangle, ByVal border_radius As Padding, ByVal pn As Pen, ByVal is_ellipse As Boolean, Optional ByVal rotate As Integer = 0, Optional ByVal DX As Integer = 0, Optional ByVal DY As Integer = 0) As StringBuilder
        Dim drs = New StringBuilder
        drs.Append("{""style"": """)
        drs.Append("position: absolute; ")
        If rotate <> 0 Then

            drs.Append(String.Format("left: {0}px; ", R.X - lc + DX))
            drs.Append(String.Format("top: {0}px; ", R.Y - tc + DY))
            drs.Append(String.Format("transform-origin: top left; "))
            drs.Append(String.Format("transform: rotate({0}deg); ", rotate))

        Else
            drs.Append("left: " & (R.X - lc) & "px; ")
            drs.Append("top: " & (R.Y - tc) & "px; ")
        End If
        drs.Append("width: " & R.Width & "px; ")
        drs.Append("height: " & R.Height & "px; ")
        ' A border is written only if the pen is both wider than zero and not fully transparent.
        If pn.Width > 0 Then
            If pn.Color.A > 0 Then
                If R.Width = 0 Then
                    drs.Append(String.Format("border-left: {0} {1}px {2};", "solid", pn.Width, HTML_COLOR(pn.Color)))
                ElseIf R.Height = 0 Then
                    drs.Append(String.Format("border-bottom: {0} {1}px {2};", "solid", pn.Width, HTML_COLOR(pn.Color)))
                Else
                    drs.Append(String.Format("border: {0} {1}px {2};", "solid", pn.Width, HTML_COLOR(pn.Color)))
                End If
            End If
        End If
        If is_ellipse Then
            drs.Append("border-radius: 50%; ")
        Else
            ' A zero radius is left out entirely rather than written as 0px on each corner.
            If border_radius <> New Padding(0) Then
                drs.Append(String.Format("border-radius: {0}px {1}px {2}px {3}px;", border_radius.Top, border_radius.Right, border_radius.Bottom, border_radius.Left))
            End If
        End If
        Return drs
    End Function
    ''' <summary>
    ''' The line becomes a rectangle from p1 sized by the difference to p2, so p1 = (10, 50) and p2
    ''' = (210, 50) give width 200, height 0, which getShapeTemplate draws as a bottom border.
    ''' </summary>
    Public Sub AddLine(pn As Pen, p1 As Point, p2 As Point)
        If generate = False Then
            Exit Sub
        End If
        If pageID = 0 Then

            Dim drs As StringBuilder = getShapeTemplate(New Rectangle(p1, New Point(p2.X - p1.X, p2.Y - p1.Y)), New Padding(0), pn, False)
            endShape(drs)
        End If
        n = n + 1
    End Sub
    ''' <summary>
    ''' Element index on the current page; it keys dynamic values and placeholders and tells
    ''' endShape whether a separator is needed.
    ''' </summary>
    Dim n As Integer = 0
    ''' <summary>
    ''' Number of dynamic entries already written to the current page's body.
    ''' </summary>
    Dim dn As Integer = 0
    ''' <summary>
    ''' Closes the style string and the object opened by getShapeTemplate, then adds the entry to
    ''' the template array, with a separator after the first.
    ''' </summary>
    Public Sub endShape(dr As StringBuilder)
        If generate = False Then
            Exit Sub
        End If
        dr.Append("""}")
        If n > 0 Then
            pageTemplate.AppendLine(", ")
        End If
        pageTemplate.Append(dr.ToString)
    End Sub
    Public Sub AddRectangle(R As Rectangle, ByVal border_radius As Padding, pn As Pen, bc As Color, Optional ByVal rotate As Integer = 0, Optional ByVal DX As Integer = 0, Optional ByVal DY As Integer = 0)
        If generate = False Then
            Exit Sub
        End If
        If pageID = 0 Then

            Dim drs As StringBuilder = getShapeTemplate(R, border_radius, pn, False, rotate, DX, DY)
            ' A fully transparent fill colour is omitted, so the element stays see-through.
            If bc.A > 0 Then
                drs.Append("background: " & HTML_COLOR(bc) & "; ")
            End If
            If rotate <> 0 Then
                drs.Append(getRotate(rotate, DX, DY))
            End If
            endShape(drs)
        End If
        n = n + 1
    End Sub

    ''' <summary>
    ''' Returns an empty string; the rotation CSS that appears in the output comes from
    ''' getShapeTemplate.
    ''' </summary>
    Function getRotate(r As Integer, Dx As Integer, Dy As Integer) As String
        Dim srs = New StringBuilder

        Return srs.ToString
    End Function

    Public Sub AddEllipse(R As Rectangle, pn As Pen, bc As Color, Optional ByVal rotate As Integer = 0, Optional ByVal DX As Integer = 0, Optional ByVal DY As Integer = 0)
        If generate = False Then
            Exit Sub
        End If
        If pageID = 0 Then

            Dim drs As StringBuilder = getShapeTemplate(R, New Padding(0), pn, True, rotate, DX, DY)
            If bc.A > 0 Then
                drs.Append("background: " & HTML_COLOR(bc) & "; ")
            End If

            If rotate <> 0 Then
                drs.Append(getRotate(rotate, DX, DY))
            End If
            endShape(drs)
        End If
        n = n + 1
    End Sub
    ''' <summary>
    ''' Escapes a string for use inside JSON quotes; Nothing yields an empty string. Characters
    ''' 32–159 pass through unchanged, apart from the quote and the backslash.
    ''' </summary>
    Public Function JSON_str(ByVal str As String) As String
        Dim HexChars As String = "\u0000|\u0001|\u0002|\u0003|\u0004|\u0005|\u0006|\u0007|\b|\t|\n|\u000B|\f|\r|\u000E|\u000F|" & _
                     "\u0010|\u0011|\u0012|\u0013|\u0014|\u0015|\u0016|\u0017|\u0018|\u0019|\u001A|\u001B|\u001C|\u001D|\u001E|\u001F"

        ' The table is indexed by character code, so entry c holds the escape for control
        ' character c, with short forms such as \n and \t where JSON has them.
        Dim Unicode() As String = HexChars.Split("|")

        Dim sb As StringBuilder = New StringBuilder

        If str Is Nothing Then
            Return String.Empty
        End If

        Dim i As Integer, c As Integer

        For i = 0 To str.Length - 1

            c = AscW(str(i))

            ' Quote and backslash need a backslash escape.

            If c = 34 Then
                sb.Append("\""")
            ElseIf c = 92 Then
                sb.Append("\\")

                ' This character is in the standard range, so it's fine as-is.
            ElseIf c >= 32 And c < 160 Then
                sb.Append(ChrW(c))

                ' This character has a short-form escape code
            ElseIf c >= 0 And c < 32 Then
                sb.Append(Unicode(c))

                ' For everything else, there's \uXXXX
            Else
                sb.Append("\u" & Microsoft.VisualBasic.Right("0000" & Hex(c), 4))

            End If

        Next

        Return sb.ToString

    End Function
    ''' <summary>
    ''' Adds a text box. On page 0 its template entry holds either the literal text or a
    ''' ~T&lt;n&gt;~ placeholder, and a dynamic box also stores the escaped text on the current page
    ''' under "T&lt;n&gt;".
    ''' </summary>
    Public Sub AddText(R As Rectangle, ByVal border_radius As Padding, pn As Pen, bc As Color, str As String, fnt As Font, fcolor As Color, textAlign As ContentAlignment, Optional ByVal dynamic As Boolean = False, Optional ByVal rotate As Integer = 0, Optional ByVal DX As Integer = 0, Optional ByVal DY As Integer = 0)
        If generate = False Then
            Exit Sub
        End If
        str = JSON_str(str)
        If pageID = 0 Then
            Dim drs As StringBuilder
            Dim drsText As StringBuilder = New StringBuilder()
            Dim etext As String = "~T" & n & "~"
            If Not dynamic Then
                etext = str
            End If
            If Not fnt Is Nothing Then
                If fnt.Bold Then etext = "<strong>" & etext & "</strong>"
                If fnt.Italic Then etext = "<em>" & etext & "</em>"
            End If
            drsText.Append("""text"":""" & etext & """,")
            drs = getShapeTemplate(R, border_radius, pn, False, rotate, DX, DY)
            ' Index 1 is right after the opening brace, so the object reads {"text":"...","style":
            ' "...".
            drs.Insert(1, drsText.ToString)
            If bc.A > 0 Then
                drs.Append("background: " & HTML_COLOR(bc) & "; ")
            End If

            If rotate <> 0 Then
                drs.Append(getRotate(rotate, DX, DY))
            End If
            If fnt IsNot Nothing Then
                drs.Append("color: " & HTML_COLOR(fcolor) & "; ")
                drs.Append("font-size: " & fnt.Size & "pt; ")
                drs.Append("font-family: '" & fnt.FontFamily.Name & "'; ")
                ' Alignment CSS is added only when a font is given, because the vertical offsets
                ' depend on the font's line height.
                drs.Append(SFtoHTML(textAlign, R, fnt))
            End If
            endShape(drs)
        End If
        If dynamic Then
            If dn > 0 Then
                data(pageID).AppendLine(", ")
            End If
            data(pageID).Append("""T" & n & """:""" & str & """")
            dn = dn + 1
        End If

        n = n + 1
    End Sub
    Public Sub AddImage(R As Rectangle, ByVal border_radius As Padding, pn As Pen, bc As Color, img As Image, dynamic As Boolean, Optional ByVal rotate As Integer = 0, Optional ByVal DX As Integer = 0, Optional ByVal DY As Integer = 0)
        If generate = False Then
            Exit Sub
        End If
        Dim imChartData As String = ""
        If img IsNot Nothing Then
            imChartData = ImageToBase64(New Bitmap(img), System.Drawing.Imaging.ImageFormat.Png)
        End If

        If pageID = 0 Then

            Dim drs As StringBuilder
            drs = getShapeTemplate(R, border_radius, pn, False, rotate, DX, DY)
            If bc.A > 0 Then
                drs.Append("background: " & HTML_COLOR(bc) & "; ")
            End If
            If dynamic Then
                drs.Insert(1, "" & """bg_image"": ""@I" & n & "@"", ""im_size"": ""width=\""" & R.Width & "\"" height=\""" & R.Height & "\""""" & ", ")
            Else

                If img IsNot Nothing Then

                    imChartData = ImageToBase64(New Bitmap(img), System.Drawing.Imaging.ImageFormat.Png)
                    drs.Insert(1, "" & """bg_image"": """ & imChartData & """, ""im_size"": ""width=\""" & R.Width & "\"" height=\""" & R.Height & "\""""" & ", ")
                End If
            End If
            If rotate <> 0 Then
                drs.Append(getRotate(rotate, DX, DY))
            End If

            endShape(drs)

        End If
        If dynamic Then
            If img IsNot Nothing Then
                If imChartData.Length = 0 Then
                    imChartData = ImageToBase64(New Bitmap(img), System.Drawing.Imaging.ImageFormat.Png)
                End If
            End If
            If dn > 0 Then
                data(pageID).AppendLine(", ")
            End If
            ' A dynamic entry is written even without an image, with an empty value, so the page's
            ' keys stay in step with the template.
            data(pageID).Append("""T" & n & """:""" & imChartData & """")
            dn = dn + 1
        End If
        n = n + 1
    End Sub
    ''' <summary>
    ''' Any existing file is deleted first, so the appending writer starts a fresh file.
    ''' </summary>
    Public Sub SaveFile(ByVal fn As String)
        If File.Exists(fn) Then
            File.Delete(fn)
        End If
        Using W As StreamWriter = New StreamWriter(fn, True)
            W.WriteLine("{""report"": {")
            ' A part left empty (no background image, no border) gets no separator either.
            For Each part As StringBuilder In {paper, background, border}
                If part.Length > 0 Then W.Write(part.ToString) : W.WriteLine(", ")
            Next

            ' The template array comes only from page 0, and every page uses it as its layout.
            W.WriteLine("""template"":[" & pageTemplate.ToString & "]")
            W.WriteLine(", ")

            W.WriteLine("""page"":[")
            For x = 0 To data.Count - 1
                If x > 0 Then W.Write(",")
                W.WriteLine("" & data(x).ToString & "")
                ' Closes the body object and the page object that AddPage opened, so a page with
                ' sid A and one text value ends as {"sid":"A", "body": {"T0":"x"}}.
                W.WriteLine("}}")
            Next
            W.WriteLine("]")
            W.WriteLine("}}")
        End Using

    End Sub
    ''' <summary>
    ''' Builds the same wrapper in memory but without the template array, and writes a separator
    ''' after every fragment even when it is empty. On an exception a message box is shown and the
    ''' text built so far is returned.
    ''' </summary>
    Public Function getFile() As String
        jsonFile = New StringBuilder
        Try
            jsonFile.AppendLine("{""report"": {")
            jsonFile.Append(paper.ToString)
            jsonFile.AppendLine(", ")
            jsonFile.Append(background.ToString)
            jsonFile.AppendLine(", ")
            jsonFile.Append(border.ToString)
            jsonFile.AppendLine(", ")

            jsonFile.AppendLine("""page"":[")
            For x = 0 To data.Count - 1
                If x > 0 Then jsonFile.Append(",")
                jsonFile.AppendLine(data(x).ToString)
                jsonFile.AppendLine("}}")
            Next
            jsonFile.AppendLine("]")
            jsonFile.AppendLine("}}")

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error outputting html")
        End Try

        Return jsonFile.ToString

    End Function
    ''' <summary>
    ''' Turns a ContentAlignment into CSS. Any value without a case, such as TopLeft or the default
    ''' Nothing, yields only display: block. Middle cases pad the top by half the space left below
    ''' the font's line height, and bottom cases by all of it.
    ''' </summary>
    Public Function SFtoHTML(ca As ContentAlignment, R As Rectangle, fnt As Font) As String
        Dim html As System.Text.StringBuilder = New System.Text.StringBuilder
        Try
            html.Append("display: block;")
            Select Case ca

                Case ContentAlignment.TopCenter
                    html.Append("justify-content: center;")
                    html.Append("text-align: center;")


                Case ContentAlignment.TopRight
                    html.Append("justify-content: right;")
                    html.Append("text-align: right;")
                Case ContentAlignment.MiddleLeft
                    html.Append("align-items: center;")
                    If fnt Is Nothing = False Then

                        ' CInt rounds halves to even, so a height of 40 and a line height of 15
                        ' give 12.5, which becomes 12px.
                        html.Append("padding-top: " & CInt((R.Height - fnt.GetHeight) / 2) & "px;")
                    End If
                Case ContentAlignment.MiddleCenter
                    html.Append("justify-content: center;")
                    html.Append("text-align: center;")
                    If fnt Is Nothing = False Then
                        html.Append("padding-top: " & CInt((R.Height - fnt.GetHeight) / 2) & "px;")

                    End If
                Case ContentAlignment.MiddleRight
                    html.Append("justify-content: right;")
                    html.Append("text-align: right;")
                    html.Append("align-items: center;")
                    If fnt Is Nothing = False Then

                        html.Append("padding-top: " & CInt((R.Height - fnt.GetHeight) / 2) & "px;")
                    End If
                Case ContentAlignment.BottomLeft
                    html.Append("align-items: bottom;")
                    If fnt Is Nothing = False Then

                        ' Dividing by 1 uses the whole gap, so the text sits at the bottom: with a
                        ' height of 40 and a line height of 15 the padding is 25px.
                        html.Append("padding-top: " & CInt((R.Height - fnt.GetHeight) / 1) & "px;")
                    End If
                Case ContentAlignment.BottomCenter
                    html.Append("justify-content: center;")
                    html.Append("text-align: center;")
                    html.Append("align-items: bottom;")
                    If fnt Is Nothing = False Then

                        html.Append("padding-top: " & CInt((R.Height - fnt.GetHeight) / 1) & "px;")
                    End If
                Case ContentAlignment.BottomRight
                    html.Append("justify-content: right;")
                    html.Append("text-align: right;")
                    html.Append("align-items: bottom;")
                    If fnt Is Nothing = False Then

                        html.Append("padding-top: " & CInt((R.Height - fnt.GetHeight) / 1) & "px;")
                    End If

            End Select
        Catch ex As Exception
            ' Errors are reported in a message box and the CSS built so far is still returned.
            MessageBox.Show(ex.Message, "Error getting html")
        End Try

        Return html.ToString
    End Function
End Class
