' Labels the four tabs of the tab control by the current language and has each tab's first hosted
' control load itself through its Loadx method. Only the Sections page loads when the form opens,
' and the other pages load each time their tab is selected.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class Classes_Settings
	Public Sub New()
		
		InitializeComponent()
		
	End Sub
	Public Sub Classes_SettingsLoad(sender As Object, e As EventArgs)
		
		Me.BackColor = clor
		FormStyle(Me, "")
		If lng="en" Then
		    dotNetBarTabcontrol1.TabPages(0).Text = "Sections"
		    dotNetBarTabcontrol1.TabPages(1).Text = "Classes"
            ' Only English picks this label from DBModule.tech; the French branch always shows the
            ' specialties label.
            dotNetBarTabcontrol1.TabPages(2).Text = IIf(DBModule.tech, "Specialties","Series")
		    dotNetBarTabcontrol1.TabPages(3).Text = "Streams"
        Else
            dotNetBarTabcontrol1.TabPages(0).Text = "Sections"
            dotNetBarTabcontrol1.TabPages(1).Text = "Classes"
            dotNetBarTabcontrol1.TabPages(2).Text = "Spécialités"
            dotNetBarTabcontrol1.TabPages(3).Text = "Groupes"
		End If
        
		' A first control on page 0 that is not a Sections_control throws here.
		Dim sectioncontrol1 As Sections_control = CType(dotNetBarTabcontrol1.TabPages(0).Controls(0), Sections_control)
        sectioncontrol1.Loadx

	End Sub
	Public Sub Button5Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	Public Sub DotNetBarTabcontrol1SelectedIndexChanged(sender As Object, e As EventArgs)
		Try
		    Dim index As Integer = dotNetBarTabcontrol1.SelectedIndex
            ' Loadx is bound late on an Object, so any page control with that method works;
            ' errors, including an empty page, are caught and ignored.
            Dim myControl As Object = dotNetBarTabcontrol1.TabPages(index).Controls(0)
            myControl.Loadx()   'Call the Loadx method
        Catch ex As Exception
        End Try
	End Sub
	Public Sub Classes_control1Load(sender As Object, e As EventArgs)
	
	End Sub
End Class
