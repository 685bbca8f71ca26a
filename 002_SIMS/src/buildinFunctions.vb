' Shows a help window for the functions that expressions can use. The constructor renders one RTF
' help page per function name and stores it in a hashtable keyed by that name. The load handler
' lists the names in the grid and shows the first page, and clicking a row shows that row's page
' in the rich text box. The window hides instead of closing when the user closes it, so the same
' instance can be shown again with its contents intact.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Public Partial Class buildinFunctions
    Inherits Form
    ''' <summary>
    ''' Maps each function name to its rendered RTF text. Hashtable.Add throws on a duplicate key,
    ''' so each name can be registered only once.
    ''' </summary>
    Private fn As New System.Collections.Hashtable
    Class biFunction
        Public fn As String
        Public Parameters As String
        Public Description As String
        Public Examples As New List(Of String)
        Public Sub New(functionName As String)
            fn = functionName
        End Sub
        ''' <summary>
        ''' Returns an RTF document with the bold name and signature, then the description, then an
        ''' "Example:" heading followed by each example on its own italic line. The heading is
        ''' written even when Examples is empty.
        ''' </summary>
        Public Function getRT() As String
            Dim sb As New Text.StringBuilder
            ' Parameters, Description and the examples are inserted into the RTF without changes,
            ' so any backslash or brace in them is read as RTF syntax.
            sb.Append("{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Calibri;}} \b ")
            sb.Append(fn)
            sb.Append(Parameters)
            sb.Append(" \b0 \line ")
            sb.Append(Description)
            sb.Append(" \line \line Example: \line \i ")
            For i = 0 To Examples.Count - 1
                sb.Append(Examples(i))
                sb.Append(" \line ")
            Next
            sb.Append(" \i0 }")
            Return sb.ToString
        End Function
    End Class
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' The bf variable is reused: each entry gets a new biFunction, which is filled in and
        ' rendered to a string right away, so later changes to bf do not affect pages already
        ' stored.
        Dim bf As New biFunction("sin")
        bf.Parameters = "(ByVal v As Double) As Double"
        bf.Description = "Returns the mathematical sine of a number"
        bf.Examples.Add("sin(30)")
        bf.Examples.Add("sin(angle)")
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("cos")
        bf.Parameters = "(ByVal v As Double) As Double"
        bf.Description = "Returns the mathematical cosine of a number"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("now")
        bf.Parameters = "() As DateTime"
        bf.Description = "Returns the current computer date and time"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("today")
        bf.Parameters = "() As DateTime"
        bf.Description = "Returns the current computer date"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("random")
        bf.Parameters = "() As Integer"
        bf.Description = "Returns a random whole number between 0 and 100"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("iif")
        bf.Parameters = "(ByVal exp As Boolean, ByVal TrueValue As Object, ByVal FalseValue As Object) As Object"
        bf.Description = "Returns a value depending on the result of an expression"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("if")
        bf.Parameters = "(ByVal exp As Boolean, ByVal TrueValue As Object, ByVal FalseValue As Object) As Object"
        bf.Description = "Returns a value depending on the result of an expression"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("isnull")
        bf.Parameters = "(value As Object) As Boolean"
        bf.Description = "Returns TRUE if expression is NULL and FALSE otherwise"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("grade")
        bf.Parameters = "(value As Object) As String"
        bf.Description = "Returns the grade of a mark. e.g A, B, C, etc depending on how the grading system is set"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("gradepoint")
        bf.Parameters = "(value As Object) As String"
        bf.Description = "Returns the gradepoint of a mark. e.g 3, 2, 1, etc depending on how the grading system is set"
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("remark")
        bf.Parameters = "(value As Object, ln As String) As String"
        bf.Description = "Returns the remark associated with a range of marks as set in the grading system for a specified language"
        bf.Examples.Add("remark(seq1, 'en')")
        bf.Examples.Add("remark(term1avg, 'fr')")
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("cba_remark")
        bf.Parameters = "(value As Object, abbreviation as Boolean, ln As String) As String"
        bf.Description = "Returns the Competency Based Remark associated with a range of marks"
        bf.Examples.Add("remark(seq1, true, 'en') will return CWA, or CA, etc.")
        bf.Examples.Add("remark(term1avg, false, 'fr') will return something like 'Compétences très bien acquises '")
        fn.Add(bf.fn, bf.getRT)

        bf = New biFunction("format")
        bf.Parameters = "(ByVal value As Object, ByVal style As String) As String"
        bf.Description = "Returns a formated representation of an object"
        bf.Examples.Add("format(today, 'yyyy-MM-dd') will return 2024-02-24")
        bf.Examples.Add("remark(format(seq1, '#0.00') will return 0.00, 19.20, 11.25 etc")
        fn.Add(bf.fn, bf.getRT)

    End Sub
    ''' <summary>
    ''' Only a close started by the user is turned into a hide; other close reasons, such as the
    ''' application exiting, let the form close normally.
    ''' </summary>
    Sub BuildinFunctionsFormClosing(sender As Object, e As FormClosingEventArgs)
        If e.CloseReason <> CloseReason.UserClosing Then Return
        Hide()
        e.Cancel = True
    End Sub

    Sub BuildinFunctionsLoad(sender As Object, e As EventArgs)
        Dim i As Integer = 0
        ' Hashtable keys come out in no guaranteed order, so the grid's row order can differ from
        ' the order in which functions were registered. Each row is added and then filled through
        ' the counter i.
        For Each s In fn.Keys
            dataGridView1.Rows.Add()
            dataGridView1.Rows(i).Cells(0).Value = s
            i += 1
        Next
        ' Shows the page for whichever name landed in row 0. This relies on fn being non-empty,
        ' which the constructor ensures.
        richTextBox1.Rtf = fn(dataGridView1.Rows(0).Cells(0).Value)
    End Sub
    Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        ' Header clicks report a RowIndex of -1, which would fail the row lookup below.
        If e.RowIndex < 0 Then Exit Sub ' the header row
        ' The cell's text is the same name string used as the hashtable key, so the lookup finds
        ' that row's page.
        richTextBox1.Rtf = fn(dataGridView1.Rows(e.RowIndex).Cells(0).Value)
    End Sub
    Sub BuildinFunctionsSizeChanged(sender As Object, e As EventArgs)

    End Sub
    Sub Button1Click(sender As Object, e As EventArgs)
        Close()
    End Sub
End Class
