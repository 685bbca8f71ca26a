''' <summary>
''' Step 2 of Install_form: the series (trades) of the chosen sections, listed from the pool. Each
''' chosen section needs at least one; they go to the host as "sectionId-seriesId".
''' </summary>
Public Class Install_trades
    ''' <summary>
    ''' Parallel to the list items: item i stands for the key keys(i).
    ''' </summary>
    Private keys As New List(Of String)

    Public Sub LoadData()
        Dim host As Install_form = CType(FindForm(), Install_form)
        keys.Clear()
        checkedListBox1.Items.Clear()
        For s As Integer = 0 To host.sectionIDs.Count - 1
            ' One query per chosen section, so the items are grouped by section in the order of
            ' sectionIDs.
            Dim DT As DataTable = host.GetPoolData("SELECT id, series_name, fullname FROM series WHERE sections_id=" & host.sectionIDs(s) & " ORDER BY id")
            For i As Integer = 0 To DT.Rows.Count - 1
                ' For example, section 2 and series 15 give the key "2-15".
                Dim k As String = host.sectionIDs(s) & "-" & DT.Rows(i)("id").ToString
                keys.Add(k)
                ' Series chosen on an earlier visit come back ticked.
                checkedListBox1.Items.Add(host.secs(s) & ": " & DT.Rows(i)("fullname").ToString & " (" & DT.Rows(i)("series_name").ToString & ")", host.Trades.Contains(k))
            Next
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        CType(FindForm(), Install_form).Switch(1)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Dim host As Install_form = CType(FindForm(), Install_form)
        Dim chosen As New List(Of String)
        For Each i As Integer In checkedListBox1.CheckedIndices
            chosen.Add(keys(i))
        Next
        For s As Integer = 0 To host.sectionIDs.Count - 1
            ' Each chosen section needs at least one ticked key that starts with its id plus "-".
            ' The "-" keeps section 1 from being satisfied by a key of section 12.
            If Not chosen.Exists(Function(k) k.StartsWith(host.sectionIDs(s) & "-")) Then
                MsgBox("Please tick at least one series for " & host.secs(s) & ".", MsgBoxStyle.Exclamation)
                Return
            End If
        Next
        ' The whole list is replaced, so series that were unticked drop out of Trades.
        host.Trades = chosen
        host.Switch(3)
    End Sub

End Class
