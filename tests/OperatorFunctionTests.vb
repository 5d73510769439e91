''' <summary>
''' Runs the operator, function, constant and sequence components by name and compares their printed
''' items. Values may carry a type prefix such as Point:, Vector:, Colour:, Complex:, Integer:,
''' Domain: or Text:. Semicolons separate list items.
''' </summary>
Public Class OperatorFunctionTests
  ''' <summary>One job each: the items of one output's first branch, space-separated.</summary>
  <Theory>
  <InlineData("R", "3", "Addition", "A=1", "B=2")>
  <InlineData("R", "6.5", "Addition", "A=1.5", "B=2", "C=3")>
  <InlineData("R", "4+2i", "Addition", "A=1+2i", "B=3")>
  <InlineData("R", "{2, 2, 3}", "Addition", "A=Point:{1,2,3}", "B=Vector:{1,0,0}")>
  <InlineData("R", "255,200,10", "Addition", "A=Colour:200,100,0", "B=Colour:100,100,10")>
  <InlineData("R", "7", "Addition", "A=2*3", "B=1")>
  <InlineData("R", "2", "Subtraction", "A=5", "B=3")>
  <InlineData("R", "{2, 4, 6}", "Multiplication", "A=2", "B=Vector:{1,2,3}")>
  <InlineData("R", "4", "Multiplication", "A=Vector:{1,2,3}", "B=Vector:{1,0,1}")>
  <InlineData("R", "128,128,64,0", "Multiplication", "A=Colour:255,128,0", "B=0.5")>
  <InlineData("R", "3.5", "Division", "A=7", "B=2")>
  <InlineData("R", "1", "Modulus", "A=7", "B=3")>
  <InlineData("R", "1024", "Power", "A=2", "B=10")>
  <InlineData("R", "8", "Power", "A=Integer:2", "B=Integer:3")>
  <InlineData("R", "-1+1.22460635382238E-16i", "Power", "A=0+1i", "B=2")>
  <InlineData("R", "3", "Integer Division", "A=7", "B=2")>
  <InlineData("R", "2", "Minimum", "A=3", "B=2")>
  <InlineData("R", "{0, 2, 0}", "Maximum", "A=Vector:{1,0,0}", "B=Vector:{0,2,0}")>
  <InlineData("R", "10,10,10", "Minimum", "A=Colour:255,255,255", "B=Colour:10,10,10")>
  <InlineData("Pr", "1 3 6", "Mass Addition", "I=1;2;3")>
  <InlineData("R", "3.5", "Mass Addition", "I=1.5;2")>
  <InlineData("R", "3+1i", "Mass Addition", "I=Complex:1+1i;2")>
  <InlineData("R", "{1, 1, 0}", "Mass Addition", "I=Vector:{1,0,0};Vector:{0,1,0}")>
  <InlineData("R", "7.5", "Mass Addition", "I=Text:2*3;Text:1.5")>
  <InlineData("Pr", "2 6 24", "Mass Multiplication", "I=2;3;4")>
  <InlineData("AM", "3", "Average", "I=1;2;6")>
  <InlineData("AM", "{1, 2, 3}", "Average", "I=Point:{0,0,0};Point:{2,4,6}")>
  <InlineData("AM", "128,128,128", "Average", "I=Colour:0,0,0;Colour:255,255,255")>
  <InlineData("N", "2 3 3 4", "Blur Numbers", "N=1;5;1;5", "I=1", "L=false")>
  <InlineData("N", "3 3 3 3", "Blur Numbers", "N=1;5;1;5", "I=1", "L=false", "W=true")>
  <InlineData("N", "1 3 3 5", "Blur Numbers", "N=1;5;1;5", "I=1")>
  <InlineData("V+", "5", "Extremes", "A=1", "B=5", "C=3")>
  <InlineData("V+", "True", "Extremes", "A=true", "B=false")>
  <InlineData("V-", "a", "Extremes", "A=b", "B=a", "C=c")>
  <InlineData("D", "0 3 5", "Relative Differences", "V=1;4;9")>
  <InlineData("T", "2 3 4 5 6 7 8 9", "Component_Truncate", "I=1;2;3;4;5;6;7;8;9;10", "t=0.2")>
  <InlineData("F", "2", "Round", "x=2.5")>
  <InlineData("R", "3", "Log N", "V=8", "B=2")>
  <InlineData("R", "9", "Operator_Addition_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "9", "Component_Summation_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "5", "OperatorComponents.Component_Subtraction_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "14", "OperatorComponents.Component_Multiplication_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "3.5", "OperatorComponents.Component_Division_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "1.79769313486232E+308", "OperatorComponents.Component_Division_OBSOLETE", "A=7", "B=0")>
  <InlineData("R", "0", "OperatorComponents.Component_Division_OBSOLETE", "A=0", "B=0")>
  <InlineData("R", "1", "Component_Modulus_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "1", "Component_Modulus_OBSOLETE_AS_WELL", "A=7", "B=2")>
  <InlineData("R", "7", "Component_Max_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "2", "Component_Min_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "49", "OperatorComponents.Component_Power_OBSOLETE", "A=7", "B=2")>
  <InlineData("R", "6", "Component_MassAddition_OBSOLETE", "I=1;2;3")>
  <InlineData("Pr", "1 3 6", "Component_MassAddition_OBSOLETE_AS_WELL", "I=1;2;3")>
  <InlineData("HM", "1.8", "Component_Average_OBSOLETE", "I=1;2;6")>
  <InlineData("T", "1 2 3 4 5", "Component_Truncate_OBSOLETE", "I=1;2;3;4;5", "t=0.2")>
  <InlineData("S", "1 1 1 1 1", "Component_AdditionSeries", "N=1;2;3;4", "G=5", "S=0")>
  <InlineData("F", "120", "Component_Factorial_OBSOLETE", "N=5")>
  Public Sub Operators(output As String, expected As String, ParamArray args As String())
    ' Joining with spaces lets multi-item outputs compare as one string. Colour channels clamp at
    ' 255 (200+100 → 255), and a vector times a vector is the dot product (1+0+3 = 4). A colour
    ' times 0.5 scales alpha too, so four channels print, and i² keeps a 1.2E-16 rounding residue.
    ' Blur's 1;5;1;5 matches 1-2-1 weights ((1+10+1)/4 = 3), with the ends repeated or, under W,
    ' wrapped. Round sends 2.5 to 2, the harmonic mean of 1;2;6 is 3/(1+½+⅙) = 1.8, and the
    ' obsolete division returns Double.MaxValue for 7/0 and 0 for 0/0.
    Assert.Equal(expected, String.Join(" ", Items(Run(args), output)))
  End Sub

  ''' <summary>Text that does not evaluate stays text (a colour here, else an error); quoted text
  ''' is evaluated again.</summary>
  <Fact>
  Public Sub TextInputsParsedAsExpressions()
    ' "255,0,0" does not evaluate as an expression, so it stays text and is read as a colour;
    ' adding blue gives 255,0,255.
    Assert.Equal({"255,0,255"}, Items(Run("Component_VariableAddition", "A=255,0,0", "B=Colour:0,0,255"), "R"))
    ' The quoted "3+4" is evaluated to 7, and adding 1 gives 8.
    Assert.Equal({"8"}, Items(Run("Component_VariableAddition", "A=""3+4""", "B=1"), "R"))
    ' Within the list, "2*3" evaluates to 6 while the other items keep their values and places.
    Assert.Equal({"1", "6", "9"}, Items(Run("OperatorComponents.Component_Truncate", "I=""2*3"";1;9"), "T"))
    ' "3+" cannot be evaluated, so the whole list fails the pure-number check.
    Assert.Contains("Error: Truncation requires lists of pure, non-complex numbers", Run("OperatorComponents.Component_Truncate", "I=5;3+;9"))
  End Sub

  <Theory>
  <InlineData("Addition", "Error: colours cannot be added to points", "A=Point:{1,2,3}", "B=Colour:1,2,3")>
  <InlineData("Addition", "Error: colours cannot be added to points", "A=Vector:{1,0,0}", "B=Point:{1,2,3}", "C=Colour:1,2,3")>
  <InlineData("Division", "Error: Division by zero", "A=7", "B=0")>
  <InlineData("Division", "Error: Division by zero", "A=Complex:1+1i", "B=Complex:0+0i")>
  <InlineData("Integer Division", "Error: Division by zero", "A=7", "B=0")>
  <InlineData("Mass Addition", "Error: Mass addition requires lists of pure numbers or vectors", "I=1;Vector:{1,0,0}")>
  <InlineData("Average", "Error: Averaging requires lists of identical data types", "I=1;Point:{0,0,0}")>
  <InlineData("Blur Numbers", "Error: Iterations must be a positive integer", "N=1;2", "I=-1")>
  <InlineData("One Over X", "Error: Division by zero", "x=0")>
  <InlineData("Component_Factorial_OBSOLETE", "Error: Factorial resulted in mathematical overflow (25!)", "N=25")>
  Public Sub OperatorErrors(name As String, message As String, ParamArray args As String())
    ' Mixing a point with a colour fails even with a vector between them, and the obsolete
    ' factorial overflows at 25!.
    Assert.Contains(message, Run({name}.Concat(args).ToArray()))
  End Sub

  <Fact>
  Public Sub PowerOfAColourScalesItsFractions()
    ' Channels act as fractions of 255: (128/255)² ≈ 0.252, and 0.252·255 ≈ 64.
    Assert.Equal({"64,64,64"}, Items(Run("Power", "A=Colour:128,128,128", "B=2"), "R"))
  End Sub

  <Theory>
  <InlineData("Sine", "1", "x=1.5707963267949")>
  <InlineData("Sine", "0", "x=Integer:0")>
  <InlineData("Sine", "1.29845758141598+0.634963914784736i", "x=Complex:1+1i")>
  <InlineData("Sine", "{0, 1, 0}", "x=Point:{0,1.5707963267949,0}")>
  <InlineData("Sine", "{0, 0, 0}", "x=Vector:{0,0,0}")>
  <InlineData("Sine", "0 To 1", "x=Domain:0 To 1.5707963267949")>
  <InlineData("Sinc", "1", "x=0")>
  <InlineData("ArcSine", "1.5707963267949", "x=1")>
  <InlineData("Degrees", "180", "R=3.14159265358979")>
  <InlineData("Radians", "3.14159265358979", "D=180")>
  <InlineData("Square", "9", "x=3")>
  <InlineData("Square", "1 To 4", "x=Domain:1 To 2")>
  <InlineData("Square Root", "0+2i", "x=-4")>
  <InlineData("Cube", "8", "x=2")>
  <InlineData("Cube Root", "3", "x=27")>
  <InlineData("FunctionComponents.Func2Power", "1024", "x=10")>
  <InlineData("FunctionComponents.Func10Power", "1000", "x=3")>
  <InlineData("FunctionComponents.FuncExponential", "2.71828182845905", "x=1")>
  <InlineData("FunctionComponents.FuncLog", "0", "x=1")>
  <InlineData("FunctionComponents.FuncLog10", "2", "x=100")>
  <InlineData("Negative", "-3", "x=3")>
  <InlineData("Absolute", "2", "x=-2")>
  <InlineData("One Over X", "0.25", "x=4")>
  Public Sub Functions(name As String, expected As String, input As String)
    ' With no output named, Items reads the first output, so Sine maps the domain 0 To π/2 to 0 To
    ' 1 and Square maps 1 To 2 to 1 To 4.
    Assert.Equal({expected}, Items(Run(name, input)))
  End Sub

  <Theory>
  <InlineData("Sine", "90", "1")>
  <InlineData("Cosine", "180", "-1")>
  <InlineData("Tangent", "45", "1")>
  <InlineData("Sinc", "0", "1")>
  <InlineData("Secant", "60", "2")>
  <InlineData("CoSecant", "30", "2")>
  <InlineData("CoTangent", "45", "1")>
  Public Sub TrigInDegrees(name As String, x As String, expected As String)
    ' "--degrees x" switches input x to degrees before it is set, so sec 60° = 2 and csc 30° = 2.
    Assert.Equal({expected}, Items(Run(name, "--degrees", "x", "x=" & x), "y"))
  End Sub

  ''' <summary>The inverse functions take a ratio, which has no degrees.</summary>
  <Theory>
  <InlineData("ArcSine")>
  <InlineData("ArcCosine")>
  <InlineData("ArcTangent")>
  Public Sub InverseTrigTakesNoDegrees(name As String)
    ' For these components the refusal is the first thing printed.
    Assert.StartsWith(name & " has no angle input x", Run(name, "--degrees", "x", "x=1"))
  End Sub

  <Theory>
  <InlineData("Sin", "0.841470984807897")>
  <InlineData("Cos", "0.54030230586814")>
  <InlineData("Tan", "1.5574077246549")>
  <InlineData("ASin", "1.5707963267949")>
  <InlineData("ACos", "0")>
  <InlineData("ATan", "0.785398163397448")>
  <InlineData("Sinc", "0.841470984807897")>
  <InlineData("2Power", "2")>
  <InlineData("10Power", "10")>
  <InlineData("EPower", "2.71828182845905")>
  <InlineData("Ln", "0")>
  <InlineData("Log", "0")>
  Public Sub HiddenFunctions(name As String, expected As String)
    ' Each obsolete function reads x = 1 and writes y; ASin gives π/2 and ATan gives π/4.
    Assert.Equal({expected}, Items(Run("FunctionComponents.Component_" & name & "_OBSOLETE", "x=1"), "y"))
  End Sub

  <Theory>
  <InlineData("y", "6.28318530717959", "Pi", "N=2")>
  <InlineData("y", "5.43656365691809", "Component_E", "N=2")>
  <InlineData("y", "4.94065645841247E-324", "Epsilon", "N=1")>
  <InlineData("y", "3.23606797749979", "Golden Ratio", "N=2")>
  <InlineData("F", "120", "Factorial", "N=5")>
  <InlineData("F", "2.43290200817664E+18", "Factorial", "N=20")>
  <InlineData("S", "1 1 2 3 5 8", "Fibonacci", "A=1", "B=1", "N=6")>
  <InlineData("S", "1", "Fibonacci", "A=1", "B=1", "N=1")>
  <InlineData("S", "1 3 5 7", "Series", "S=1", "N=2", "C=4")>
  <InlineData("R", "0 0.25 0.5 0.75 1", "Range", "D=Domain:0 To 1", "N=4")>
  <InlineData("S", "xA xB xAA xAB xBA", "Sequence", "C=5", "P=AB", "F=x{0}")>
  Public Sub ConstantsAndSequences(output As String, expected As String, ParamArray args As String())
    ' Constants scale by N, giving 2π, 2e, the smallest positive subnormal double for Epsilon, and
    ' 2φ ≈ 3.236. Range splits 0 To 1 into N = 4 steps and so prints five values. Sequence counts
    ' through A, B, AA, AB, BA, each formatted into x{0}.
    Assert.Equal(expected, String.Join(" ", Items(Run(args), output)))
  End Sub

  <Fact>
  Public Sub RandomRepeatsWithTheSameSeed()
    ' The same seed, S=2, must yield the same three numbers on every run.
    Dim numbers = Items(Run("Component_Random", "R=Domain:0 To 10", "N=3", "S=2"), "R")
    Assert.Equal(3, numbers.Length)
    Assert.Equal(numbers, Items(Run("Component_Random", "R=Domain:0 To 10", "N=3", "S=2"), "R"))
    ' The "Integer Numbers" menu item takes effect after --reload, so no item has a decimal point
    ' and the message reads Integers.
    Dim integers = Run("Component_Random", "--menu", "Integer Numbers", "--reload", "R=Domain:0 To 10", "N=3", "S=2")
    Assert.All(Items(integers, "R"), Sub(x) Assert.DoesNotContain(".", x))
    Assert.Contains("Message: Integers", integers)
    Assert.Equal(2, Items(Run("Component_Random_OBSOLETE", "R=Domain:0 To 1", "N=2", "S=1", "I=false"), "R").Length)
  End Sub

  <Fact>
  Public Sub RandomTakesADecreasingRangeAsIncreasing()
    ' The decreasing range 5 To 2 is read as 2 To 5, so each value lies between 2 and 5.
    Assert.Equal({"3.14966140787567", "4.61376704816416", "3.98281586821322"}, Items(Run("Component_Random", "R=5 To 2", "N=3", "S=7"), "R"))
  End Sub

  <Fact>
  Public Sub OverflowIntoTheIntegerOutputIsReported()
    Dim printed = Run("Component_Factorial_OBSOLETE", "N=12;13")
    ' 12! = 479001600 fits a 32-bit integer, but 13! = 6227020800 does not, so that item is null
    ' with a conversion error.
    Assert.Equal({"479001600", "<null>"}, Items(printed, "F"))
    Assert.Contains("Error: Data conversion failed from Number to Integer", printed)
  End Sub

  <Fact>
  Public Sub JitterShufflesWithItsSeed()
    Dim printed = Run("Jitter", "L=1;2;3;4", "J=1", "S=3")
    Assert.Equal({"4", "1", "2", "3"}, Items(printed, "V"))
    Assert.Equal({"3", "0", "1", "2"}, Items(printed, "I"))
  End Sub

  <Theory>
  <InlineData("6", "Addition", "5", "A=1")>
  <InlineData("0.5", "Division", "4", "A=2")>
  <InlineData("0", "Sine", "0")>
  <InlineData("9.42477796076938", "Pi", "3")>
  <InlineData("0 0.25 0.5 0.75 1", "Range", "4")>
  <InlineData("0 1 2", "Series", "3")>
  Public Sub InitCode(expected As String, name As String, code As String, ParamArray args As String())
    ' --init passes code for the component's defaults. The results match it filling B for Addition
    ' (1+5) and Division (2/4), scaling Pi to 3π, and setting the counts of Range (4 steps) and
    ' Series (3 items).
    Assert.Equal(expected, String.Join(" ", Items(Run({name, "--init", code}.Concat(args).ToArray()))))
  End Sub
End Class
