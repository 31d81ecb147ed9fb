Imports UCCNC_OSK

''' <summary>
''' The rules of the keyboard's evaluator.
''' </summary>
Public Class EvalTests

    ''' <summary>
    ''' The memory {1.5, 2, 3} makes #0 = 1.5, #1 = 2 and #2 = 3, and #3 lies past its end. xUnit
    ''' builds a new instance for each test, so a Reset or AddFunction in one test does not carry
    ''' into another.
    ''' </summary>
    Private ReadOnly Eval As New cEval({1.5, 2, 3})

    ''' <summary>
    ''' Value asserts both a successful parse and an empty ErrorText before unboxing Result. This
    ''' keeps an expression that has no value from being read as 0.
    ''' </summary>
    Private Function Value(ByVal expression As String) As Double
        Assert.True(Eval.Evaluate(expression), Eval.ErrorText)
        Assert.Equal("", Eval.ErrorText)
        Return Eval.Result
    End Function

    <Fact>
    Public Sub PrecedenceAndLeadingMinus()
        Assert.Equal(14, Value("2+3*4"))
        ' A unary minus binds tighter than *, so this is -6 + 2.5 = -3.5.
        Assert.Equal(-3.5, Value("-2*3+10/4"))
        Assert.Equal(5, Value("2--3"))
        ' Operators of the same level group from the left: (6-3)-2 = 1 and, on the next line,
        ' (12/2)/2 = 3.
        Assert.Equal(1, Value("6-3-2"))
        Assert.Equal(3, Value("12/2/2"))
        Assert.Equal(-3, Value("-[1+2]"))
    End Sub

    <Fact>
    Public Sub BracketsArgumentsNamesAndSpaces()
        Assert.Equal(21, Value("[[1+2]*[3+.5*8]]"))
        Assert.Equal(3, Value("MAX[1;MIN[5;3]]"))
        Assert.Equal(8, Value("pow[2; 1 + 2]"))
        Assert.Equal("POW[2;1+2]", Eval.ParseText)
        Assert.Equal(Math.PI * Math.E, Value("Pi*e"))
        ' RND rounds 2.5 away from zero, giving 3. FLOOR[-1.5] gives -2. TANH[100] rounds to
        ' exactly 1 as a Double.
        Assert.Equal({2.0, 3, -2, 2, 4, 1, 3, 1}, {Value("ABS[-2]"), Value("RND[2.5]"), Value("FLOOR[-1.5]"), Value("SQRT[4]"),
                                                Value("LOG[EXP[4]]"), Value("COSH[0]"), Value("LOG10[1000]"), Value("TANH[100]")})
    End Sub

    <Fact>
    Public Sub AnglesAreInDegrees()
        ' Sine and tangent are checked to 12 decimal places because the degree factor PI/180 is
        ' not exact.
        Assert.Equal(0.5, Value("SIN[30]"), 12)
        Assert.Equal(1, Value("TAN[45]"), 12)
        Assert.Equal({45.0, 90, 30}, {Value("ATAN[1]"), Value("ACOS[0]"), Math.Round(Value("ASIN[0.5]"), 12)})
        Assert.Equal(0, Value("SINH[0]"))
    End Sub

    <Fact>
    Public Sub VariablesAndAddedFunctionsReadWhenEvaluated()
        ' #[1+1] reads #2 = 3, so the sum is 1.5 + 3 = 4.5.
        Assert.Equal(4.5, Value("#0+#[1+1]"))
        Eval.Reset({7})
        Assert.Equal(7, Value("#0"))
        Dim live As Double = 2
        ' A function with no parameters is written bare, and its name is matched without regard to
        ' case. It is called on each evaluation, so changing live changes the next result.
        Eval.AddFunction("FRO", Function(ByRef p() As Double) live, 0)
        Assert.Equal(4, Value("fro*2"))
        live = 3
        Assert.Equal(6, Value("FRO*2"))
    End Sub

    ''' <summary>
    ''' ParseError counts from 1. For "2+", reading stops at index 2, so ParseError is 3. For
    ''' "1+foo" and "1/0+.", the position goes back to where the name or number began. In "1/0+.",
    ''' the syntax error wins over the division by zero.
    ''' </summary>
    <Theory>
    <InlineData("2+", 3, "number, name, '#' or '[' expected")>
    <InlineData("[1+2", 5, "']' expected")>
    <InlineData("1+foo", 3, "unknown name FOO")>
    <InlineData("2$3", 2, "operator expected")>
    <InlineData("MAX[1]", 6, "';' expected")>
    <InlineData("ABS+1", 4, "'[' expected")>
    <InlineData("1/0+.", 5, "number expected")>
    Public Sub SyntaxErrorsSayWhereAndWhat(ByVal expression As String, ByVal position As Integer, ByVal expected As String)
        Assert.False(Eval.Evaluate(expression))
        Assert.Equal(expression.ToUpperInvariant(), Eval.ParseText)
        Assert.Equal(position, Eval.ParseError)
        Assert.Equal(expected, Eval.ErrorText)
        Assert.Null(Eval.Result)
    End Sub

    ''' <summary>
    ''' These expressions parse, so Evaluate returns True, yet Result stays Nothing. #1.5 is not
    ''' whole, SQRT[-1] gives NaN and POW[10;400] overflows to infinity.
    ''' </summary>
    <Theory>
    <InlineData("#3", "#3 is outside the memory")>
    <InlineData("#1.5", "#1.5 is outside the memory")>
    <InlineData("1/[2-2]+4", "division by zero")>
    <InlineData("SQRT[-1]", "the result is not a finite number")>
    <InlineData("POW[10;400]", "the result is not a finite number")>
    Public Sub NoValueIsRightSyntaxWithoutAResult(ByVal expression As String, ByVal why As String)
        Assert.True(Eval.Evaluate(expression))
        Assert.Null(Eval.Result)
        Assert.Equal(why, Eval.ErrorText)
    End Sub

    <Fact>
    Public Sub AFailingLiveValueGivesNoResult()
        ' Convert.ToInt32("") throws. Named catches the exception and reports it with the
        ' function's name in front.
        Eval.AddFunction("SRO", Function(ByRef p() As Double) Convert.ToInt32(""), 0)
        Assert.True(Eval.Evaluate("SRO+1"))
        Assert.Null(Eval.Result)
        Assert.StartsWith("SRO: ", Eval.ErrorText)
    End Sub

    <Fact>
    Public Sub BlankIsRightWithoutAResult()
        ' Whitespace is stripped first, which leaves an empty ParseText. Evaluate then returns
        ' True before any parsing.
        Assert.True(Eval.Evaluate("   "))
        Assert.Equal("", Eval.ParseText)
        Assert.Null(Eval.Result)
        Assert.Equal("", Eval.ErrorText)
    End Sub
End Class
