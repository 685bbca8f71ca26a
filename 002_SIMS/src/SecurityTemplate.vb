''' <summary>
''' Role permission editor that loads a two-level tree of securityItem rows from security_items into
''' sd. Each row's check state comes from security_template for the role chosen in comboBox1. Saving
''' deletes and reinserts all of that role's template rows in one transaction. Load adds sd to
''' panel1 before the first LoadItems. LoadItems rebuilds every row again after a role change or
''' after a child dialog saves.
''' </summary>
Public Class SecurityTemplate
    ''' <summary>
    ''' When false, no placeholder add rows are created and the edit links are hidden.
    ''' </summary>
    Public RootAccess As Boolean = True
    ''' <summary>
    ''' A single container reused across reloads. It holds only securityItem controls, which the For
    ''' Each casts depend on.
    ''' </summary>
    Dim sd As New SecurityDetail
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Try
            Dim selectedRole As Integer = 0
            selectedRole = CInt(comboBox1.SelectedValue)
            Dim executed As Boolean = False

            Using DBCAgent As New TalneVel
                Try
                    DBCAgent.InitializeTransaction()
                    ' Because of the delete followed by inserts, the stored template ends up
                    ' matching exactly the rows shown. Any failure rolls back and keeps the
                    ' previous rows.
                    DBCAgent.ExecuteTransaction("DELETE FROM security_template WHERE roleid=" & selectedRole)
                    For Each si As securityItem In sd.Controls
                        ' This skips the add placeholders, which carry no item id.
                        If si.si Then


                            Dim val As String = "0"
                            If si.checkBox1.Checked Then
                                val = "1"
                            End If

                            ' For role 1, every item is stored as 1 whatever its checkbox says.
                            ' For role 4, item 17 is forced to 1. For example, with role 4, an
                            ' unchecked item 17 stores "1" while an unchecked item 18 stores "0".
                            Select Case selectedRole
                                Case 1
                                    val = "1"
                                Case 4
                                    If si.id = 17 Then val = "1"
                            End Select

                            DBCAgent.ExecuteTransaction("INSERT INTO security_template (roleid, itemid, itemval) VALUES(" & selectedRole & ", " & si.id & ", " & val & ")")

                        End If

                    Next

                    DBCAgent.CommitTransaction()
                    ' executed is set only after the commit, so "Settings Saved" appears only on
                    ' success.
                    executed = True

                Catch ex As Exception
                    DBCAgent.RollbackTransaction()
                    MessageBox.Show(ex.Message, "Error Executing Query:")
                End Try
            End Using

            If executed Then
                MsgBox("Settings Saved")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub SecurityTemplateLoad(sender As Object, e As EventArgs)
        DBmodule.FormStyle(Me, "")

        Try
            CheckSecurityTemplates()
            ' Only roles whose id is greater than RoleID are offered. For example, with RoleID 2,
            ' roles 3 and up are listed.
            DBmodule.LoadCombo(comboBox1, "roles", "description_" & lng, "id", -1, "id >" & RoleID, "", "")
            ' This throws when the combo is empty, and the Catch below reports it.
            comboBox1.SelectedIndex = 0

            panel1.Controls.Add(sd)
            LoadItems()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Loading Role Templates")
        End Try
    End Sub

    Public Sub LoadItems()

        panel1.Visible = False
        ' Disposing a control removes it from its parent's collection, so the loop runs backwards
        ' to avoid skipping entries.
        For c As Integer = sd.Controls.Count - 1 To 0 Step -1
            sd.Controls(c).Dispose()
        Next
        sd.Controls.Clear()
        ' y is the running vertical offset. Each row is placed at y, then y advances by the row's
        ' height plus 3.
        Dim y As Integer = 10
        Dim dt As New DataTable
        ' Top-level items are those with parent 0. Column 0 is read as the id and column 1 as the
        ' description.
        LoadDatatable(dt, "security_items", "parent = 0", "", "*")
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim si As New securityItem(False, RootAccess)
            ' Only top-level checkboxes get the cascade handler.
            AddHandler si.checkBox1.Click, AddressOf SecurityItemCheckBox1Click
            si.checkBox1.Text = "(" & dt.Rows(i)(0) & ")" & dt.Rows(i)(1).ToString
            si.pf = Me
            si.id = dt.Rows(i)(0)
            ' CheckVal runs one query per item.
            si.checkBox1.Checked = CheckVal(comboBox1.SelectedValue, si.id)
            sd.Controls.Add(si)
            si.Location = New Point(10, y)
            y += si.Height + 3

            Dim dt1 As New DataTable
            ' Children are indented to x=50 and narrowed by 40.
            LoadDatatable(dt1, "security_items", "parent = " & dt.Rows(i)(0), "", "*")
            For a As Integer = 0 To dt1.Rows.Count - 1
                Dim si2 As New securityItem(, RootAccess)
                si2.checkBox1.Text = "(" & dt1.Rows(a)(0) & ")" & dt1.Rows(a)(1).ToString
                si2.pf = Me
                si2.p = dt.Rows(i)(0)
                si2.id = dt1.Rows(a)(0)
                si2.checkBox1.Checked = CheckVal(comboBox1.SelectedValue, si2.id)
                sd.Controls.Add(si2)
                si2.Location = New Point(10, y)
                si2.Location = New Point(50, y)
                si2.Width -= 40
                y += si2.Height + 3

            Next
            ' The per-parent add row carries p, so an item created from it becomes a child of that
            ' parent.
            If RootAccess Then
                Dim si3 As New securityItem(True)
                si3.pf = Me
                si3.p = dt.Rows(i)(0)
                sd.Controls.Add(si3)
                si3.Location = New Point(50, y)
                si3.Width -= 40
                y += si3.Height + 3
            End If

        Next
        ' The final add row keeps p at 0, so it creates top-level items.
        If RootAccess Then
            Dim si As New securityItem(True)
            si.pf = Me
            sd.Controls.Add(si)
            si.Location = New Point(10, y)
            y += si.Height + 3
        End If

        ' sd is sized to the total height of all rows.
        sd.Height = y
        panel1.Visible = True
    End Sub

    ''' <summary>
    ''' Returns the stored itemval for the role and item pair. It returns False when no row exists,
    ''' and also after showing an error.
    ''' </summary>
    Private Function CheckVal(role As Integer, item As Integer) As Boolean
        Dim tmp As Boolean = False
        Using dbcagent As New TalneVel
            Try
                dbcagent.SQL = "Select itemval from security_template where roleid = " & role & " AND itemid = " & item & ";"
                dbcagent.InitializeCommand()
                dbcagent.OpenConnection()
                dbcagent.DataReader = dbcagent.Command.ExecuteReader

                If dbcagent.DataReader.HasRows Then
                    dbcagent.DataReader.Read()
                    ' The value is converted implicitly to Boolean, so a stored 1 reads as
                    ' checked.
                    tmp = dbcagent.DataReader.Item("itemval")
                End If


                dbcagent.DataReader.Close()
                dbcagent.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error looking up value")
            End Try
        End Using
        Return tmp

    End Function



    Public Sub SecurityItemCheckBox1Click(sender As Object, e As EventArgs)
        ' sender is the checkbox, and its Parent is the securityItem row.
        Dim ctrl As securityItem = sender.parent
        ' Only top-level rows cascade. Each child row is checked to match its parent and is
        ' disabled while the parent is unchecked.
        If ctrl.p = 0 Then
            For Each si As securityItem In sd.Controls
                If si.si And si.p = ctrl.id Then
                    si.checkBox1.Checked = ctrl.checkBox1.Checked
                    si.checkBox1.Enabled = ctrl.checkBox1.Checked

                End If
            Next
        End If
    End Sub

    Public Sub LinkLabel1LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' A new role means different stored values, so every row is rebuilt.
    ''' </summary>
    Public Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        LoadItems()
    End Sub
End Class
