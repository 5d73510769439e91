' Takes the natural logarithm of the input for each value kind the base component dispatches. Real
' values use Math.Log one coordinate at a time, and complex values use the complex logarithm. No
' range check is made here, so out-of-range input becomes a special Double value and no runtime
' message is added.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino

Namespace FunctionComponents
  Public Class FuncLog
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Natural logarithm", "Ln", "Compute the natural logarithm of a value.", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.tertiary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{23AFC7AA-2D2F-4ae7-B876-BF366246B826}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.NaturalLogarithm_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Math.Log does not throw: it returns NaN for negative input and negative infinity for zero.
    ''' An Integer input gives a Double, so 1 gives 0.0.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      Return Math.Log(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
      Return Math.Log(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Complex) As Object
      Return x.Log
    End Function

    ''' <summary>
    ''' Each coordinate is taken separately, so any coordinate at or below zero turns into NaN or
    ''' negative infinity in the output point.
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Log(p.X)
      Dim y As Double = Math.Log(p.Y)
      Dim z As Double = Math.Log(p.Z)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Log(p.X)
      Dim y As Double = Math.Log(p.Y)
      Dim z As Double = Math.Log(p.Z)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' Endpoints map independently: (1, e) becomes (0, 1), and an endpoint at zero becomes negative
    ''' infinity.
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = Math.Log(x.T0)
      Dim d1 As Double = Math.Log(x.T1)
      Return New Geometry.Interval(d0, d1)
    End Function

#End Region
  End Class
End Namespace
