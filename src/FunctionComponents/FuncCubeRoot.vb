' Takes the real cube root of numbers and of each coordinate of points, vectors and domains, and
' the complex cube root of complex input. Func_Pt, Func_Vec and Func_Dom each call Func_Num once
' per coordinate, so the negative-number handling lives in one place.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino

Namespace FunctionComponents
  Public Class FuncCubeRoot
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Cube Root", "Cbrt", "Compute the cube root of a value", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{5B0BE57A-31F5-4446-A11A-AE0D348BCA90}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.CubeRoot_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' The / operator always divides as Double, so 1 / 3 is one third, not zero. Math.Pow gives NaN
    ''' for a negative base with a fractional exponent, so the sign is removed and put back
    ''' afterwards: -8 gives about -2. Zero returns an Integer 0, and any other input returns a
    ''' Double.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      If x = 0 Then Return 0
      If x < 0 Then Return -Math.Pow(-x, 1 / 3)
      Return Math.Pow(x, 1 / 3)
    End Function

    ''' <summary>
    ''' Every branch returns a boxed Double (0.0, not 0), and the DirectCast calls below depend on
    ''' that, because DirectCast of a boxed Integer to Double throws.
    ''' </summary>
    Protected Overrides Function Func_Num(x As Double) As Object
      If x = 0 Then Return 0.0
      If x < 0 Then Return -Math.Pow(-x, 1 / 3)
      Return Math.Pow(x, 1 / 3)
    End Function

    ''' <summary>
    ''' Complex input goes through the complex power and does not use the sign flip applied to real
    ''' values.
    ''' </summary>
    Protected Overrides Function Func_Cpx(x As Complex) As Object
      Dim pow As New Complex(1.0 / 3, 0)
      Return x.Power(pow)
    End Function

    ''' <summary>
    ''' Going through Func_Num gives each coordinate a real cube root, negative coordinates
    ''' included.
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = DirectCast(Func_Num(p.X), Double)
      Dim y As Double = DirectCast(Func_Num(p.Y), Double)
      Dim z As Double = DirectCast(Func_Num(p.Z), Double)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = DirectCast(Func_Num(p.X), Double)
      Dim y As Double = DirectCast(Func_Num(p.Y), Double)
      Dim z As Double = DirectCast(Func_Num(p.Z), Double)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = DirectCast(Func_Num(x.T0), Double)
      Dim d1 As Double = DirectCast(Func_Num(x.T1), Double)
      Return New Geometry.Interval(d0, d1)
    End Function

#End Region

  End Class
End Namespace
