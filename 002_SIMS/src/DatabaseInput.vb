Imports System.ComponentModel

Partial Public Class DatabaseInput
    ''' <summary>
    ''' Not read or written by any of the shown members.
    ''' </summary>
    Public Field As String = ""
    ''' <summary>
    ''' Has no backing field: it reads and writes label1's text directly, so the caption always
    ''' matches what is on screen.
    ''' </summary>
    Public Property InputLabel() As String
        Get
            Return Me.label1.Text
        End Get
        Set
            Me.label1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a non-zero character makes textBox1 show that character instead of the typed text,
    ''' as for a password entry.
    ''' </summary>
    Public Property PasswordCharacter() As Char
        Get
            Return Me.textBox1.PasswordChar
        End Get
        Set
            Me.textBox1.PasswordChar = value
        End Set
    End Property
    Public Property Input() As String
        Get
            Return Me.textBox1.Text
        End Get
        Set
            Me.textBox1.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Shows or hides button1, the browse button, so the same control can take typed text or a
    ''' chosen file path.
    ''' </summary>
    Public Property Isfile() As Boolean
        Get
            Return Me.button1.Visible
        End Get
        Set
            Me.button1.Visible = value
        End Set
    End Property
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Public Sub DatabaseInputLoad(sender As Object, e As EventArgs)
	
	End Sub
	
	''' <summary>
	''' Opens a file picker owned by the running MainForm, found by name in Application.OpenForms.
	''' Only an OK result copies the chosen path into textBox1; Cancel leaves the current text
	''' unchanged.
	''' </summary>
	Public Sub Button1Click(sender As Object, e As EventArgs)
	    Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()
	    Dim form As MainForm = CType(Application.OpenForms("MainForm"), MainForm)

        If openFileDialog1.ShowDialog(form) = System.Windows.Forms.DialogResult.OK Then
            Me.textBox1.Text = openFileDialog1.FileName
        End If
        ' Each click creates a new dialog, so it is disposed here once the result has been read.
        openFileDialog1.Dispose()
	End Sub
	
End Class
