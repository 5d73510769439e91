' Raises 2 to the power of the input, with one override per value kind that the base component
' routes to. Text is parsed and degree-mode values are converted to radians before any override
' runs. Each override returns a boxed value that the base writes to the single output.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino


Namespace FunctionComponents
  Public Class Func2Power
    Inherits AbstractGenericFunction


#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Power of 2", "2º", "Raise 2 to the power of N.", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.secondary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{7A1E5FD7-B7DA-4244-A261-F1DA66614992}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.TwoPower_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' The exponent is an Integer but Math.Pow always answers with a Double: 10 gives 1024.0 and -1
    ''' gives 0.5.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      Return Math.Pow(2, x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
      Return Math.Pow(2, x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
      Dim two As New Complex(2, 0)
      Return two.Power(x)
    End Function

    ''' <summary>
    ''' Each coordinate is an exponent on its own, so (1, 2, 3) becomes (2, 4, 8).
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Pow(2, p.X)
      Dim y As Double = Math.Pow(2, p.Y)
      Dim z As Double = Math.Pow(2, p.Z)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Pow(2, p.X)
      Dim y As Double = Math.Pow(2, p.Y)
      Dim z As Double = Math.Pow(2, p.Z)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' The mapping is increasing, so the domain keeps its direction: (0, 3) becomes (1, 8).
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = Math.Pow(2, x.T0)
      Dim d1 As Double = Math.Pow(2, x.T1)
      Return New Geometry.Interval(d0, d1)
    End Function

#End Region

  End Class
End Namespace
