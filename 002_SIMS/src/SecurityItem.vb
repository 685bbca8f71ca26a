''' <summary>
''' One row of the permission list, made of a checkbox for an item plus links to add or edit an item
''' under parent p. SecurityTemplate sets id, p and pf after construction.
''' </summary>
Public Class securityItem
    ''' <summary>
    ''' si is false only for "add" placeholder rows. The save loop and the cascade loop skip those
    ''' rows.
    ''' </summary>
    Public id As Integer, p As Integer = 0, pf As SecurityTemplate, si As Boolean = True
    ''' <summary>
    ''' adding hides the checkbox and the edit link and moves the add link left. RootAccess set to
    ''' false hides the edit link.
    ''' </summary>
    Public Sub New(Optional adding As Boolean = False, Optional RootAccess As Boolean = True)
        InitializeComponent()
        If adding Then
            si = False
            checkBox1.Visible = False
            linkLabel2.Visible = False
            linkLabel1.Location = New Point(10, 3)
        End If

        If Not RootAccess Then
            linkLabel2.Visible = False
        End If
    End Sub


    Public Sub SecurityItemLoad(sender As Object, e As EventArgs)
    End Sub

    Public Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim sf As New SecurityForm
        sf.p = p
        sf.ShowDialog()
        ' pf is reloaded only if the dialog actually saved.
        If sf.OK Then
            pf.LoadItems()
        End If
        sf.Dispose()
    End Sub

    Public Sub LinkLabel2LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim sf As New SecurityForm
        sf.edit = True
        sf.ID = id
        ' The prefilled text is the checkbox caption, which LoadItems builds as "(id)" followed by
        ' the description.
        sf.textBox1.Text = checkBox1.Text
        sf.p = p
        sf.ShowDialog()
        If sf.OK Then
            pf.LoadItems()
        End If
        sf.Dispose()
    End Sub

    Public Sub CheckBox1Click(sender As Object, e As EventArgs)
    End Sub
End Class
