' Raises e to the power of the input for each value kind the base component dispatches. Complex
' input uses the complex exponential. Points, vectors and domains are handled one coordinate at a
' time.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino

Namespace FunctionComponents
  Public Class FuncExponential
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Power of E", "Eº", "Raise E to the power of N.", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.secondary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{C717F26F-E4A0-475c-8E1C-B8F77AF1BC99}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.ePower_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Math.Exp returns a Double for Integer input: 0 gives 1.0. Exponents above about 709 overflow
    ''' to positive infinity and do not throw.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      Return Math.Exp(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
      Return Math.Exp(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
      Return x.Exponential
    End Function

    ''' <summary>
    ''' Coordinates are independent exponents, so (0, 1, 2) becomes (1, e, e²).
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Exp(p.X)
      Dim y As Double = Math.Exp(p.Y)
      Dim z As Double = Math.Exp(p.Z)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Exp(p.X)
      Dim y As Double = Math.Exp(p.Y)
      Dim z As Double = Math.Exp(p.Z)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' e^x rises with x, so the domain keeps its direction: (0, 1) becomes (1, e).
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = Math.Exp(x.T0)
      Dim d1 As Double = Math.Exp(x.T1)
      Return New Geometry.Interval(d0, d1)
    End Function

#End Region

  End Class
End Namespace
