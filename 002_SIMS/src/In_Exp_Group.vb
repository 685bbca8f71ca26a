Imports MySql.Data.MySqlClient

Public Class In_Exp_Group
    ''' <summary>
    ''' Set to True only after the write succeeds, for the caller to check once the form closes.
    ''' </summary>
    Public OK As Boolean = False
    ''' <summary>
    ''' When True, the caller must also set ID. The update changes only the description, so the
    ''' head's income flag stays as it was.
    ''' </summary>
    Public Edit As Boolean = False
    Public ID As Integer = 0
    Private income As Boolean

    Public Sub New(ByVal _income As Boolean)
        InitializeComponent()
        income = _income
        ' The title follows the kind of head fixed at construction. IIf returns Object, which the
        ' title assignment turns into text.
        Me.Text = IIf(income, "Income Budget Head", "Expense Budget Head")
    End Sub

    Public Sub In_Exp_GroupLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim = "" Then
            MsgBox("Please enter the name of the budget head.")
            Exit Sub
        End If
        Using MyDB As New TalneVel
            Try
                If Edit Then
                    MyDB.SQL = "UPDATE budgethead SET description=@d WHERE id=@id;"
                Else
                    MyDB.SQL = "INSERT INTO budgethead (description, income) VALUES (@d, @inc);"
                End If
                MyDB.InitializeCommand()
                MyDB.AddParameter("@d", MySqlDbType.VarChar, 100, textBox1.Text.Trim)
                ' Both statements share one parameter list: @id is used only by the update and
                ' @inc only by the insert.
                MyDB.AddParameter("@id", MySqlDbType.Int32, 11, ID)
                MyDB.AddParameter("@inc", MySqlDbType.Bit, 1, income)
                MyDB.OpenConnection()
                MyDB.Command.ExecuteNonQuery()
                MyDB.CloseConnection()
                OK = True
            Catch ex As Exception
                ' On failure the message is shown and Exit Sub skips the Close, leaving the form
                ' open with OK False.
                MessageBox.Show(ex.Message, "Budget head")
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub
End Class
