Partial Public Class Academic_Year
    ''' <summary>
    ''' Set back to True on every Button1Click that does not close the form.
    ''' </summary>
    Private insert As Boolean = True
    Private id As Integer = 0
    ''' <summary>
    ''' When True, Button1Click closes the form at once instead of resetting insert.
    ''' </summary>
    Public install As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If install Then
            Me.Close()
            Exit Sub
        End If
        insert = True
    End Sub

    Public Sub Academic_YearLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        LoadAcadYears()

    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        Add()
    End Sub
    ''' <summary>
    ''' Opens Academic_Year_Add in add mode and waits for it. Only when the dialog reports OK are
    ''' LoadData and the grid refreshed. The dialog is disposed afterwards whether or not OK was
    ''' set.
    ''' </summary>
    Sub Add()
        Dim fm As New Academic_Year_Add
        fm.edit = False
        fm.ShowDialog(Me)
        If fm.OK Then
            LoadData("Acadyears", CurrentAcadYear, "academic_year")
            LoadAcadYears()
        End If
        fm.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from every row of acadyears. Column 0 shows academic_year and column 1
    ''' holds the row's id, which edit and del_ay read back as the key.
    ''' </summary>
    Sub LoadAcadYears()
        Using Lo As New TalneVel
            ' Cleared first so that ind, starting at 0, matches the index of each row added below.
            dataGridView1.Rows.Clear()
            Dim ind As Long

            Try
                Lo.SQL = "Select * from  acadyears;"
                Lo.InitializeCommand()
                Lo.OpenConnection()

                Lo.DataReader = Lo.Command.ExecuteReader
                ind = 0

                If Lo.DataReader.HasRows Then
                    Do While Lo.DataReader.Read
                        dataGridView1.Rows.Add(ind)
                        dataGridView1.Rows(ind).Height = 28

                        dataGridView1.Rows(ind).Cells(0).Value = Lo.DataReader("academic_year").ToString
                        dataGridView1.Rows(ind).Cells(1).Value = Lo.DataReader("id")

                        ind += 1
                    Loop
                    ' The context menu is enabled only when at least one year is listed, so its
                    ' menu items cannot act on an empty grid.
                    contextMenuStrip1.Enabled = True
                Else
                    contextMenuStrip1.Enabled = False
                End If

                ' For example, three rows read gives "3  Records". An empty table gives "0
                ' Records".
                label6.Text = ind & "  Records"

                Lo.DataReader.Close()
                Lo.CloseConnection()

            Catch ex As Exception
                ' Any failure while querying or filling ends the load here, so the grid may be
                ' left partly filled.
                MessageBox.Show(ex.Message, "Error Loading years list")

            End Try
        End Using
    End Sub

    Public Sub Button4Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts on the first selected row only and does nothing if no row is selected. Deletion needs
    ''' four steps in order: the Yes answer, an OK from Connected_Data for this key, a password
    ''' matching the current user's stored upassword, and a successful DELETE. A wrong password ends
    ''' the method with no message.
    ''' </summary>
    Private Sub del_ay()
        Dim index As Integer
        Dim rowIndex As Integer
        Dim found As Boolean = False
        For index = 0 To Me.dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(index).Selected = True Then
                rowIndex = index
                found = True
                Exit For
            End If
        Next
        If found Then
            id = dataGridView1.Rows(rowIndex).Cells(1).Value 'id stored here which is the key to this table
            If MsgBox("Are you sure you want to delete the Academic Year?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim conn As New Connected_Data("acad_years")
                conn.key = id
                conn.ShowDialog()
                If conn.ok Then
                    ' Apostrophes in CurrUserNum are doubled so the quoted value in the lookup
                    ' condition stays one literal.
                    If Xinput("Please enter Administrator password", "Authenticate", "Enter") = Dlookup("upassword", "staff", "tnum = '" & Replace(CurrUserNum, "'", "''") & "'", False) Then
                        If RunQuery("DELETE FROM acadyears WHERE id=" & id & "; ", False, False) Then ' be warned deleting this record may affect other tables
                            ' The form stays disabled while the message is shown and the lists
                            ' reload, then it is enabled again.
                            Me.Enabled = False
                            XMessagebox("Academic year deleted!", 2, Nothing)
                            LoadData("Acadyears", CurrentAcadYear, "academic_year")
                            LoadAcadYears()
                            Me.Enabled = True
                        Else
                            MsgBox("Academic year could not be deleted!", vbCritical)
                        End If
                    End If
                Else
                    MsgBox("Academic year could not be deleted!", vbCritical)
                End If

            End If

        End If
    End Sub

    Public Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)
        edit()
    End Sub

    Public Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        del_ay()
    End Sub

    ''' <summary>
    ''' Uses the same first-selected-row scan as del_ay and opens the dialog in edit mode with that
    ''' row's id. Both lists are refreshed only when the dialog returns OK.
    ''' </summary>
    Private Sub edit()
        Dim index As Integer
        Dim rowIndex As Integer
        Dim found As Boolean = False
        For index = 0 To Me.dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(index).Selected = True Then
                rowIndex = index
                found = True
                Exit For
            End If
        Next
        If found Then
            Dim fm As New Academic_Year_Add
            fm.edit = True
            fm.id = dataGridView1.Rows(rowIndex).Cells(1).Value 'id stored here which is the key to this table

            fm.ShowDialog(Me)
            If fm.OK Then
                LoadData("Acadyears", CurrentAcadYear, "academic_year")
                LoadAcadYears()
            End If
            fm.Dispose()
        End If

    End Sub

    Public Sub AddNewToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' Passing Nothing works because Button3Click ignores its arguments and only calls Add.
        Button3Click(Nothing, Nothing)
    End Sub
End Class
