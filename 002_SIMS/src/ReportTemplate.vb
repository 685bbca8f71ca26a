Public Partial Class ReportTemplate
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	public OK As Boolean = false
	public ID As Integer = 0
	public NameOnly As Boolean = false
	Sub ReportTemplateLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
	End Sub
	Public Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	''' <summary>
	''' Doubles backslashes and single quotes so a name containing an apostrophe stays inside the quoted SQL literal
	''' it is concatenated into.
	''' </summary>
	Function escslashes(str As string) AS String
		return str.Replace("\", "\\").Replace("'", "''")
	End Function
	Public Sub Button2Click(sender As Object, e As EventArgs)
		' Names of zero or one character are rejected.
		if Not Me.textBox1.TextLength > 1 then
			MsgBox ("Template name too short")
			return
		end if
		' In name-only mode the caller just reads textBox1, and nothing is written to the
		' database.
		if NameOnly then
            OK = True
            Close()
			return
		end if
        Dim SUCCESS As Boolean = False
        Dim OldID As Integer = ID
        Dim renaming As Boolean = ID > 0
        Using Base As New TalneVel

            Try
                Base.InitializeTransaction()
                If ID > 0 Then
                    Base.ExecuteTransaction("UPDATE reportcardtemplates SET tname='" + escslashes(textbox1.Text) + "' WHERE id=" & ID)
                Else
                    ' The new ID is the one the insert creates; the design slot numbers below rest
                    ' on it.
                    Base.ExecuteTransaction("INSERT INTO reportcardtemplates (tname) VALUES ('" + escslashes(textbox1.Text) + "')")
                    ID = Base.Command.LastInsertedId
                End If
                If DynamicExams OrElse renaming Then
                Else
                    ' Each new template owns 12 consecutive design ids, one per term and exam. For
                    ' example, ID 3 gives ids 25 to 36.
                    Dim Id1 As Integer = (ID - 1) * 12 + 1
                    Dim Tx As String
                    For Term As Integer = 1 To 3
                        For ExamNo As Integer = 1 To 4
                            ' The exam code is term and exam number joined as text, so term 2,
                            ' exam 3 gives 23.
                            Tx = Term & ExamNo
                            ' reportcarddesign has no key (ON DUPLICATE KEY never fires), so a rename
                            ' writes no slots.
                            Base.ExecuteTransaction("INSERT INTO reportcarddesign(id, exm) VALUES (" & Id1 & ", " & Tx & ") ON DUPLICATE KEY UPDATE exm=" & Tx & ";")
                            Base.ExecuteTransaction("INSERT INTO reportcardtemplatereports(tid, rid) VALUES(" & ID & ", " & Id1 & ") ON DUPLICATE KEY UPDATE rid=" & Id1 & ";")
                            Id1 += 1
                        Next
                    Next
                End If
                
                Base.CommitTransaction()
                SUCCESS = True
            Catch ex As Exception
                Base.RollbackTransaction()
                ID = OldID
                MessageBox.Show(ex.Message, _
                "Error Saving data")
            End Try

        End Using
        ' OK is set only after a commit, so callers reload only when data changed.
        If SUCCESS Then
            Me.OK = True
            Me.Close()
        End If
	End Sub
End Class
