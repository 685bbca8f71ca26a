Imports MySqlConnector

''' <summary>
''' What the replacement server holds: one MariaDB database with the portal's tables. Every table
''' has its key columns (the first one names the school), the other columns it was sent (added as
''' they come), _dl (1 = changed on the portal, not yet acknowledged by the school) and _purge
''' (rows a list upload has not re-sent yet).
''' </summary>
Public Module Store
    Public ConnStr As String

    ''' <summary>table | key columns | other columns (as the SIMS program sends and reads them)</summary>
    Private ReadOnly Spec As String() = {
        "school|school_id|demo,whatsappnumber,expire_date,fee_upload,server_cpu,active,ay,exam_session,date_updated,schoolname,exams,aylock,dynamic,api_version,force_coverage,version,backup_time,latest_date",
        "student|school,snum|UID,sname,sex,dob,pob,del,has_photo,photo,photo_upd",
        "subject|school,id|sections_id,shared,countable,title,del",
        "subject_type|school,id|", "subject_status|school,id|", "weekdays|school,id|", "periods|school,id|",
        "sections|school,id|identifier,technical,cr",
        "competency|school,ay,cls,ser,subj,term,corder|description,weight",
        "class_student|school,cls,ser,strm,snum,subj|del",
        "class_subject|school,cls,ser,strm,subj|subject_type_id,subject_status_id,tnum,coef,exams,del",
        "class|school,cls,ser,strm|sections_id,classname,level,comp_based,del",
        "teachers|school,staff_id|uname,fullname,role,lang,pwd,attendance,del,tel,tel2,email",
        "section_staff|school,tnum,section_id|",
        "fee_class|c_school,c_ay,c_cls,c_ser,c_strm|c_sec,c_name",
        "fee_student|school,s_ay,s_snum|s_cls,s_ser,s_strm,s_sname,s_fee,s_paid,s_grant",
        "student_mark|school,ay,snum,subj,exam|mk,addby,addtime,updby,updtime,time_upd",
        "result_competency|school,c_ay,c_snum,c_subj,c_term,c_order|c_weight,c_mk,addby,addtime,updby,updtime",
        "parent|school,id|pname,email,telelephone1,telelephone2,pwd,active,del",
        "student_parent|school,parent_id,students_snum|relationship,del",
        "attendance|school,yy,mm,dd,p,students_snum|ay,seq,present,del",
        "syllabus_coverage_plan|xschool,xay,xsubj,xcls,xser,xstrm|xtp,xlp,xdp",
        "syllabus_coverage|school,ay,subj,cls,ser,strm,seq|tp,tt,lp,lt,dlp,dlt",
        "phone_upload|school,ay,tm|data,received"}
    Private ReadOnly Keys As New Dictionary(Of String, String())

    Public Sub Init(ByVal server As String, ByVal dbName As String, ByVal user As String, ByVal password As String)
        Dim root As String = "server=" & server & ";uid=" & user & ";pwd=" & password & ";CharSet=utf8;"
        Using c As New MySqlConnection(root)
            c.Open()
            Using cmd As New MySqlCommand("CREATE DATABASE IF NOT EXISTS `" & dbName & "`", c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ConnStr = root & "database=" & dbName & ";"
        For Each line In Spec
            Dim p As String() = line.Split("|"c)
            Keys(p(0)) = p(1).Split(","c)
            Dim cols As New List(Of String)
            For Each k In Keys(p(0))
                cols.Add("`" & k & "` VARCHAR(64) NOT NULL DEFAULT ''")
            Next
            For Each o In p(2).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                cols.Add("`" & o & "` LONGTEXT NULL")
            Next
            Exec("CREATE TABLE IF NOT EXISTS `" & p(0) & "` (" & String.Join(", ", cols) &
                 ", _dl TINYINT NOT NULL DEFAULT 0, _purge TINYINT NOT NULL DEFAULT 0, PRIMARY KEY (`" & String.Join("`,`", Keys(p(0))) & "`))")
        Next
        Exec("CREATE TABLE IF NOT EXISTS templates (id INT AUTO_INCREMENT PRIMARY KEY, title VARCHAR(250), temp1 LONGTEXT, temp2 LONGTEXT, temp3 LONGTEXT)")
    End Sub

    Public Function KnownTable(ByVal table As String) As Boolean
        Return Keys.ContainsKey(table)
    End Function

    ''' <summary>The column naming the school in a table.</summary>
    Public Function SchoolColumn(ByVal table As String) As String
        Return Keys(table)(0)
    End Function

    Private Function Command(ByVal c As MySqlConnection, ByVal sql As String, ByVal values As Object()) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, c)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Function Exec(ByVal sql As String, ParamArray values As Object()) As Integer
        Using c As New MySqlConnection(ConnStr)
            c.Open()
            Return Command(c, sql, values).ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Rows as column name to text (Nothing for NULL), the way the portal answers.</summary>
    Public Function Query(ByVal sql As String, ParamArray values As Object()) As List(Of Dictionary(Of String, Object))
        Dim rows As New List(Of Dictionary(Of String, Object))
        Using c As New MySqlConnection(ConnStr)
            c.Open()
            Using r = Command(c, sql, values).ExecuteReader()
                While r.Read()
                    Dim row As New Dictionary(Of String, Object)
                    For i = 0 To r.FieldCount - 1
                        row(r.GetName(i)) = AsText(r.GetValue(i))
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    Public Function AsText(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss")
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Adds the columns a table is sent for the first time.</summary>
    Private Sub EnsureColumns(ByVal table As String, ByVal names As IEnumerable(Of String))
        Dim have As New HashSet(Of String)(Query("SELECT column_name FROM information_schema.columns WHERE table_schema = DATABASE() AND table_name = @p0", table).Select(Function(r) r("column_name").ToString.ToLower))
        For Each n In names
            If Not have.Contains(n.ToLower) Then Exec("ALTER TABLE `" & table & "` ADD COLUMN `" & n.Replace("`", "") & "` LONGTEXT NULL")
        Next
    End Sub

    ''' <summary>
    ''' Inserts or replaces a row by its key; hidden holds values of the hidden columns (_dl) that
    ''' go with it. A row stored by a list upload is no longer to be purged.
    ''' </summary>
    Public Sub Upsert(ByVal table As String, ByVal row As Dictionary(Of String, Object), Optional ByVal hidden As Dictionary(Of String, Object) = Nothing)
        EnsureColumns(table, row.Keys)
        Dim all As New Dictionary(Of String, Object)(row)
        all("_purge") = 0
        If hidden IsNot Nothing Then
            For Each kv In hidden
                all(kv.Key) = kv.Value
            Next
        End If
        For Each k In Keys(table)
            If all.ContainsKey(k) AndAlso all(k) Is Nothing Then all(k) = ""
        Next
        Dim cols = all.Keys.ToList()
        Dim sql As String = "INSERT INTO `" & table & "` (`" & String.Join("`,`", cols) & "`) VALUES (" &
            String.Join(",", cols.Select(Function(c, i) "@p" & i)) & ") ON DUPLICATE KEY UPDATE " &
            String.Join(",", cols.Select(Function(c) "`" & c & "`=VALUES(`" & c & "`)"))
        Exec(sql, cols.Select(Function(c) CObj(AsText(all(c)))).ToArray())
    End Sub

    ''' <summary>Clears _dl of the rows matching every field given (the school's acknowledgement).</summary>
    Public Function Acknowledge(ByVal table As String, ByVal row As Dictionary(Of String, Object)) As Integer
        Dim cols = row.Keys.ToList()
        Return Exec("UPDATE `" & table & "` SET _dl = 0 WHERE " & String.Join(" AND ", cols.Select(Function(c, i) "`" & c & "` <=> @p" & i)),
                    cols.Select(Function(c) CObj(AsText(row(c)))).ToArray())
    End Function
End Module
