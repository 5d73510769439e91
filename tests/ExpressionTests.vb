''' <summary>
''' Exercises the expression evaluator through the Evaluate, Expression and function components. F
''' holds the expression, the other named inputs become variables, and the result is read from r or
''' R.
''' </summary>
Public Class ExpressionTests
  <Fact>
  Public Sub EvaluateWithVariables()
    Assert.Equal({"3"}, Items(Run("Evaluate", "F=x+y", "x=1", "y=2"), "r"))
    Assert.Equal({"10"}, Items(Run("Evaluate", "F=x*y+z", "x=2", "y=3", "z=4"), "r"))
  End Sub

  <Fact>
  Public Sub EvaluateTextComplexAndPointValues()
    ' Doubled quotes are VB escapes, so the expression is format("{0}-{1}", x, y), which joins the
    ' two texts as a-b.
    Assert.Equal({"a-b"}, Items(Run("Evaluate", "F=format(""{0}-{1}"", x, y)", "x=a", "y=b"), "r"))
    ' In expressions, i is the imaginary unit, so 2·i+1 prints as 1+2i.
    Assert.Equal({"1+2i"}, Items(Run("Evaluate", "F=x*i+1", "x=2"), "r"))
    Assert.Equal({"{2, 2, 3}"}, Items(Run("Evaluate", "F=x+y", "x=Point:{1,2,3}", "y=Vector:{1,0,0}"), "r"))
  End Sub

  <Fact>
  Public Sub EvaluateErrors()
    ' An input name starting with a digit is rejected with an error. A syntax error such as "1+"
    ' only yields a null result with no error line, and an unknown variable q yields a warning.
    Assert.Contains("Error: Parameter ""1x"" has an invalid name.", Run("Evaluate", "F=x+1", "1x=2"))
    Dim parseError = Run("Evaluate", "F=1+", "x=1")
    Assert.Equal({"<null>"}, Items(parseError, "r"))
    Assert.DoesNotContain("Error", parseError)
    Assert.Contains("Warning: Expression failed to return a value", Run("Evaluate", "F=q+1", "x=1"))
  End Sub

  <Fact>
  Public Sub EvaluateExpressionTypedIntoTheEditor()
    ' --dblclick supplies "x*y" through the component's editor at 0,0 instead of through F, which
    ' gives 3·4 = 12.
    Assert.Equal({"12"}, Items(Run("Evaluate", "--dblclick", "0,0=x*y", "x=3", "y=4"), "r"))
  End Sub

  <Fact>
  Public Sub ExpressionKeepsItsText()
    Assert.Equal({"1, 2"}, Items(Run("Expression", "x=1", "y=2"), "R"))
    ' --read sets a stored value before --reload, so the saved expression x*y+z takes effect:
    ' 2·3+4 = 10.
    Assert.Equal({"10"}, Items(Run("Expression", "--read", "Expression=x*y+z", "--reload", "x=2", "y=3", "z=4"), "R"))
    Assert.Equal({"2"}, Items(Run("Expression", "--dblclick", "0,0=x-y", "--reload", "x=5", "y=3"), "R"))
    ' With zero inputs, text that is not a valid expression comes back unchanged.
    Assert.Equal({"hello world"}, Items(Run("Expression", "--read", "InputCount=0", "--read", "Expression=hello world"), "R"))
  End Sub

  <Fact>
  Public Sub ExpressionRendersItsBox()
    Dim file = Path.Combine(Path.GetTempPath(), "expression-render.png")
    ' The rendered bounds are 144 wide, while the saved image is 164 wide, 20 pixels more.
    Assert.Contains("Rendered " & file & ": bounds -72,-20 144x40", Run("Expression", "--read", "Expression=x-y", "--render", file))
    Using image = System.Drawing.Image.FromFile(file)
      Assert.Equal(164, image.Width)
    End Using
  End Sub

  ''' <summary>
  ''' Each function component sums its inputs; the eight-input one adds 1 through 8 to get 36.
  ''' </summary>
  <Theory>
  <InlineData("Component_Function_X", "F=x^2", "9", "x=3")>
  <InlineData("Component_Function_XY", "F=x+y", "7", "x=3", "y=4")>
  <InlineData("Component_Function_XYZ", "F=x+y+z", "12", "x=3", "y=4", "z=5")>
  <InlineData("Component_Function_ABCD", "F=a+b+c+d", "10", "a=1", "b=2", "c=3", "d=4")>
  <InlineData("Component_Function_ABCD_X", "F=a+b+c+d+x", "15", "a=1", "b=2", "c=3", "d=4", "x=5")>
  <InlineData("Component_Function_ABCD_XY", "F=a+b+c+d+x+y", "21", "a=1", "b=2", "c=3", "d=4", "x=5", "y=6")>
  <InlineData("Component_Function_ABCD_XYZ", "F=a+b+c+d+x+y+z", "28", "a=1", "b=2", "c=3", "d=4", "x=5", "y=6", "z=7")>
  <InlineData("Component_Function_ABCD_WXYZ", "F=a+b+c+d+w+x+y+z", "36", "a=1", "b=2", "c=3", "d=4", "w=5", "x=6", "y=7", "z=8")>
  Public Sub FunctionComponents(name As String, expression As String, expected As String, ParamArray args As String())
    Assert.Equal({expected}, Items(Run({name, expression}.Concat(args).ToArray()), "r"))
  End Sub

  <Fact>
  Public Sub HiddenExpressionComponents()
    ' c is supplied before the menu edit sets a+b*c, and the result still uses it: 1+2·3 = 7.
    Assert.Equal({"7"}, Items(Run("Component_Expression_N_OBSOLETE", "c=3", "--menu", "Edit Expression…=a+b*c", "a=1", "b=2"), "r"))
    Assert.Equal({"2.71828182845905"}, Items(Run("Component_Function_Eval_OBSOLETE"), "V"))
    Assert.Equal({"7"}, Items(Run("Component_Function_MassEval_OBSOLETE", "E=a+b*c", "a=1", "b=2", "c=3", "x=0", "y=0", "z=0"), "V"))
    Assert.Equal({"2"}, Items(Run("Component_Function_X_OBSOLETE", "x=0"), "y"))
    Assert.Equal({"1"}, Items(Run("Component_Function_XY_OBSOLETE", "x=0", "y=0"), "r"))
    Assert.Equal({"5"}, Items(Run("Component_Function_XYZ_OBSOLETE", "x=0", "y=0", "z=2"), "r"))
    Assert.Equal({"1"}, Items(Run("Component_Function_ABCD_OBSOLETE"), "R"))
  End Sub

  ''' <summary>The evaluator's rules, each once: precedence, functions, comparisons, complex
  ''' results and the error path.</summary>
  <Theory>
  <InlineData("2+3*4^2", "50")>
  <InlineData("-2^2", "-4")>
  <InlineData("(1+2)*3", "9")>
  <InlineData("10/4", "2.5")>
  <InlineData("7 % 3", "1")>
  <InlineData("max(1, 5, 3) + min(2, 4)", "7")>
  <InlineData("if(x > 1, 10, 20)", "10")>
  <InlineData("sqrt(-4)", "0+2i")>
  <InlineData("""ab"" & ""cd""", "abcd")>
  <InlineData("1/x", "0.5")>
  <InlineData("nosuch(1)", "<null>")>
  Public Sub EvaluatorRules(expression As String, expected As String)
    ' The "Text:" prefix passes F as text to be parsed, with x = 2 in every case. So if(x > 1, 10,
    ' 20) gives 10 and 1/x gives 0.5. ^ binds tighter than unary minus (-2^2 = −4, 2+3·4² = 50),
    ' sqrt(-4) turns complex, and an unknown function yields null rather than an error.
    Assert.Equal({expected}, Items(Run("Evaluate", "F=Text:" & expression, "x=2"), "r"))
  End Sub
End Class
