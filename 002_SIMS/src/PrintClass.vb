' Declares only fields: public selection values, shared label and data fonts, layout counters, an
' eight-slot string array and an empty DataTable.
Imports System.Data
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.DateAndTime
Imports MySql.Data.MySqlClient

Public Class PrintClass
    Public sid As String
    Public AcadYear, term, cls, ser, sec, subj As Integer
    Private cols, lines, AbX, AbY As Integer
    Private Shared MyLabel As New Font("arial", 15)
    Private Shared MyData As New Font("Courier New", 10)
    Private stud As Long = 0
    Private CurStud(7) As String
    Private mksTable As New DataTable
End Class
