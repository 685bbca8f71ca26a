''' <summary>
''' One class row of SyllabusCoverage: the 23 columns of labsx laid out by wds. Columns 6, 7, 8
''' (topics) and 10, 11, 12 (periods) are inputs named "input" &amp; column, the others labels. Enter,
''' Down and Up in an input move to the same input of the next or previous row.
''' </summary>
Public Class coverage
    Public level, Ser, Strm, subjID, id As Integer
    Public wds() As Integer
    ''' <summary>False when a viewer (VP) opens the screen: the inputs are read-only.</summary>
    Public teacher As Boolean = True
    Public sc As SyllabusCoverage
    Private cells(23) As String
    Private Shared ReadOnly inputs As Integer() = {6, 7, 8, 10, 11, 12}

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>The row's values; copied, since the caller reuses one array for every row.</summary>
    Public Property labsx As String()
        Get
            Return cells
        End Get
        Set(value As String())
            cells = CType(value.Clone(), String())
        End Set
    End Property

    Sub CoverageLoad(sender As Object, e As EventArgs)
        Dim x As Integer = 0
        For i As Integer = 1 To 23
            If Array.IndexOf(inputs, i) >= 0 Then
                Dim inp As New UserControl1
                inp.Name = "input" & i
                inp.Location = New Point(x, 0)
                inp.Width = wds(i)
                inp.Font = New Font("Microsoft Sans Serif", 10)
                inp.Text = cells(i)
                inp.Tag = i
                inp.richTextBox1.Tag = i
                inp.richTextBox1.ReadOnly = Not teacher
                AddHandler inp.richTextBox1.KeyPress, AddressOf sc.NextClass
                AddHandler inp.richTextBox1.KeyDown, AddressOf sc.NextClassy
                Controls.Add(inp)
            Else
                Dim l As New Label
                l.BorderStyle = BorderStyle.FixedSingle
                l.Location = New Point(x, 0)
                l.Size = New Size(wds(i), Height)
                l.TextAlign = If(i <= 2, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter)
                l.Text = cells(i)
                Controls.Add(l)
            End If
            x += wds(i)
        Next
    End Sub
End Class
