''' <summary>
''' Checks the complex-number components by running each one by name and reading the printed items
''' of a named output. A complex value prints as its real part followed by a signed imaginary part
''' ending in i. Semicolons separate list items.
''' </summary>
Public Class ComplexTests
  <Fact>
  Public Sub CreateComplex()
    Assert.Equal({"3-2i"}, Items(Run("Create Complex", "R=3", "i=-2"), "C"))
  End Sub

  <Fact>
  Public Sub ComplexComponents()
    Dim printed = Run("Complex Components", "C=3-2i")
    Assert.Equal({"3"}, Items(printed, "R"))
    Assert.Equal({"-2"}, Items(printed, "i"))
    ' Text that is purely imaginary parses with a zero real part, and a bare "i" has an imaginary
    ' part of 1.
    Dim imaginary = Run("Complex Components", "C=4i;-2.5i;i")
    Assert.Equal({"0", "0", "0"}, Items(imaginary, "R"))
    Assert.Equal({"4", "-2.5", "1"}, Items(imaginary, "i"))
  End Sub

  <Fact>
  Public Sub ComplexArgument()
    ' The argument of 0+1i is π/2, printed to 15 significant digits.
    Assert.Equal({"1.5707963267949"}, Items(Run("Complex Argument", "C=0+1i"), "A"))
  End Sub

  <Fact>
  Public Sub ComplexModulus()
    ' The modulus of 3+4i is √(9+16) = 5.
    Assert.Equal({"5"}, Items(Run("Complex Modulus", "C=3+4i"), "M"))
  End Sub

  <Fact>
  Public Sub ComplexConjugate()
    Assert.Equal({"1-2i"}, Items(Run("Complex Conjugate", "C=1+2i"), "C"))
  End Sub

  ''' <summary>
  ''' Each obsolete function component is reached by its qualified type name, reads x = 1+1i and
  ''' writes y. For example, Square gives (1+i)² = 1+2i−1 = 0+2i.
  ''' </summary>
  <Theory>
  <InlineData("Sin", "1.29845758141598+0.634963914784736i")>
  <InlineData("Cos", "0.833730025131149-0.988897705762865i")>
  <InlineData("Tan", "0.271752585319512+1.08392332733869i")>
  <InlineData("ASin", "0.666239432492515+1.06127506190504i")>
  <InlineData("ACos", "0.904556894302381-1.06127506190504i")>
  <InlineData("ATan", "1.01722196789785+0.402359478108525i")>
  <InlineData("Secant", "0.498337030555187+0.591083841721045i")>
  <InlineData("Cosecant", "0.621518017170428-0.303931001628426i")>
  <InlineData("CoTangent", "0.217621561854403-0.868014142895925i")>
  <InlineData("Exponential", "1.46869393991589+2.28735528717884i")>
  <InlineData("NaturalLogarithm", "0.346573590279973+0.785398163397448i")>
  <InlineData("SquareRoot", "1.09868411346781+0.455089860562227i")>
  <InlineData("Square", "0+2i")>
  Public Sub HiddenComplexFunctions(name As String, expected As String)
    Assert.Equal({expected}, Items(Run("ComplexComponents.Component_" & name & "_OBSOLETE", "x=1+1i"), "y"))
  End Sub

  ''' <summary>
  ''' With A = 1+2i and B = 3−1i, the product is 3−i+6i−2i² = 5+5i, and the quotient is
  ''' (1+2i)(3+i)/10 = 0.1+0.7i.
  ''' </summary>
  <Theory>
  <InlineData("Addition", "4+1i")>
  <InlineData("Subtraction", "-2+3i")>
  <InlineData("Multiplication", "5+5i")>
  <InlineData("Division", "0.1+0.7i")>
  <InlineData("Power", "-27.436381991606+19.7893103650107i")>
  Public Sub HiddenComplexOperators(name As String, expected As String)
    Assert.Equal({expected}, Items(Run("ComplexComponents.Component_" & name & "_OBSOLETE", "A=1+2i", "B=3-1i"), "R"))
  End Sub
End Class
