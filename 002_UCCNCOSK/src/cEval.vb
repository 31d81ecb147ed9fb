''' <summary>
''' Evaluates the keyboard's expressions, as G-code writes them: numbers with a decimal point,
''' + - * / with the usual precedence and a leading minus, [ ] for grouping and around function
''' arguments, which ; separates, #n for variable n of the memory, the functions and constants
''' below, and the functions added with AddFunction. Spaces are ignored and names are read
''' without regard to case. Angles are in degrees.
''' </summary>
Public Class cEval

    Public Delegate Function UserFunction(ByRef Params() As Double) As Double

    ''' <summary>
    ''' The functions that take arguments, by name, with how many they take. Built-in ones are
    ''' computed in BuiltIn, added ones through their delegate.
    ''' </summary>
    Private Shared ReadOnly BuiltInCounts As New Dictionary(Of String, Integer) From {
        {"ABS", 1}, {"ACOS", 1}, {"ASIN", 1}, {"ATAN", 1}, {"COSH", 1}, {"EXP", 1}, {"FLOOR", 1}, {"LOG", 1}, {"LOG10", 1},
        {"MIN", 2}, {"MAX", 2}, {"POW", 2}, {"RND", 1}, {"SIN", 1}, {"SINH", 1}, {"SQRT", 1}, {"TAN", 1}, {"TANH", 1}}
    Private Const Degree As Double = Math.PI / 180

    Private ReadOnly Added As New Dictionary(Of String, KeyValuePair(Of UserFunction, Integer))
    Private Memory() As Double
    Private Pos As Integer
    ''' <summary>
    ''' Why no value can be had, from the first place that found it; reading goes on, so that a
    ''' syntax error further on is still reported.
    ''' </summary>
    Private NoValue As String

    ''' <summary>
    ''' The value of the last expression, or Nothing where it has none.
    ''' </summary>
    Public Result As Object
    ''' <summary>
    ''' What was expected where reading failed, or why there is no Result; "" when all went well.
    ''' </summary>
    Public ErrorText As String = ""
    ''' <summary>
    ''' The last expression as read: without spaces, in upper case.
    ''' </summary>
    Public ParseText As String = ""
    ''' <summary>
    ''' Where in ParseText reading failed, counted from 1.
    ''' </summary>
    Public ParseError As Integer

    Private Class SyntaxError
        Inherits Exception
        Public Sub New(ByVal Expected As String)
            MyBase.New(Expected)
        End Sub
    End Class

    Public Sub New(ByVal Memory() As Double)
        Me.Memory = Memory
    End Sub

    ''' <summary>
    ''' Takes a new snapshot of the variables that #n reads.
    ''' </summary>
    Public Sub Reset(ByVal Memory() As Double)
        Me.Memory = Memory
    End Sub

    ''' <summary>
    ''' Adds a function; one with no parameters is written bare, by its name alone.
    ''' </summary>
    Public Sub AddFunction(ByVal Name As String, ByVal Fn As UserFunction, ByVal ParamCount As Integer)
        Added(Name.ToUpperInvariant()) = New KeyValuePair(Of UserFunction, Integer)(Fn, ParamCount)
    End Sub

    ''' <summary>
    ''' False on a syntax error. True when the syntax is right; Result then holds the value, or
    ''' Nothing when it can't be had, and an empty expression has no Result.
    ''' </summary>
    Public Function Evaluate(ByVal Expression As String) As Boolean
        ParseText = String.Concat(Expression.Where(Function(c) Not Char.IsWhiteSpace(c))).ToUpperInvariant()
        Pos = 0
        NoValue = ""
        Result = Nothing
        ErrorText = ""
        ParseError = 0
        If ParseText = "" Then Return True
        Dim value As Double
        Try
            value = Sum()
            If Pos < ParseText.Length Then Throw New SyntaxError("operator expected")
        Catch ex As SyntaxError
            ErrorText = ex.Message
            ParseError = Pos + 1
            Return False
        End Try
        If NoValue <> "" Then
            ErrorText = NoValue
        ElseIf Double.IsNaN(value) OrElse Double.IsInfinity(value) Then
            ErrorText = "the result is not a finite number"
        Else
            Result = value
        End If
        Return True
    End Function

    Private Function Peek() As Char
        Return If(Pos < ParseText.Length, ParseText(Pos), ControlChars.NullChar)
    End Function

    Private Sub Expect(ByVal c As Char)
        If Peek() <> c Then Throw New SyntaxError("'" & c & "' expected")
        Pos += 1
    End Sub

    Private Function Fails(ByVal Why As String) As Double
        If NoValue = "" Then NoValue = Why
        Return Double.NaN
    End Function

    Private Function Sum() As Double
        Dim value As Double = Product()
        Do
            Select Case Peek()
                Case "+"c
                    Pos += 1
                    value += Product()
                Case "-"c
                    Pos += 1
                    value -= Product()
                Case Else
                    Return value
            End Select
        Loop
    End Function

    Private Function Product() As Double
        Dim value As Double = Unary()
        Do
            Select Case Peek()
                Case "*"c
                    Pos += 1
                    value *= Unary()
                Case "/"c
                    Pos += 1
                    Dim divisor As Double = Unary()
                    value = If(divisor = 0, Fails("division by zero"), value / divisor)
                Case Else
                    Return value
            End Select
        Loop
    End Function

    Private Function Unary() As Double
        If Peek() = "-"c Then
            Pos += 1
            Return -Unary()
        End If
        Return Primary()
    End Function

    Private Function Primary() As Double
        Dim c As Char = Peek()
        If Char.IsDigit(c) OrElse c = "."c Then
            Dim start As Integer = Pos
            Do While Char.IsDigit(Peek())
                Pos += 1
            Loop
            If Peek() = "."c Then
                Pos += 1
                Do While Char.IsDigit(Peek())
                    Pos += 1
                Loop
            End If
            If ParseText.Substring(start, Pos - start) = "." Then
                Pos = start
                Throw New SyntaxError("number expected")
            End If
            Return Double.Parse(ParseText.Substring(start, Pos - start), Globalization.CultureInfo.InvariantCulture)
        ElseIf c = "["c Then
            Pos += 1
            Dim value As Double = Sum()
            Expect("]"c)
            Return value
        ElseIf c = "#"c Then
            Pos += 1
            Dim number As Double = Primary()
            If Memory Is Nothing OrElse number <> Math.Floor(number) OrElse number < 0 OrElse number > Memory.Length - 1 Then Return Fails("#" & number & " is outside the memory")
            Return Memory(CInt(number))
        ElseIf Char.IsLetter(c) Then
            Return Named()
        End If
        Throw New SyntaxError("number, name, '#' or '[' expected")
    End Function

    ''' <summary>
    ''' A constant, or a function with its arguments in brackets.
    ''' </summary>
    Private Function Named() As Double
        Dim start As Integer = Pos
        Do While Char.IsLetterOrDigit(Peek())
            Pos += 1
        Loop
        Dim name As String = ParseText.Substring(start, Pos - start)
        If name = "PI" Then Return Math.PI
        If name = "E" Then Return Math.E
        Dim count As Integer
        If BuiltInCounts.ContainsKey(name) Then
            count = BuiltInCounts(name)
        ElseIf Added.ContainsKey(name) Then
            count = Added(name).Value
        Else
            Pos = start
            Throw New SyntaxError("unknown name " & name)
        End If
        Dim params(count - 1) As Double
        If count > 0 Then
            Expect("["c)
            For n As Integer = 0 To count - 1
                If n > 0 Then Expect(";"c)
                params(n) = Sum()
            Next
            Expect("]"c)
        End If
        If Not Added.ContainsKey(name) Then Return BuiltIn(name, params)
        Try
            Return Added(name).Key(params)
        Catch ex As Exception
            Return Fails(name & ": " & ex.Message)
        End Try
    End Function

    Private Shared Function BuiltIn(ByVal name As String, ByVal p() As Double) As Double
        Select Case name
            Case "ABS" : Return Math.Abs(p(0))
            Case "ACOS" : Return Math.Acos(p(0)) / Degree
            Case "ASIN" : Return Math.Asin(p(0)) / Degree
            Case "ATAN" : Return Math.Atan(p(0)) / Degree
            Case "COSH" : Return Math.Cosh(p(0))
            Case "EXP" : Return Math.Exp(p(0))
            Case "FLOOR" : Return Math.Floor(p(0))
            Case "LOG" : Return Math.Log(p(0))
            Case "LOG10" : Return Math.Log10(p(0))
            Case "MIN" : Return Math.Min(p(0), p(1))
            Case "MAX" : Return Math.Max(p(0), p(1))
            Case "POW" : Return Math.Pow(p(0), p(1))
            Case "RND" : Return Math.Round(p(0), MidpointRounding.AwayFromZero)
            Case "SIN" : Return Math.Sin(p(0) * Degree)
            Case "SINH" : Return Math.Sinh(p(0))
            Case "SQRT" : Return Math.Sqrt(p(0))
            Case "TAN" : Return Math.Tan(p(0) * Degree)
            Case Else : Return Math.Tanh(p(0))
        End Select
    End Function

End Class
