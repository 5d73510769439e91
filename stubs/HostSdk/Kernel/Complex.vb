' Stand-in for the host SDK: the complex number type, written from this project's calls.
' The arithmetic hands on to System.Numerics.Complex.
Imports System.Globalization
Imports SysComplex = System.Numerics.Complex

Namespace Grasshopper.Kernel.Types
  Public Structure Complex
    Private m_re, m_im As Double

    Public Sub New(real As Double, imaginary As Double)
      m_re = real : m_im = imaginary
    End Sub

    Private Sub New(c As SysComplex)
      Me.New(c.Real, c.Imaginary)
    End Sub

    Private ReadOnly Property Value As SysComplex
      Get
        Return New SysComplex(m_re, m_im)
      End Get
    End Property

    Public Shared ReadOnly Property Zero As Complex
      Get
        Return New Complex(0.0, 0.0)
      End Get
    End Property

    Public Shared ReadOnly Property NaN As Complex
      Get
        Return New Complex(Double.NaN, Double.NaN)
      End Get
    End Property

    Public Property Real As Double
      Get
        Return m_re
      End Get
      Set(v As Double)
        m_re = v
      End Set
    End Property

    Public Property Imaginary As Double
      Get
        Return m_im
      End Get
      Set(v As Double)
        m_im = v
      End Set
    End Property

    Public ReadOnly Property IsValid As Boolean
      Get
        Return Rhino.RhinoMath.IsValidDouble(m_re) AndAlso Rhino.RhinoMath.IsValidDouble(m_im)
      End Get
    End Property

    Public Function Modulus() As Double
      Return Value.Magnitude
    End Function

    Public Function Argument() As Double
      Return Value.Phase
    End Function

    Public Function Power(exponent As Complex) As Complex
      Return New Complex(SysComplex.Pow(Value, exponent.Value))
    End Function

    Public Function Exponential() As Complex
      Return New Complex(SysComplex.Exp(Value))
    End Function

    Public Function Log() As Complex
      Return New Complex(SysComplex.Log(Value))
    End Function

    Public Function Log10() As Complex
      Return New Complex(SysComplex.Log10(Value))
    End Function

    Public Function Square() As Complex
      Return Me * Me
    End Function

    Public Function SquareRoot() As Complex
      Return New Complex(SysComplex.Sqrt(Value))
    End Function

    Public Function Sin() As Complex
      Return New Complex(SysComplex.Sin(Value))
    End Function

    Public Function Cos() As Complex
      Return New Complex(SysComplex.Cos(Value))
    End Function

    Public Function Tan() As Complex
      Return New Complex(SysComplex.Tan(Value))
    End Function

    Public Function ASin() As Complex
      Return New Complex(SysComplex.Asin(Value))
    End Function

    Public Function ACos() As Complex
      Return New Complex(SysComplex.Acos(Value))
    End Function

    Public Function ATan() As Complex
      Return New Complex(SysComplex.Atan(Value))
    End Function

    Public Function Secant() As Complex
      Return New Complex(1.0, 0.0) / Cos()
    End Function

    Public Function Cosecant() As Complex
      Return New Complex(1.0, 0.0) / Sin()
    End Function

    Public Function CoTan() As Complex
      Return New Complex(1.0, 0.0) / Tan()
    End Function

    Public Shared Operator +(a As Complex, b As Complex) As Complex
      Return New Complex(a.Value + b.Value)
    End Operator

    Public Shared Operator -(a As Complex, b As Complex) As Complex
      Return New Complex(a.Value - b.Value)
    End Operator

    Public Shared Operator *(a As Complex, b As Complex) As Complex
      Return New Complex(a.Value * b.Value)
    End Operator

    Public Shared Operator /(a As Complex, b As Complex) As Complex
      Return New Complex(a.Value / b.Value)
    End Operator

    Public Shared Operator /(a As Complex, b As Double) As Complex
      Return New Complex(a.Value / b)
    End Operator

    ''' <summary>Text such as 3-2i, the form that TryParse reads back.</summary>
    Public Overrides Function ToString() As String
      Return String.Format(CultureInfo.InvariantCulture, "{0}{1}{2}i", m_re, If(m_im < 0, "", "+"), m_im)
    End Function

    Friend Shared Function TryParse(text As String, ByRef result As Complex) As Boolean
      Dim m = System.Text.RegularExpressions.Regex.Match(text.Replace(" ", ""), "^([-+]?[0-9.]+(?:[eE][-+]?\d+)?(?=[-+]|$))?(?:([-+]?[0-9.]*(?:[eE][-+]?\d+)?)i)?$")
      If Not m.Success OrElse text.Trim().Length = 0 Then Return False
      Dim re, im As Double
      If m.Groups(1).Success AndAlso Not Double.TryParse(m.Groups(1).Value, NumberStyles.Float, CultureInfo.InvariantCulture, re) Then Return False
      If m.Groups(2).Success Then
        Dim s As String = m.Groups(2).Value
        If s = "" OrElse s = "+" OrElse s = "-" Then s &= "1"
        If Not Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, im) Then Return False
      End If
      result = New Complex(re, im)
      Return True
    End Function
  End Structure
End Namespace
