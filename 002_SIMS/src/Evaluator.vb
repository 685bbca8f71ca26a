Imports System.Globalization

Namespace Eval
    ''' <summary>
    ''' Expression evaluator of the report card designs. Names are the columns of DT (a column
    ''' name may be written in brackets, e.g. [Term 1]); literals are numbers and 'text' (or
    ''' "text"); operators: ^, unary -, * / \ mod %, + - (joins text when one side is text), &amp;
    ''' (joins), = == &lt;&gt; != &lt; &gt; &lt;= &gt;=, not/!, and/&amp;&amp;, or/||.
    ''' Functions: those listed by buildinFunctions (sin, cos, now, today, random, iif/if, isnull,
    ''' grade, gradepoint, remark, cba_remark, format; now, today and random may go without
    ''' brackets) and the aggregates sum, avg, min, max, count over all rows of DT.
    ''' EvalRow reads names from one row; Eval from row 0 when DT has rows. A Null value in
    ''' arithmetic gives Null. Errors throw.
    ''' </summary>
    Public Class Evaluator
        ''' <summary>
        ''' Supplies both the names read by NameNode and the rows walked by the aggregates.
        ''' </summary>
        Public DT As DataTable
        ''' <summary>
        ''' Shared, so every evaluator draws from one Random sequence.
        ''' </summary>
        Private Shared rnd As New Random

        Private src As String
        ''' <summary>
        ''' Parser cursor into src. Since src and pos are instance fields, one Evaluator parses one
        ''' expression at a time.
        ''' </summary>
        Private pos As Integer
        Private row As Integer

        Public Function Eval(expr As String) As Object
            ' Row -1 is read as row 0 by Column.
            Return Run(expr, -1)
        End Function

        Public Function EvalRow(expr As String, rowIndex As Integer) As Object
            Return Run(expr, rowIndex)
        End Function

        ''' <summary>
        ''' The value as text; an empty expression or a failed one gives "".
        ''' </summary>
        Public Function EvalString(expr As String) As Object
            Try
                Dim v As Object = Run(expr, -1)
                If v Is Nothing OrElse v Is DBNull.Value Then Return ""
                Return v.ToString()
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Private Function Run(expr As String, r As Integer) As Object
            ' A null or blank expression returns Nothing without parsing.
            If expr Is Nothing OrElse expr.Trim() = "" Then Return Nothing
            ' The expression is parsed anew on every call; the tree is not kept.
            Return Parse(expr).Value(Me, r)
        End Function

#Region "Parser"
        Private Function Parse(expr As String) As Node
            src = expr
            pos = 0
            Dim n As Node = ParseOr()
            SkipWs()
            ' Text left over after a complete expression throws, e.g. "1 2" stops after 1 and
            ' fails on "2".
            If pos < src.Length Then Throw New Exception("Unexpected '" & src.Substring(pos) & "' in expression: " & expr)
            Return n
        End Function

        Private Sub SkipWs()
            While pos < src.Length AndAlso Char.IsWhiteSpace(src(pos))
                pos += 1
            End While
        End Sub

        ''' <summary>
        ''' Consumes one of the operators when it comes next (words only as whole words).
        ''' </summary>
        Private Function Take(ParamArray ops() As String) As String
            SkipWs()
            For Each op As String In ops
                ' Case-insensitive match at pos. Callers list the two-character operators before
                ' their one-character prefixes, so "<=" is not taken as "<" followed by "=".
                If String.Compare(src, pos, op, 0, op.Length, True) = 0 AndAlso pos + op.Length <= src.Length Then
                    Dim nxt As Integer = pos + op.Length
                    ' A word operator must not run into a following letter, digit or underscore.
                    ' So "a orb" does not read "or", and "modx" is not "mod".
                    If Char.IsLetter(op(0)) AndAlso nxt < src.Length AndAlso (Char.IsLetterOrDigit(src(nxt)) OrElse src(nxt) = "_"c) Then Continue For
                    pos = nxt
                    Return op.ToLower()
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Precedence, from loosest to tightest: or, and, not, comparison, &amp;, + -, * / \ mod,
        ''' unary sign, then ^.
        ''' </summary>
        Private Function ParseOr() As Node
            Dim l As Node = ParseAnd()
            While Take("||", "or") IsNot Nothing
                l = New BinNode("or", l, ParseAnd())
            End While
            Return l
        End Function

        Private Function ParseAnd() As Node
            Dim l As Node = ParseNot()
            While Take("&&", "and") IsNot Nothing
                l = New BinNode("and", l, ParseNot())
            End While
            Return l
        End Function

        Private Function ParseNot() As Node
            SkipWs()
            ' A "!" followed by "=" is left for ParseCompare as the not-equal operator.
            If pos < src.Length AndAlso src(pos) = "!"c AndAlso Not (pos + 1 < src.Length AndAlso src(pos + 1) = "="c) Then
                pos += 1
                Return New BinNode("not", ParseNot(), Nothing)
            End If
            If Take("not") IsNot Nothing Then Return New BinNode("not", ParseNot(), Nothing)
            Return ParseCompare()
        End Function

        Private Function ParseCompare() As Node
            Dim l As Node = ParseConcat()
            Dim op As String = Take("==", "<>", "!=", "<=", ">=", "=", "<", ">")
            While op IsNot Nothing
                ' Comparisons chain from the left: 1 < 2 < 3 becomes (True) < 3, and True compares
                ' as 1, so the result is True.
                l = New BinNode(op, l, ParseConcat())
                op = Take("==", "<>", "!=", "<=", ">=", "=", "<", ">")
            End While
            Return l
        End Function

        Private Function ParseConcat() As Node
            Dim l As Node = ParseAdd()
            SkipWs()
            ' Only a single & joins text; "&&" is left for ParseAnd.
            While pos < src.Length AndAlso src(pos) = "&"c AndAlso Not (pos + 1 < src.Length AndAlso src(pos + 1) = "&"c)
                pos += 1
                l = New BinNode("&", l, ParseAdd())
                SkipWs()
            End While
            Return l
        End Function

        Private Function ParseAdd() As Node
            Dim l As Node = ParseMul()
            Dim op As String = Take("+", "-")
            While op IsNot Nothing
                l = New BinNode(op, l, ParseMul())
                op = Take("+", "-")
            End While
            Return l
        End Function

        Private Function ParseMul() As Node
            Dim l As Node = ParseUnary()
            Dim op As String = Take("*", "/", "\", "%", "mod")
            While op IsNot Nothing
                ' % is stored as mod, so BinNode handles only one name for it.
                l = New BinNode(If(op = "%", "mod", op), l, ParseUnary())
                op = Take("*", "/", "\", "%", "mod")
            End While
            Return l
        End Function

        Private Function ParseUnary() As Node
            ' Unary minus binds looser than ^, so -2^2 is -(2^2) = -4.
            If Take("-") IsNot Nothing Then Return New BinNode("neg", ParseUnary(), Nothing)
            If Take("+") IsNot Nothing Then Return ParseUnary()
            Return ParsePower()
        End Function

        Private Function ParsePower() As Node
            Dim l As Node = ParsePrimary()
            ' The right operand goes back through ParseUnary, which makes ^ right-associative:
            ' 2^3^2 = 2^9 = 512.
            If Take("^") IsNot Nothing Then Return New BinNode("^", l, ParseUnary())
            Return l
        End Function

        Private Function ParsePrimary() As Node
            SkipWs()
            If pos >= src.Length Then Throw New Exception("Incomplete expression: " & src)
            Dim c As Char = src(pos)
            If c = "("c Then
                pos += 1
                Dim n As Node = ParseOr()
                If Take(")") Is Nothing Then Throw New Exception("Missing ')' in expression: " & src)
                Return n
            End If
            If c = "'"c OrElse c = """"c Then
                ' Text runs to the next quote of the same kind, with no escape; 'it''s' ends after
                ' "it".
                Dim e As Integer = src.IndexOf(c, pos + 1)
                If e < 0 Then Throw New Exception("Unclosed text in expression: " & src)
                Dim s As String = src.Substring(pos + 1, e - pos - 1)
                pos = e + 1
                Return New ConstNode(s)
            End If
            If Char.IsDigit(c) OrElse c = "."c Then
                Dim st As Integer = pos
                ' Takes digits and dots only, with no exponent form. "1.2.3" reaches Double.Parse
                ' and throws.
                While pos < src.Length AndAlso (Char.IsDigit(src(pos)) OrElse src(pos) = "."c)
                    pos += 1
                End While
                Return New ConstNode(Double.Parse(src.Substring(st, pos - st), CultureInfo.InvariantCulture))
            End If
            If c = "["c Then
                ' Bracketed names may hold spaces or symbols; the brackets are dropped.
                Dim e As Integer = src.IndexOf("]"c, pos)
                If e < 0 Then Throw New Exception("Missing ']' in expression: " & src)
                Dim nm As String = src.Substring(pos + 1, e - pos - 1)
                pos = e + 1
                Return New NameNode(nm)
            End If
            If Char.IsLetter(c) OrElse c = "_"c Then
                Dim st As Integer = pos
                While pos < src.Length AndAlso (Char.IsLetterOrDigit(src(pos)) OrElse src(pos) = "_"c)
                    pos += 1
                End While
                Dim nm As String = src.Substring(st, pos - st)
                ' An identifier followed by "(" is a function call. Its name is lower-cased, while
                ' field names keep their case.
                If Take("(") IsNot Nothing Then
                    Dim args As New List(Of Node)
                    If Take(")") Is Nothing Then
                        Do
                            args.Add(ParseOr())
                        Loop While Take(",") IsNot Nothing
                        If Take(")") Is Nothing Then Throw New Exception("Missing ')' after the arguments of " & nm)
                    End If
                    Return New FuncNode(nm.ToLower(), args)
                End If
                ' A bare word: true, false, null, now and the like are resolved only at evaluation
                ' time by NameNode.
                Return New NameNode(nm)
            End If
            Throw New Exception("Unexpected '" & c & "' in expression: " & src)
        End Function
#End Region

#Region "Values"
        Private Shared Function IsNull(v As Object) As Boolean
            Return v Is Nothing OrElse v Is DBNull.Value
        End Function

        Private Shared Function Num(v As Object) As Double
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is String Then
                Dim d As Double
                If Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
                ' Text is tried as an invariant-culture number first, then through xVal.
                Return xVal(v)
            End If
            Return Convert.ToDouble(v)
        End Function

        Private Shared Function Bool(v As Object) As Boolean
            If IsNull(v) Then Return False
            If TypeOf v Is Boolean Then Return CBool(v)
            If TypeOf v Is String Then
                Dim s As String = CStr(v).Trim().ToLower()
                ' The text "true" is true, and "false" or empty text is false. Any other text
                ' counts by its number, so "0" is false and "2" is true.
                Return s = "true" OrElse (s <> "" AndAlso s <> "false" AndAlso Num(v) <> 0)
            End If
            Return Num(v) <> 0
        End Function

        Private Shared Function IsNumber(v As Object) As Boolean
            Return TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Single OrElse TypeOf v Is Short OrElse TypeOf v Is Byte OrElse TypeOf v Is SByte
        End Function

        Private Shared Function Compare(a As Object, b As Object) As Integer
            ' Numbers and Booleans compare numerically, with True as 1.
            If (IsNumber(a) OrElse TypeOf a Is Boolean) AndAlso (IsNumber(b) OrElse TypeOf b Is Boolean) Then Return Num(a).CompareTo(Num(b))
            If TypeOf a Is Date AndAlso TypeOf b Is Date Then Return CDate(a).CompareTo(CDate(b))
            Dim da, db As Double
            ' When both sides read as numbers, text compares numerically, so "10" > "9". Otherwise
            ' the comparison is case-insensitive text.
            If Double.TryParse(a.ToString(), NumberStyles.Float, CultureInfo.InvariantCulture, da) AndAlso Double.TryParse(b.ToString(), NumberStyles.Float, CultureInfo.InvariantCulture, db) Then Return da.CompareTo(db)
            Return String.Compare(a.ToString(), b.ToString(), True)
        End Function

        Private Function Column(nm As String, r As Integer) As Object
            ' An unknown column returns Nothing, which lets NameNode try its keywords. A row past
            ' the end returns Null instead.
            If DT Is Nothing OrElse Not DT.Columns.Contains(nm) Then Return Nothing
            If r < 0 Then r = 0
            If r >= DT.Rows.Count Then Return DBNull.Value
            Return DT.Rows(r)(nm)
        End Function
#End Region

#Region "Nodes"
        Private MustInherit Class Node
            Public MustOverride Function Value(ev As Evaluator, r As Integer) As Object
        End Class

        Private Class ConstNode
            Inherits Node
            Private v As Object
            Sub New(value As Object)
                v = value
            End Sub
            Public Overrides Function Value(ev As Evaluator, r As Integer) As Object
                Return v
            End Function
        End Class

        Private Class NameNode
            Inherits Node
            Private nm As String
            Sub New(name As String)
                nm = name
            End Sub
            Public Overrides Function Value(ev As Evaluator, r As Integer) As Object
                Dim v As Object = ev.Column(nm, r)
                ' A column takes precedence, so a column named today hides the today function.
                If v IsNot Nothing Then Return v
                Select Case nm.ToLower()
                    Case "true" : Return True
                    Case "false" : Return False
                    Case "null", "nothing" : Return DBNull.Value
                    ' now, today and random may be written without brackets and are evaluated as
                    ' empty-argument calls.
                    Case "now", "today", "random" : Return New FuncNode(nm.ToLower(), New List(Of Node)).Value(ev, r)
                End Select
                Throw New Exception("Unknown field: " & nm)
            End Function
        End Class

        Private Class BinNode
            Inherits Node
            Private op As String, a, b As Node
            Sub New(o As String, l As Node, r As Node)
                op = o : a = l : b = r
            End Sub
            Public Overrides Function Value(ev As Evaluator, r As Integer) As Object
                Dim x As Object = a.Value(ev, r)
                ' not, and and or are settled here. and and or evaluate b only when the left side
                ' has not already decided the result.
                Select Case op
                    Case "not" : Return Not Bool(x)
                    Case "and" : Return Bool(x) AndAlso Bool(b.Value(ev, r))
                    Case "or" : Return Bool(x) OrElse Bool(b.Value(ev, r))
                    Case "neg" : Return If(IsNull(x), DBNull.Value, CObj(-Num(x)))
                End Select
                Dim y As Object = b.Value(ev, r)
                Select Case op
                    Case "&"
                        ' & treats Null as empty text, so 'A' & null gives "A".
                        Return If(IsNull(x), "", x.ToString()) & If(IsNull(y), "", y.ToString())
                    Case "+"
                        ' + joins when either side is a String, including text read from a column:
                        ' 'A' + 1 gives "A1".
                        If TypeOf x Is String OrElse TypeOf y Is String Then Return If(IsNull(x), "", x.ToString()) & If(IsNull(y), "", y.ToString())
                End Select
                ' With a Null side: = is true only if both are Null, and <> is true unless both
                ' are. <, >, <= and >= give False, and arithmetic gives Null.
                If IsNull(x) OrElse IsNull(y) Then
                    If op = "=" OrElse op = "==" Then Return IsNull(x) AndAlso IsNull(y)
                    If op = "<>" OrElse op = "!=" Then Return Not (IsNull(x) AndAlso IsNull(y))
                    If op.Length <= 2 AndAlso "<>".Contains(op(0)) Then Return False
                    Return DBNull.Value
                End If
                Select Case op
                    Case "+" : Return Num(x) + Num(y)
                    Case "-" : Return Num(x) - Num(y)
                    Case "*" : Return Num(x) * Num(y)
                    Case "/" : Return Num(x) / Num(y)
                    ' Floors the quotient, so -7 \ 2 gives -4, not -3.
                    Case "\" : Return Math.Floor(Num(x) / Num(y))
                    ' Double Mod keeps the sign of the left side: -7 mod 3 gives -1.
                    Case "mod" : Return Num(x) Mod Num(y)
                    Case "^" : Return Math.Pow(Num(x), Num(y))
                    Case "=", "==" : Return Compare(x, y) = 0
                    Case "<>", "!=" : Return Compare(x, y) <> 0
                    Case "<" : Return Compare(x, y) < 0
                    Case ">" : Return Compare(x, y) > 0
                    Case "<=" : Return Compare(x, y) <= 0
                    Case ">=" : Return Compare(x, y) >= 0
                End Select
                Throw New Exception("Unknown operator " & op)
            End Function
        End Class

        Private Class FuncNode
            Inherits Node
            Private fn As String, args As List(Of Node)
            Sub New(name As String, a As List(Of Node))
                fn = name : args = a
            End Sub

            Private Sub Need(n As Integer)
                If args.Count < n Then Throw New Exception(fn & " needs " & n & " argument(s)")
            End Sub

            Public Overrides Function Value(ev As Evaluator, r As Integer) As Object
                Select Case fn
                    Case "now" : Return Date.Now
                    Case "today" : Return Date.Today
                    ' The upper bound 101 is exclusive, so values run from 0 to 100.
                    Case "random" : Return rnd.Next(0, 101)
                    Case "iif", "if"
                        Need(3)
                        ' Only the chosen branch is evaluated.
                        Return If(Bool(args(0).Value(ev, r)), args(1).Value(ev, r), args(2).Value(ev, r))
                    Case "sum", "avg", "min", "max", "count"
                        Need(1)
                        ' Aggregates ignore r and walk every row of DT.
                        Return Aggregate(ev)
                End Select
                Need(1)
                Dim v As Object = args(0).Value(ev, r)
                Select Case fn
                    Case "isnull"
                        ' With a second argument, isnull returns it in place of a Null or empty
                        ' value. With one argument, it returns a Boolean.
                        If args.Count > 1 Then Return If(IsNull(v) OrElse v.ToString() = "", args(1).Value(ev, r), v)
                        Return IsNull(v) OrElse v.ToString() = ""
                    Case "format"
                        Need(2)
                        If IsNull(v) Then Return ""
                        ' Formats with the VB Format function and the given pattern; Null gives
                        ' "".
                        Return Format(v, args(1).Value(ev, r).ToString())
                End Select
                ' A Null or empty argument gives Null for sin and cos, and "" for the text
                ' functions.
                If IsNull(v) OrElse v.ToString() = "" Then Return If(fn = "sin" OrElse fn = "cos", CObj(DBNull.Value), "")
                Select Case fn
                    Case "sin" : Return Math.Sin(Num(v))
                    Case "cos" : Return Math.Cos(Num(v))
                    Case "grade" : Return MGrade(Num(v))
                    Case "gradepoint" : Return MPoints(Num(v))
                    Case "remark"
                        Return Remark(Num(v), If(args.Count > 1, args(1).Value(ev, r).ToString(), ""))
                    Case "cba_remark"
                        ' cba_remark(mark, abbreviate, language): the abbreviation defaults to
                        ' False and the language to lng.
                        Return CbaRemark(Num(v), args.Count > 1 AndAlso Bool(args(1).Value(ev, r)), If(args.Count > 2, args(2).Value(ev, r).ToString(), lng))
                End Select
                Throw New Exception("Unknown function: " & fn)
            End Function

            ''' <summary>
            ''' The argument is evaluated on every row of DT; Null values are left out.
            ''' </summary>
            Private Function Aggregate(ev As Evaluator) As Object
                Dim vals As New List(Of Double)
                If ev.DT IsNot Nothing Then
                    For i As Integer = 0 To ev.DT.Rows.Count - 1
                        Dim v As Object = args(0).Value(ev, i)
                        ' Empty text is skipped as well as Null.
                        If Not IsNull(v) AndAlso v.ToString() <> "" Then vals.Add(Num(v))
                    Next
                End If
                ' count returns how many values are left, 0 when there are none. The other
                ' aggregates give Null when no values are left.
                If fn = "count" Then Return vals.Count
                If vals.Count = 0 Then Return DBNull.Value
                Select Case fn
                    Case "sum" : Return vals.Sum()
                    Case "avg" : Return vals.Average()
                    Case "min" : Return vals.Min()
                    Case Else : Return vals.Max()
                End Select
            End Function
        End Class
#End Region

        ''' <summary>
        ''' Competency-based appreciation of a mark out of 20, e.g. 16.5 gives "CWA" (abbreviated,
        ''' English) or "Compétences bien acquises" (full, French).
        ''' </summary>
        Public Shared Function CbaRemark(mark As Double, abbreviation As Boolean, ln As String) As String
            ' Lower bounds in descending order; the first bound the mark reaches wins. 9.99 falls
            ' through to 0 and gives the "not acquired" text, while a negative mark gives "".
            Dim lows() As Double = {18, 16, 14, 10, 0}
            Dim en() As String = {"Competences Very Well Acquired|CVWA", "Competences Well Acquired|CWA", "Competences Acquired|CA", "Competences Averagely Acquired|CAA", "Competences Not Acquired|CNA"}
            Dim fr() As String = {"Compétences très bien acquises|CTBA", "Compétences bien acquises|CBA", "Compétences acquises|CA", "Compétences moyennement acquises|CMA", "Compétences non acquises|CNA"}
            For i As Integer = 0 To lows.Length - 1
                ' Only "fr", in any case, selects French; anything else gives English. Part 0 of
                ' the split is the full text and part 1 the abbreviation.
                If mark >= lows(i) Then Return (If(LCase(ln) = "fr", fr(i), en(i))).Split("|"c)(If(abbreviation, 1, 0))
            Next
            Return ""
        End Function
    End Class
End Namespace
