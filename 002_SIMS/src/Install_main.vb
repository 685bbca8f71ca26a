''' <summary>
''' Step 1 of Install_form: the sections of the school, listed from the pool. As many sections as
''' the type step asked for (sectioningType) must be ticked.
''' </summary>
Public Class Install_main
    ''' <summary>
    ''' Parallel to the list items: item i is the pool section whose id is poolIDs(i).
    ''' </summary>
    Private poolIDs As New List(Of Integer)

    Public Sub LoadData()
        Dim host As Install_form = CType(FindForm(), Install_form)
        Dim DT As DataTable = host.GetPoolData("SELECT id, identifier FROM sections ORDER BY id")
        ' sectionList is rebuilt in the same order as the list items, so a checked index means the
        ' same section in sectionList and in poolIDs.
        host.sectionList = New List(Of String)
        poolIDs.Clear()
        checkedListBox1.Items.Clear()
        For i As Integer = 0 To DT.Rows.Count - 1
            host.sectionList.Add(DT.Rows(i)("identifier").ToString)
            poolIDs.Add(CInt(DT.Rows(i)("id")))
            ' Sections chosen earlier come back ticked, matched by pool id.
            checkedListBox1.Items.Add(DT.Rows(i)("identifier").ToString, host.sectionIDs.Contains(poolIDs(i)))
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        CType(FindForm(), Install_form).Switch(0)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Dim host As Install_form = CType(FindForm(), Install_form)
        ' Exactly sectioningType sections must be ticked (1 or 2, from the type step). Both fewer
        ' and more are refused.
        If checkedListBox1.CheckedIndices.Count <> host.sectioningType Then
            MsgBox("Please tick " & host.sectioningType & " section(s).", MsgBoxStyle.Exclamation)
            Return
        End If
        ' secs and sectionIDs are cleared and refilled together in ticked order, so they stay
        ' parallel for the later steps.
        host.secs.Clear()
        host.sectionIDs.Clear()
        For Each i As Integer In checkedListBox1.CheckedIndices
            host.secs.Add(host.sectionList(i))
            host.sectionIDs.Add(poolIDs(i))
        Next
        host.Switch(2)
    End Sub

End Class
