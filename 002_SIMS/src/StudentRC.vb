' StudentRC holds one student's report-card data: identity fields, a subject table in Data,
' three-slot per-term arrays, fee totals, and dictionaries for disciplinary values and general
' ranks. The ID-only constructor leaves everything else for callers to fill, while the sample
' constructor builds a full fake student from mCalculator's tables and SampleValues.
' getDisciplinaryRecord needs SeqDT and TermDT set first; it builds one pivot query and stores
' each resulting column in DisciplinaryRecord, which GetValue and SetValue read and write without
' failing on missing keys. NumberOfSections counts runs of Type_id, so it gives the number of type
' groups only after SortSubjectsByType.
Imports System.Text

Public Class StudentRC
    Public ID, UID, Sname, gender_en, gender_fr As String
    Public DOB As Date
    Public POB As String
    Public Data As DataTable
    Public Repeater As Boolean
    Public Enrolment As Integer = 1
    Public Photo, [class] As String, ClassName, Specialty As String, Stream As String
    Public level, cls, ser, strm As Integer
    Public Selected As Boolean = False
    Public SpecialtyName, Sectionname As String
    Public Fees As Decimal = 0, Fee_Paid As Decimal = 0, Fee_Balance As Decimal = 0
    Public subjID As New Hashtable
    ''' <summary>
    ''' Upper bound 2 gives three slots, indices 0 to 2, in each of these arrays.
    ''' </summary>
    Public CCD_en(2), CCD_fr(2) As String ' Remark On The Bulleting
    Public Abs(2) As Integer
    Public Adc(2) As Boolean
    Public warn(2) As Boolean
    Public Suspd(2) As Boolean
    Public Mbexp(2) As Boolean
    Public Note(2) As String  'Appreciation

    Public ClassMaster As String
    Public DisciplinaryRecord As New Dictionary(Of String, String)
    Public Student_Data As DataRow

    Dim NumSeq As Integer = 6, NumTerm As Integer = 3
    Public SeqDT As DataTable, TermDT As DataTable



    Public GenRanks As New Dictionary(Of String, Integer)
    Public GenSat As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Only ID is set; Data, SeqDT, TermDT and Student_Data stay Nothing until a caller assigns
    ''' them.
    ''' </summary>
    Sub New(SID As String)
        ID = SID

    End Sub

    ''' <summary>
    ''' The sample student of the designer previews: the data tables of mCalculator (queried for no
    ''' class, so the columns are those of a real print) with six sample subjects and sample marks.
    ''' </summary>
    Sub New(sample As Boolean)
        ID = "##S####" : UID = "000000000" : Sname = "MARY J. HAVENS"
        gender_en = "Female" : gender_fr = "Féminin" : DOB = New Date(2010, 1, 1) : POB = "BETHELHEM"
        ClassName = "FORM 1" : [class] = "FORM 1" : level = 1 : ClassMaster = "CLASS MASTER"
        Specialty = "S" : SpecialtyName = "Science" : Stream = "A" : Sectionname = "GEN" : Enrolment = 40
        Note = {"", "", ""}
        Dim mc As New mCalculator(CurrentAcadYear, DynamicExams)
        mc.queryData(0)
        Data = mc.SubjectsDT
        Dim titles() As String = {"Mathematics", "English Language", "French", "Biology", "History", "Physical Education"}
        Dim rnd As New Random
        For i As Integer = 0 To titles.Length - 1
            Dim r As DataRow = Data.NewRow()
            ' Random values go in first so the explicit assignments below overwrite them in the
            ' columns they name.
            SampleValues(r, rnd)
            r("snum") = ID : r("SubjectId") = i + 1 : r("Title") = titles(i) : r("Teacher") = "TEACHER " & (i + 1)
            ' The first four subjects get type 1 and the last two type 2, and the first three get
            ' coefficient 4; for example Biology (i = 3) is type 1, "General", coefficient 2.
            r("Type_id") = If(i < 4, 1, 2) : r("Type_en") = If(i < 4, "General", "Others") : r("Type_fr") = If(i < 4, "Général", "Autres")
            r("coeff") = If(i < 3, 4, 2) : r("countable") = True
            Data.Rows.Add(r)
        Next
        Student_Data = mc.StudentsDT.NewRow()
        SampleValues(Student_Data, rnd)
        mc.StudentsDT.Rows.Add(Student_Data)
    End Sub

    ''' <summary>
    ''' Marks out of 20 in decimal columns, small counts in whole-number ones, remarks and blanks in text.
    ''' </summary>
    Private Sub SampleValues(r As DataRow, rnd As Random)
        For Each c As DataColumn In r.Table.Columns
            ' Read-only and expression columns are skipped because assigning to them throws.
            If c.ReadOnly OrElse c.Expression <> "" Then Continue For
            ' Next(500, 2000) yields 500 to 1999, so the mark runs 5.00 to 19.99; 1234 becomes
            ' 12.34.
            Dim mark As Decimal = rnd.Next(500, 2000) / 100D
            Select Case Type.GetTypeCode(c.DataType)
                Case TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                    r(c) = mark
                Case TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.UInt32, TypeCode.UInt64, TypeCode.SByte, TypeCode.Byte
                    r(c) = rnd.Next(1, 40)
                Case TypeCode.String
                    ' Remark receives the mark and the last two characters of the column name,
                    ' e.g. "en" from a name ending "_en".
                    If c.ColumnName.ToLower().Contains("remark_") Then r(c) = Remark(mark, c.ColumnName.Substring(c.ColumnName.Length - 2)) Else r(c) = ""
                    ' The general rank columns come as text (Null in the query) but land in whole-number ColData columns.
                    If c.ColumnName.EndsWith("GenRank") OrElse c.ColumnName.EndsWith("GenSat") Then r(c) = CStr(rnd.Next(1, 40))
                Case TypeCode.DateTime
                    ' Any date column gets the sample birth date.
                    r(c) = DOB
            End Select
        Next
    End Sub

    ''' <summary>
    ''' d is late-bound, so any object with ContainsKey, Add and a key indexer works; an existing
    ''' key is overwritten instead of Add throwing on a duplicate.
    ''' </summary>
    Sub SetValue(d As Object, k As String, v As Object)
        If d.ContainsKey(k) Then
            d(k) = v
        Else
            d.add(k, v)
        End If
    End Sub
    ''' <summary>
    ''' A missing key yields "" rather than an exception.
    ''' </summary>
    Function GetValue(d As Object, k As String)
        If d.ContainsKey(k) Then
            Return d(k)
        Else
            Return ""
        End If
    End Function

    Sub getDisciplinaryRecord(DR As DataTable)
        Dim cols As String = ""
        Dim dt As DataTable
        Dim sql As String
        ' Each DR row carries the item id in column 0 and its display name in column 1.
        For r = 0 To DR.Rows.Count - 1
            Dim itemName As String = DR.Rows(r)(1).ToString()
            itemName = itemName.Replace("No.", "Number")
            itemName = itemName.Replace("PIPs", "PIP")
            itemName = itemName.Replace("Suspension", "Suspensions")
            Dim digits As String = "0123456789"
            Dim allowed As String = "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ_"
            Dim fieldName As New StringBuilder
            ' Characters outside letters, digits and underscore become "_", and a leading digit is
            ' replaced by "_", so "No. of PIPs" becomes "Number of PIP" and then "Number_of_PIP".
            For c = 0 To itemName.Length - 1
                If c = 0 Then
                    If digits.Contains(itemName(c)) Then
                        fieldName.Append("_")
                    ElseIf allowed.Contains(itemName(c)) Then
                        fieldName.Append(itemName(c))
                    Else
                        fieldName.Append("_")
                    End If
                ElseIf allowed.Contains(itemName(c)) Then
                    fieldName.Append(itemName(c))
                Else
                    fieldName.Append("_")
                End If
            Next
            For s = 0 To SeqDT.Rows.Count - 1
                ' SUM over IF(..., NULL) totals only rows for this item and sequence, giving NULL
                ' when none match; sequence 2 with Number_of_PIP is aliased "seq2Number_of_PIP".
                cols &= ", SUM(IF(ccr_item=" & DR.Rows(r)(0) & " AND ccr_seq = " & SeqDT.Rows(s)(0) & ", ccr_value, NULL)) as seq" & SeqDT.Rows(s)(0) & fieldName.ToString()
            Next
            ' Term columns use e_term from the joined exam row, so one term total sums every
            ' sequence belonging to that term.
            For t = 0 To TermDT.Rows.Count - 1
                cols &= ", SUM(IF(ccr_item=" & DR.Rows(r)(0) & " AND e_term = " & TermDT.Rows(t)(0) & ", ccr_value, NULL)) as term" & TermDT.Rows(t)(0) & fieldName.ToString()
            Next
        Next
        ' Grouping by year and student gives at most one row; quotes in ID are doubled for the SQL
        ' literal.
        sql = "SELECT ccr_seq, e_term" & cols & " FROM class_council_record INNER JOIN exam ON (id=ccr_seq) WHERE ccr_year=" & DBmodule.CurrentAcadYear & " AND ccr_snum='" & Replace(ID, "'", "''") & "' GROUP BY ccr_year, ccr_snum"
        dt = DBmodule.getdatatable(sql, "", True, 0)
        ' Index 2 skips ccr_seq and e_term; with no row every alias still gets an "" entry so
        ' later lookups find the key.
        For m As Integer = 2 To dt.Columns.Count - 1
            If dt.Rows.Count > 0 Then
                DisciplinaryRecord(dt.Columns(m).ColumnName) = dt.Rows(0)(m).ToString()
            Else
                DisciplinaryRecord(dt.Columns(m).ColumnName) = ""
            End If
        Next
    End Sub

    Function GetColumnList() As String()
        Dim list As New List(Of String)
        For i = 0 To Data.Columns.Count - 1
            list.Add(Data.Columns(i).ColumnName)
        Next
        Return list.ToArray()
    End Function

    Sub ShowKeys(d As IDictionary, Optional withvals As Boolean = False)
        Dim sb As New StringBuilder
        For Each key As String In d.Keys
            sb.Append(key)
            If withvals Then
                sb.Append(" = ")
                sb.Append(d(key).ToString())
            End If
            sb.AppendLine()
        Next
        ' Keys are cast to String, so a dictionary with non-string keys fails here.
        MessageBox.Show(sb.ToString(), "Keys")
    End Sub

    Sub ShowColumnList()
        Dim s As String = ""
        For i = 0 To Data.Columns.Count - 1
            If i > 0 Then
                s += vbCrLf
            End If
            s += Data.Columns(i).ColumnName
        Next
        DBmodule.Msgboxx(s)
    End Sub

    Function NumberOfSections() As Integer
        Dim lastValue As Integer = 0
        NumberOfSections = 0
        For i = 0 To Data.Rows.Count - 1
            ' A new section starts whenever Type_id differs from the previous row; types 1,1,2,1
            ' count as 3, and an empty table gives 0.
            If i = 0 Or lastValue <> Data.Rows(i)("Type_id") Then
                lastValue = Data.Rows(i)("Type_id")
                NumberOfSections = NumberOfSections + 1
            End If
        Next
    End Function

    Sub SortSubjectsByType()
        Dim dv As New DataView(Data)
        dv.Sort = "Type_id ASC"
        ' ToTable returns a new table, so other references to the old Data table keep the unsorted
        ' rows.
        Data = dv.ToTable
    End Sub
End Class
