' Dialog form: the constructor builds a MySQL connection string from the DBmodule settings, and
' loading styles the form and shows a message.
Imports MySql.Data.MySqlClient

Partial Public Class DBQuery

    Public sql As String = ""
    Private mb As MySqlBackup
    Private constr As String

    Public Sub New()
        constr = "server=" & DBmodule.server & ";uid=" & DBmodule.uid & ";pwd=" & DBmodule.pwd & ";database=" & DBmodule.db & ";CharSet=utf8;"
        Me.InitializeComponent()
    End Sub

    Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Sub DBQueryLoad(ByVal sender As Object, ByVal e As EventArgs)
        Me.BackColor = DBmodule.clor
        DBmodule.FormStyle(Me, "")
        label1.Text = "Upgrading Database . . ."
        ' Set straight after the first text in the same handler, so only this message is seen.
        label1.Text = "A necessary Database Upgrade was executed Successfully!"
    End Sub

End Class
