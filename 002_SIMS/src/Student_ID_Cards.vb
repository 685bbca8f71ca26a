Imports System.IO

''' <summary>
''' The ID card window: pick a class and its students, the card template (1 is the built-in card,
''' 3 and up are designs made in ID_Designer), preview a card, and export card images (A4 sheets of
''' ten, one file per card, or an .simsids list with its images). An exported list can be opened
''' again (fromDB False): its cards are then copied from the image files (ImgLink).
''' </summary>
Public Partial Class Student_ID_Cards
    Public fromDB As Boolean = True
    Private students As New DataTable
    Private idsFile As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Student_ID_CardsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        Try
            Dim dt As DataTable = ParamTable("SELECT classes_id, series_id, streams_id FROM class_series ORDER BY classes_id, series_id, streams_id")
            For Each r As DataRow In dt.Rows
                comboBox1.Items.Add(New ClassItem(r(0), r(1), r(2)))
            Next
            LoadTemplates()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ID cards")
        End Try
    End Sub

    Private Class ClassItem
        Public cls, ser, strm As Integer, nm As String
        Sub New(c As Integer, s As Integer, st As Integer)
            cls = c : ser = s : strm = st
            nm = Classname(c, s, st)
        End Sub
        Public Overrides Function ToString() As String
            Return nm
        End Function
    End Class

    Private Sub LoadTemplates()
        CheckIDcardTable()
        comboBox2.Items.Clear()
        comboBox2.Items.Add("1 - Standard card")
        For Each r As DataRow In ParamTable("SELECT idid, nm FROM ids WHERE side=1 AND idid>2 ORDER BY idid").Rows
            comboBox2.Items.Add(r(0) & " - " & r(1))
        Next
        Dim t As Integer = CInt(Val(IDCardTemplate()))
        Dim sel As Integer = 0
        For i As Integer = 0 To comboBox2.Items.Count - 1
            If CInt(Val(comboBox2.Items(i))) = t Then sel = i
        Next
        comboBox2.SelectedIndex = sel
    End Sub

    Private ReadOnly Property Template() As Integer
        Get
            Return CInt(Val(comboBox2.Text))
        End Get
    End Property

    Public Sub ComboBox1SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim c As ClassItem = comboBox1.SelectedItem
        If c Is Nothing Then Exit Sub
        fromDB = True
        students = ParamTable("SELECT snum, sname FROM students INNER JOIN registration ON snum=students_snum WHERE del=0 AND acadyears_id=@p0 AND class_series_classes_id=@p1 AND class_series_series_id=@p2 AND class_series_streams_id=@p3 ORDER BY sname", CurrentAcadYear, c.cls, c.ser, c.strm)
        ShowStudents()
    End Sub

    Private Sub ShowStudents()
        checkedListBox1.Items.Clear()
        For Each r As DataRow In students.Rows
            checkedListBox1.Items.Add(r(1) & " (" & r(0) & ")", True)
        Next
    End Sub

    Public Sub ComboBox2SelectedIndexChanged(sender As Object, e As EventArgs)
        IDTemplate = Template
        IDCardTemplate(CStr(Template))
        ShowPreview()
    End Sub

    Public Sub CheckedListBox1SelectedIndexChanged(sender As Object, e As EventArgs)
        ShowPreview()
    End Sub

    ''' <summary>
    ''' Front and back of the card of the highlighted student (a blank sample when none).
    ''' </summary>
    Private Sub ShowPreview()
        Dim snum As String = ""
        If checkedListBox1.SelectedIndex >= 0 Then snum = students.Rows(checkedListBox1.SelectedIndex)(0).ToString()
        Try
            If Not fromDB Then
                If snum = "" Then Exit Sub
                pictureBox1.Image = New Bitmap(ImgLink(snum, True))
                pictureBox2.Image = New Bitmap(ImgLink(snum, False))
            ElseIf Template > 2 Then
                pictureBox1.Image = ID_Image.IDCard2(snum, LoadIDPage(LoadTemplate(Template, 1)), 1)
                pictureBox2.Image = ID_Image.IDCard2(snum, LoadIDPage(LoadTemplate(Template, 2)), 1)
            Else
                pictureBox1.Image = ID_Image.IDCard(snum)
                pictureBox2.Image = ID_Image.IDCardBack(snum)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ID card preview")
        End Try
    End Sub

    ''' <summary>
    ''' Path of the front (or back) image of IDNo in the opened .simsids list.
    ''' </summary>
    Public Function ImgLink(IDNo As String, front As Boolean) As String
        For Each r As DataRow In students.Rows
            If r("ID").ToString() = IDNo Then
                Dim rel As String = r(If(front, "Front", "Back")).ToString().Replace("\"c, Path.DirectorySeparatorChar)
                Return Path.Combine(Path.GetDirectoryName(idsFile), "resource", rel)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The checked students, column 0 the number and column 1 the name.
    ''' </summary>
    Private Function Selection() As DataTable
        Dim dt As DataTable = students.Clone()
        For Each i As Integer In checkedListBox1.CheckedIndices
            dt.ImportRow(students.Rows(i))
        Next
        Return dt
    End Function

    Private Function FolderName() As String
        If Not fromDB Then Return Path.GetFileNameWithoutExtension(idsFile).Replace("IDs_", "")
        Dim s As String = comboBox1.Text
        For Each ch As Char In Path.GetInvalidFileNameChars()
            s = s.Replace(ch, "_"c)
        Next
        Return s
    End Function

    Private Sub Export(paper As String)
        If checkedListBox1.CheckedIndices.Count = 0 Then Exit Sub
        Using f As New Exporting_IDs(paper, CInt(numericUpDown1.Value))
            f.DT = Selection()
            f.cls = FolderName()
            f.template = Template
            f.StudID = Me
            f.ShowDialog()
        End Using
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Export("A4")
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Export("Card")
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        If checkedListBox1.CheckedIndices.Count = 0 OrElse Not fromDB Then Exit Sub
        Using fd As New FolderBrowserDialog
            If fd.ShowDialog() <> DialogResult.OK Then Exit Sub
            Using f As New ExportIDs2Files
                f.DT = Selection()
                f.fn = fd.SelectedPath
                f.cls = FolderName()
                f.template = Template
                f.quality = numericUpDown1.Value
                f.ShowDialog()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Opens an exported .simsids list: its cards come from the exported images from now on.
    ''' </summary>
    Public Sub Button4Click(sender As Object, e As EventArgs)
        Using od As New OpenFileDialog
            od.Filter = "SIMS ID cards (*.simsids)|*.simsids"
            If od.ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim ds As New DataSet
            ds.ReadXml(od.FileName)
            idsFile = od.FileName
            students = ds.Tables(0)
            fromDB = False
            comboBox1.SelectedIndex = -1
            ShowStudents()
        End Using
    End Sub

    ''' <summary>
    ''' Edits the chosen design, or a new one when the built-in card is chosen.
    ''' </summary>
    Public Sub Button5Click(sender As Object, e As EventArgs)
        Dim id As Integer = Template
        If id <= 2 Then id = Math.Max(3, CInt(Val(Dlookup("MAX(idid)", "ids", "", False))) + 1)
        Using f As New ID_Designer
            f.TemplateID = id
            f.ShowDialog()
        End Using
        LoadTemplates()
    End Sub
End Class
