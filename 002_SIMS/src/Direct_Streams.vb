''' <summary>
''' Opens more streams of a class and series: a class_series row for each ticked stream, with the
''' maximum of the class's existing stream.
''' </summary>
Public Partial Class Direct_Streams
    ''' <summary>
    ''' The class and series ids, set by the caller before the dialog is shown. Used in the title,
    ''' the query and the inserts.
    ''' </summary>
    Public cls, ser As Integer
    ''' <summary>
    ''' Set to True only after the inserts succeed. The caller reads it after ShowDialog.
    ''' </summary>
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Direct_StreamsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Me.Text = "Add Streams to " & Classname(cls, ser, 0)
        LoadStreams()
    End Sub

    Sub LoadStreams()
        dataGridView1.Rows.Clear()
        ' Offers only streams not yet linked to this class and series, so a stream cannot be added
        ' twice from here.
        For Each r As DataRow In AcadTable("SELECT id, name FROM streams WHERE id NOT IN (SELECT streams_id FROM class_series WHERE classes_id=@1 AND series_id=@2) ORDER BY name", cls, ser).Rows
            ' Cell 0 is the tick box and cell 2 the stream id that Button1Click reads.
            dataGridView1.Rows.Add(False, r("name").ToString, r("id"))
        Next
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        Dim f As New Streams_Add
        f.ShowDialog(Me)
        If f.OK Then
            ' Refreshes the streams data and then this list, so a stream just created can be
            ' ticked at once.
            LoadData("streams", "", "name")
            LoadStreams()
        End If
        f.Dispose()
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ' EndEdit commits a tick box still being edited, so the last click is seen in Value.
        dataGridView1.EndEdit()
        Dim q As New System.Text.StringBuilder
        For Each r As DataGridViewRow In dataGridView1.Rows
            If CBool(r.Cells(0).Value) Then
                ' Each new row copies the largest maximum already set for this class and series,
                ' or 60 when the class has none yet.
                q.Append("INSERT INTO class_series (classes_id, series_id, streams_id, maximum) SELECT @1, @2, " & CInt(r.Cells(2).Value) & ", COALESCE(MAX(maximum), 60) FROM class_series WHERE classes_id=@1 AND series_id=@2;")
            End If
        Next
        ' With nothing ticked, no SQL runs and the dialog stays open.
        If q.Length > 0 AndAlso AcadRun(q.ToString, cls, ser) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
