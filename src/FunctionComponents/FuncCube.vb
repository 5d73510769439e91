' Cubes the input for each value kind the base component dispatches. Integers stay Integers while
' the cube fits, and every other kind is computed in Double or complex arithmetic. The base
' component supplies the text parsing and the degree-to-radian conversion.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino


Namespace FunctionComponents
  Public Class FuncCube
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Cube", "Cube", "Compute the cube of a value", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{7E3185EB-A38C-4949-BCF2-0E80DEE3A344}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.Cube_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Math.Abs works on a Long so that Integer.MinValue, which has no positive Integer form, does
    ''' not throw. 1290 cubed is 2,146,689,000 and fits, but 1291 cubed is 2,151,685,171 and does
    ''' not, so every magnitude above 1290 goes through CDbl, which makes all three multiplications
    ''' Double.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      ' Integer arithmetic, so the output stays an Integer: 3 gives 27. A cube past the Integer
      ' range is a Double.
      If Math.Abs(CLng(x)) > 1290 Then Return CDbl(x) * x * x
      Return x * x * x
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
      Return x * x * x
    End Function

    Protected Overrides Function Func_Cpx(x As Complex) As Object
      Dim pow As New Complex(3, 0)
      Return x.Power(pow)
    End Function

    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Pow(p.X, 3)
      Dim y As Double = Math.Pow(p.Y, 3)
      Dim z As Double = Math.Pow(p.Z, 3)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Pow(p.X, 3)
      Dim y As Double = Math.Pow(p.Y, 3)
      Dim z As Double = Math.Pow(p.Z, 3)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' Cubing keeps the order of values, so the endpoints map directly: (-2, 3) becomes (-8, 27).
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = x.T0
      Dim d1 As Double = x.T1
      Return New Geometry.Interval(d0 * d0 * d0, d1 * d1 * d1)
    End Function

#End Region

  End Class
End Namespace
