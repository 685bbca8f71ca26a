''' <summary>
''' The school map for the carte scolaire: one line per class level of the section, where the
''' level's carte scolaire file is opened and its classes are mapped to the school's classes
''' (class_series.cs_name, which the decision export uses).
''' </summary>
Public Partial Class Carte_Scolaire_Class
    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Carte_Scolaire_ClassLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If Not TableExists("class_series", "cs_name", "") Then
            DBSQL("ALTER TABLE class_series ADD COLUMN cs_name VARCHAR(255) NULL, ADD COLUMN next_cs_name VARCHAR(255) NULL", "", True)
        End If
        Dim map As Dictionary(Of String, String) = getCarteScolaireMaps()
        Dim y As Integer = 0
        For Each r As DataRow In AcadTable("SELECT level, GROUP_CONCAT(DISTINCT classname ORDER BY classname SEPARATOR '/') AS nm FROM classes WHERE sections_id=@1 GROUP BY level ORDER BY level", sch).Rows
            Dim it As New Carte_scolaire_Class_item(CInt(r("level")), map)
            it.label1.Text = r("nm").ToString
            it.Location = New Point(0, y)
            panel1.Controls.Add(it)
            y += it.Height + 4
        Next
        CheckFiles()
    End Sub

    ''' <summary>Counts the levels whose file has been read.</summary>
    Public Sub CheckFiles()
        Dim n As Integer = 0
        For Each it As Carte_scolaire_Class_item In panel1.Controls
            If it.Filename <> "" Then n += 1
        Next
        label2.Text = n & " of " & panel1.Controls.Count & " levels have a carte scolaire file"
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
