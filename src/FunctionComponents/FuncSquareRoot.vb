' Takes the square root of the input for each value kind the base component dispatches. Single
' negative integers and numbers switch to a complex result. Points, vectors and domains use
' Math.Sqrt one coordinate at a time and have no complex fallback.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino

Namespace FunctionComponents
  Public Class FuncSquareRoot
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Square Root", "Sqrt", "Compute the square root of a value", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{AD476CB7-B6D1-41c8-986B-0DF243A64146}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.SquareRoot_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' The output type depends on the sign: zero returns an Integer 0, a positive value returns a
    ''' Double (4 gives 2.0), and a negative value is wrapped as x + 0i and returns a Complex.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      If x = 0 Then Return 0
      If x < 0 Then
        Return New Complex(x, 0).SquareRoot
      End If
      Return Math.Sqrt(x)
    End Function

    ''' <summary>
    ''' The same three-way split as Func_Int, except that zero returns the Double 0.0.
    ''' </summary>
    Protected Overrides Function Func_Num(x As Double) As Object
      If x = 0 Then Return 0.0
      If x < 0 Then
        Return New Complex(x, 0).SquareRoot
      End If
      Return Math.Sqrt(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Complex) As Object
      Return x.SquareRoot
    End Function

    ''' <summary>
    ''' Math.Sqrt returns NaN for a negative argument, so any negative coordinate becomes NaN here
    ''' rather than complex.
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Sqrt(p.X)
      Dim y As Double = Math.Sqrt(p.Y)
      Dim z As Double = Math.Sqrt(p.Z)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Sqrt(p.X)
      Dim y As Double = Math.Sqrt(p.Y)
      Dim z As Double = Math.Sqrt(p.Z)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' Endpoints map independently, and the direction is kept for non-negative domains: (4, 9)
    ''' becomes (2, 3).
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = Math.Sqrt(x.T0)
      Dim d1 As Double = Math.Sqrt(x.T1)
      Return New Geometry.Interval(d0, d1)
    End Function
#End Region

  End Class
End Namespace
