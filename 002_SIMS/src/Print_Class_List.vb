''' <summary>
''' Options of a class list and its printing through ClassLists: one class (cls, ser, strm, and
''' SubjID for the students of one subject) or the classes listed ("cls-ser-strm"). Columns,
''' row spacing and fonts are kept in the settings.
''' </summary>
Public Partial Class Print_Class_List
    ''' <summary>
    ''' classes left as Nothing means one class, given by cls, ser and strm; otherwise each entry
    ''' names a class as "cls-ser-strm".
    ''' </summary>
    Public classes As List(Of String)
    Public cls, ser, strm As Integer
    Public SubjID As String = ""
    Private bodyFont, titleFont As Font

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Print_Class_ListLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        If classes Is Nothing Then
            Text = "Class list - " & Classname(cls, ser, strm)
        Else
            Text = "Class lists - " & classes.Count & " classes"
        End If
        checkBox3.Checked = IncludeRN("")
        ' The saved spacing is clamped to 0 through 50 before it is assigned.
        numericUpDown1.Value = Math.Max(0, Math.Min(50, ClasslistSpace("")))
        ' A saved font string that cannot be read leaves that font Nothing, and its box unchecked.
        Try
            If ClBfont("") <> "" Then bodyFont = stringToFont(ClBfont(""))
            If ClTfont("") <> "" Then titleFont = stringToFont(ClTfont(""))
        Catch ex As Exception
        End Try
        checkBox8.Checked = bodyFont IsNot Nothing
        checkBox9.Checked = titleFont IsNot Nothing
    End Sub

    Private Function PickFont(f As Font) As Font
        Using fd As New FontDialog
            If f IsNot Nothing Then fd.Font = f
            ' Cancelling returns the previous font unchanged, which may be Nothing.
            If fd.ShowDialog() = DialogResult.OK Then Return fd.Font
        End Using
        Return f
    End Function

    Public Sub Button3Click(sender As Object, e As EventArgs)
        bodyFont = PickFont(bodyFont)
        checkBox8.Checked = bodyFont IsNot Nothing
    End Sub

    Public Sub Button4Click(sender As Object, e As EventArgs)
        titleFont = PickFont(titleFont)
        checkBox9.Checked = titleFont IsNot Nothing
    End Sub

    Private Sub PrintList(preview As Boolean)
        ' The options are saved before printing so the next load shows them; a font is saved only
        ' when one has been chosen.
        IncludeRN(CStr(checkBox3.Checked))
        ClasslistSpace(CStr(numericUpDown1.Value))
        If bodyFont IsNot Nothing Then ClBfont(fontToString(bodyFont))
        If titleFont IsNot Nothing Then ClTfont(fontToString(titleFont))
        Using cl As New ClassLists
            cl.classes = classes
            cl.cls = cls
            cl.ser = ser
            cl.strm = strm
            ' SubjID being empty, or "0", both mean the whole class rather than one subject's
            ' students.
            cl.subjectID = If(SubjID, "").ToString()
            If cl.subjectID = "0" Then cl.subjectID = ""
            cl.serial = checkBox1.Checked
            cl.uniqueID = checkBox2.Checked
            cl.regNum = checkBox3.Checked
            cl.gender = checkBox4.Checked
            cl.status = checkBox5.Checked
            cl.dob = checkBox6.Checked
            cl.longname = checkBox7.Checked
            ' colRat gives the relative widths of the optional columns.
            cl.colRat = New Hashtable From {{"serial", 2}, {"uniqueID", 5}, {"regnum", 4}, {"gender", 2}, {"status", 2}, {"dob", 5}}
            cl.adh = CInt(numericUpDown1.Value)
            ' A custom font is used only when its box is checked and a font has been chosen.
            cl.cfontB = checkBox8.Checked AndAlso bodyFont IsNot Nothing
            cl.bfont = bodyFont
            cl.cfontT = checkBox9.Checked AndAlso titleFont IsNot Nothing
            cl.tfont = titleFont
            cl.preview = preview
            cl.PrintClassList()
        End Using
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        PrintList(True)
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        PrintList(False)
    End Sub
End Class
