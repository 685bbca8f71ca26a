' Dialog for creating or editing a test (t_name, t_coef) and linking it to every subject offered
' in the current academic year. ID = 0 means a new test under exam exid, and ID > 0 means editing
' that row. Each save runs inside one TalneVel transaction. After the main insert or update, one
' subject_test link row with coefficient 1 is inserted for each subject_offers row. The
' save-to-all option repeats the insert and linking for every exam. Callers read OK after the
' dialog closes to learn whether the save committed.
Imports MySql.Data.MySqlClient
Partial Public Class Test_Add
    ''' <summary>
    ''' Set only after a commit, so the caller can tell a save from a cancel.
    ''' </summary>
    Public OK As Boolean = False
    Public ID As Integer = 0
    Public exid As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Test_AddLoad(sender As Object, e As EventArgs)
        ' For an existing test the all-exams menu button is hidden, so bulk creation is offered
        ' only for new tests. If no row matches, the fields keep their designer defaults.
        If ID > 0 Then
            button3.Visible = False
            Using LN As New TalneVel()
                Try
                    LN.SQL = "Select * from  test WHERE id=" & ID & ";"
                    LN.InitializeCommand()
                    LN.OpenConnection()
                    LN.DataReader = LN.Command.ExecuteReader()
                    If LN.DataReader.HasRows Then
                        LN.DataReader.Read()
                        textBox1.Text = LN.DataReader("t_name").ToString
                        numericUpDown1.Value = CDec(LN.DataReader("t_coef"))
                    End If
                    LN.DataReader.Close()
                    LN.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Loading Test")
                End Try
            End Using
        End If
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.TextLength < 3 Then
            MsgBox("Term name too short")
            Exit Sub
        End If
        ' This local shadows the field, which is why the field is set through Me.OK at the end.
        Dim OK As Boolean = False
        Dim SQL As String = "UPDATE test SET t_name = @1, t_coef = @2 WHERE id = " & ID & ";"
        If ID = 0 Then
            SQL = "INSERT INTO test (t_name, t_coef, t_exam) VALUES(@1, @2, " & exid & ");"
        End If

        Dim _Tab As New DataTable
        ' The offers are loaded before the transaction starts, outside it.
        DBmodule.LoadDatatable2(_Tab, "SELECT classes_id, series_id, subjects_id FROM subject_offers WHERE ay_id= " & CurrentAcadYear & "")

        Using LN As New TalneVel()

            Try
                LN.InitializeTransaction()
                LN.Command.CommandText = SQL
                LN.AddParameter("@1", MySqlDbType.VarChar, 140, textBox1.Text)
                ' The decimal from the NumericUpDown is sent as a 16-bit integer.
                LN.AddParameter("@2", MySqlDbType.Int16, 10, numericUpDown1.Value)

                Dim affectedRows As Integer = 0, i As Integer
                affectedRows = LN.Command.ExecuteNonQuery()
                LN.Command.Parameters.Clear()
                ' LastInsertedId is read only after an INSERT. For an update, ID already names the
                ' row to link.
                If ID = 0 Then ID = LN.Command.LastInsertedId
                For i = 0 To _Tab.Rows.Count - 1
                    Dim dr As DataRow = _Tab.Rows(i)
                    ' INSERT IGNORE lets a re-save skip links that already exist instead of
                    ' failing the whole transaction.
                    Dim insertstr As String = String.Format("INSERT IGNORE INTO subject_test(st_cls, st_ser, st_subj, st_test, st_coef) VALUES ({0}, {1}, {2}, {3}, {4})", dr(0), dr(1), dr(2), ID, 1)
                    LN.ExecuteTransaction(insertstr)
                    dr = Nothing
                Next
                LN.CommitTransaction()
                OK = True
            Catch ex As Exception
                ' A failure in the main statement or in any link insert undoes all of them, and
                ' the dialog stays open.
                LN.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving data")
            End Try
        End Using
        If OK Then
            Me.OK = True
            Me.Close()
        End If
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        contextMenuStrip1.Show(button3, New Point(0, button3.Height))
    End Sub

    Public Sub SaveInSelectedSequenceToolStripMenuItemClick(sender As Object, e As EventArgs)
        Button1Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates one test per exam row. With 3 exams and 10 offers, that is 3 tests and up to 30 link
    ''' rows, all in one transaction.
    ''' </summary>
    Public Sub SaveInAllSequenceToolStripMenuItemClick(sender As Object, e As EventArgs)
        If textBox1.TextLength < 3 Then
            MsgBox("Term name too short")
            Exit Sub
        End If

        Dim OK As Boolean = False

        Dim _Tab As New DataTable
        Dim t_rs As DataTable
        DBmodule.LoadDatatable2(_Tab, "SELECT classes_id, series_id, subjects_id FROM subject_offers WHERE ay_id= " & CurrentAcadYear & "")

        Using LN As New TalneVel()

            Try
                LN.InitializeTransaction()
                t_rs = New DataTable
                DBmodule.LoadDatatable2(t_rs, "SELECT id FROM exam")
                Dim e_id As Integer
                For e_id = 0 To t_rs.Rows.Count - 1
                    LN.Command.CommandText = CStr("INSERT INTO test (t_name, t_coef, t_exam) VALUES(@1, @2, " & t_rs.Rows(e_id).Item(0) & ");")
                    LN.AddParameter("@1", MySqlDbType.VarChar, 140, textBox1.Text)
                    LN.AddParameter("@2", MySqlDbType.Int16, 10, numericUpDown1.Value)

                    Dim affectedRows As Integer = 0, i As Integer
                    affectedRows = LN.Command.ExecuteNonQuery()
                    ' The parameters must be cleared because @1 and @2 are added again on each
                    ' exam iteration.
                    LN.Command.Parameters.Clear()
                    ' ID is overwritten on each pass, so after the loop it holds the test created
                    ' for the last exam.
                    ID = LN.Command.LastInsertedId
                    For i = 0 To _Tab.Rows.Count - 1
                        Dim dr As DataRow = _Tab.Rows(i)
                        Dim insertstr As String = String.Format("INSERT IGNORE INTO subject_test(st_cls, st_ser, st_subj, st_test, st_coef) VALUES ({0}, {1}, {2}, {3}, {4})", dr(0), dr(1), dr(2), ID, 1)
                        LN.ExecuteTransaction(insertstr)
                        dr = Nothing
                    Next
                Next
                LN.CommitTransaction()
                OK = True
            Catch ex As Exception
                LN.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving data")
            End Try
        End Using
        If OK Then
            Me.OK = True
            Me.Close()
        End If
    End Sub

End Class
