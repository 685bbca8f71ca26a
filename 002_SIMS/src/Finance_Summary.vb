' Builds an income statement for the current academic year as rows of labels in panel3, with
' totals in three text boxes. DisplaySummary sets the captions, resets the layout cursor y and
' both totals, then runs LoadIncome and LoadExpenditure in turn. Each loader refills the shared
' table _dt and adds every row's amount to its running total. Exp_Items draws _dt before the next
' loader clears it, so each draw must directly follow its own load.
Imports System.Windows.Forms
Imports System.Data
Imports MySql.Data.MySqlClient

Imports SIMS.DBmodule
Public Partial Class Finance_Summary
	''' <summary>
	''' Vertical pixel position where the next control goes in panel3; Exp_Items advances it.
	''' </summary>
	Dim y As Integer = 30
	Dim Total_Income As Decimal = 0
	Dim Total_Expenditure As Decimal = 0
	Dim Balance As Decimal = 0
	Dim _dt As New DataTable
    ''' <summary>
    ''' Width of a section row, recomputed from panel3 on each display.
    ''' </summary>
    Dim pw As Integer = 727
    Public mf As Object
	
	
	Public Sub New()
		InitializeComponent()
		' Columns are the row caption, the amount as text, and a code set by the loaders: negative
		' for fixed rows, 2 for income heads, 3 for expense heads.
		_dt.Columns.Add("d")
		_dt.Columns.Add("value")
		_dt.Columns.Add("id")
		
	End Sub
	
	Public Sub DisplaySummary(ByVal ay As Integer)
        ' Any language other than "en" gets the French captions.
        If lng = "en" Then
            label1.Text = "Income Statement"
            button1.Text = "Print"
            button2.Text = "Annual Budget"
            label3.Text = "Total Income"
            label4.Text = "Total Expense"
            label5.Text = "Balance"
        Else
            label1.Text = "État des résultats"
            button1.Text = "Imprimer"
            button2.Text = "Budget annuel"
            label3.Text = "Revenu total"
            label4.Text = "Dépense totale"
            label5.Text = "Solde"
        End If

        panel3.Controls.Clear()
        ' For example, a 900-pixel panel gives pw 700, so names sit at x 40 with width 500 and
        ' amounts at x 550 with width 150.
        pw = panel3.Width - 200
        y = 30
        ' The loaders accumulate with +=, so without this reset a second display would double the
        ' totals.
        Total_Income = 0
        Total_Expenditure = 0

        LoadIncome()
        ' The field y is passed ByRef, so it comes back below the income rows and the expense
        ' section starts after it plus a 30-pixel gap.
        Exp_Items("Income", y)
        
        y += 30
        LoadExpenditure()
        Exp_Items("Expense", y)
        
        textBox1.Text = Money(Total_Income)
        textBox2.Text = Money(Total_Expenditure)
        textBox3.Text = Money(Total_Income - Total_Expenditure)

        ' Lets every label stretch horizontally when the panel is resized.
        For Each c As Control In panel3.Controls
            c.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        Next
    End Sub
	
	''' <summary>Draws the rows of _dt under a section title in panel3 from y on, and moves y below them.</summary>
	Private Sub Exp_Items(ByVal section As String, ByRef y As Integer)
		' For example, from y 30 the title sits at 30, the first row at 60, and each further row
		' 28 lower, so three rows leave y at 144.
		panel3.Controls.Add(New Label With {.Text = section, .Font = New Font(Me.Font, FontStyle.Bold), .Location = New Point(10, y), .Size = New Size(pw, 25)})
		y += 30
		For Each r As DataRow In _dt.Rows
			panel3.Controls.Add(New Label With {.Text = r(0).ToString, .Location = New Point(40, y), .Size = New Size(pw - 200, 25)})
			' The amount is stored as text, so xVal turns it back into a number before Money
			' formats it.
			panel3.Controls.Add(New Label With {.Text = Money(xVal(r(1))), .Location = New Point(pw - 150, y), .Size = New Size(150, 25), .TextAlign = ContentAlignment.MiddleRight})
			y += 28
		Next
	End Sub
	
	Private Sub LoadIncome()

		_dt.Rows.Clear()
		Dim i As Integer = 0
		_dt.Rows.Add()
		_dt.Rows(i).Item(0)="Balance Brought Forward"
		If lng = "fr" Then
            _dt.Rows(i).Item(0) = "Solde reporté"
		End If
		' The opening balance comes from the current year's row in acadyears.
		_dt.Rows(i).Item(1)=Dlookup("bbf", "acadyears", "id=" & CurrentAcadYear, False).ToString
		_dt.Rows(i).Item(2)= -5
		Total_Income += xVal(_dt.Rows(i).Item(1))
		i +=1
        ' Payments with fid 0 count as debt recovery, and that row appears only when
        ' cummulativeFees is set.
        If cummulativeFees Then
            _dt.Rows.Add()
            _dt.Rows(i).Item(0) = "Debt Recovery"
            If lng = "fr" Then
                _dt.Rows(i).Item(0) = "Debt Recovery"
            End If
            _dt.Rows(i).Item(1) = DSum("payment", "amt", "fid = 0 AND yr = " & CurrentAcadYear & " ", False).ToString
            _dt.Rows(i).Item(2) = -6
            Total_Income += xVal(_dt.Rows(i).Item(1))
            i += 1
        End If

        _dt.Rows.Add()
		_dt.Rows(i).Item(0)="School Fees"
		If lng = "fr" Then
			_dt.Rows(i).Item(0)="Frais de scolarité"
		End If
        ' Only fee-item payments booked to the school account, excluding scholarships, count as
        ' fees. Scholarships are reported as an expense instead.
        _dt.Rows(i).Item(1) = DSum("payment INNER JOIN fee_items ON (i_id = fid)", "amt", "fid <> 0 AND school_acc = 1 AND yr = " & CurrentAcadYear & " AND scholarship = false", False).ToString
		_dt.Rows(i).Item(2)= -4
		Total_Income += xVal(_dt.Rows(i).Item(1))
		i +=1
		
		Using SQL As New TalneVel
		Try
			SQL.SQL = "SELECT id, description, income FROM budgethead WHERE income = 1;"
			SQL.InitializeCommand()
			SQL.OpenConnection()
			SQL.DataReader = SQL.Command.ExecuteReader()
            If SQL.DataReader.HasRows Then
                While SQL.DataReader.Read()
                    _dt.Rows.Add()
                    _dt.Rows(i).Item(0) = SQL.DataReader.Item(1).ToString
                    ' Each budget head costs a further database query for its total this year.
                    _dt.Rows(i).Item(1) = DSum("in_exp", "amount", "budgethead_id=" & SQL.DataReader.Item(0).ToString & " AND acadyears_id=" & CurrentAcadYear, False).ToString
                    Total_Income += xVal(_dt.Rows(i).Item(1))
                    _dt.Rows(i).Item(2) = 2
                    i += 1
                End While
            End If
            
            SQL.DataReader.Close()
            SQL.CloseConnection()
		Catch ex As Exception
			' After an error, any rows already added stay in _dt and their amounts remain in the
			' total.
			MessageBox.Show(ex.Message, "Load income error")
		End Try
		End Using
	End Sub
	
	Private Sub LoadExpenditure()
		
		_dt.Rows.Clear()
        Dim i As Integer = 0
		_dt.Rows.Add()
		_dt.Rows(i).Item(0)="Scholarships"
		If lng = "fr" Then
			_dt.Rows(i).Item(0)="Bourses d'études"
		End If
        _dt.Rows(i).Item(1) = DSum("payment", "amt", "yr=" & CurrentAcadYear & " AND scholarship=true", False).ToString
		_dt.Rows(i).Item(2)= -3
		Total_Expenditure += xVal(_dt.Rows(i).Item(1))
		i +=1
		
		Using SQL As New TalneVel
		Try
			' Every head whose income flag is not 1 is treated as an expense.
			SQL.SQL = "SELECT id, description, income FROM budgethead WHERE income <> 1;" 
			SQL.InitializeCommand()
			SQL.OpenConnection()
			SQL.DataReader = SQL.Command.ExecuteReader()
            If SQL.DataReader.HasRows Then
                While SQL.DataReader.Read()
                    _dt.Rows.Add()
                    _dt.Rows(i).Item(0) = SQL.DataReader.Item(1).ToString
                    _dt.Rows(i).Item(1) = DSum("in_exp", "amount", "budgethead_id=" & SQL.DataReader.Item(0).ToString & " AND acadyears_id=" & CurrentAcadYear, False).ToString
                    Total_Expenditure += xVal(_dt.Rows(i).Item(1))
                    _dt.Rows(i).Item(2) = 3
                    i += 1
                End While
            End If
			
            SQL.DataReader.Close()
            SQL.CloseConnection()
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Load Expenditure error")
		End Try
		End Using
	End Sub
	
	Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
		' The printed statement is produced by IncomeState; nothing from this form is passed to
		' it.
		Using rpt As New Printting.IncomeState
			rpt.PrintStatement
		End Using
	End Sub
	
	Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
		Dim f As New Annual_Budget
		' Modal. The form is disposed once the dialog closes.
		f.ShowDialog
		f.Dispose
	End Sub
	
	Sub Button53Click(ByVal sender As Object, ByVal e As EventArgs)
		' Finds the open main form by name and asks it to show its main menu.
		Dim f As MainForm = Application.OpenForms("MainForm")
		f.MainMenu(Nothing, Nothing)
	End Sub
End Class
