' Raises 10 to the power of the input for each value kind the base function component dispatches.
' The base SolveInstance parses text input, converts every component to radians when the input is
' in degree mode, and then calls exactly one Func_ override below. In degree mode an integer
' reaches Func_Num rather than Func_Int, so Func_Int only runs on plain integers.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino


Namespace FunctionComponents
  Public Class Func10Power
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Power of 10", "10º", "Raise 10 to the power of N.", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.secondary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{2EBB82EF-1F90-4ac9-9A71-1FE0F4EF7044}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.PowerOfTen_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Math.Pow returns a Double, so an Integer exponent still gives a Double: 3 gives 1000.0 and
    ''' -2 gives 0.01.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      Return Math.Pow(10, x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
      Return Math.Pow(10, x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
      Dim ten As New Complex(10, 0)
      Return ten.Power(x)
    End Function

    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Pow(10, p.X)
      Dim y As Double = Math.Pow(10, p.Y)
      Dim z As Double = Math.Pow(10, p.Z)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Pow(10, p.X)
      Dim y As Double = Math.Pow(10, p.Y)
      Dim z As Double = Math.Pow(10, p.Z)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' 10^x rises with x, so each endpoint can be mapped on its own and the domain keeps its
    ''' direction: (-1, 2) becomes (0.1, 100).
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = Math.Pow(10, x.T0)
      Dim d1 As Double = Math.Pow(10, x.T1)
      Return New Geometry.Interval(d0, d1)
    End Function

#End Region
  End Class
End Namespace
