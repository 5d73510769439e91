' Squares the input for each value kind the base component dispatches. Integers stay Integers
' while the square fits. Points, vectors and domains are squared one coordinate or endpoint at a
' time, and complex input uses the complex square.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino


Namespace FunctionComponents
  Public Class FuncSquare
    Inherits AbstractGenericFunction

#Region "Constructors, icon and GUID"

    Public Sub New()
      MyBase.New("Square", "Sqr", "Compute the square of a value", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{2280DDE4-9FA2-4b4a-AE2F-37D554861367}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.Square_24x24
      End Get
    End Property

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Widening to Long keeps Math.Abs from throwing on Integer.MinValue. 46340 squared is
    ''' 2,147,395,600, which is inside the Integer range, and 46341 squared is 2,147,488,281, which
    ''' is past it, so any magnitude above 46340 is squared as a Double.
    ''' </summary>
    Protected Overrides Function Func_Int(x As Integer) As Object
      ' Integer arithmetic, so the output stays an Integer: 5 gives 25. A square past the Integer
      ' range is a Double.
      If Math.Abs(CLng(x)) > 46340 Then Return CDbl(x) * x
      Return x * x
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
      Return x * x
    End Function

    Protected Overrides Function Func_Cpx(x As Complex) As Object
      Return x.Square
    End Function

    ''' <summary>
    ''' Every coordinate comes out non-negative, so (-2, 1, 3) becomes (4, 1, 9).
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Geometry.Point3d) As Object
      Dim x As Double = Math.Pow(p.X, 2)
      Dim y As Double = Math.Pow(p.Y, 2)
      Dim z As Double = Math.Pow(p.Z, 2)
      Return New Geometry.Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Geometry.Vector3d) As Object
      Dim x As Double = Math.Pow(p.X, 2)
      Dim y As Double = Math.Pow(p.Y, 2)
      Dim z As Double = Math.Pow(p.Z, 2)
      Return New Geometry.Vector3d(x, y, z)
    End Function

    ''' <summary>
    ''' Each endpoint is squared separately: (-2, 3) becomes (4, 9) and (-3, 2) becomes (9, 4).
    ''' </summary>
    Protected Overrides Function Func_Dom(x As Geometry.Interval) As Object
      Dim d0 As Double = x.T0
      Dim d1 As Double = x.T1
      Return New Geometry.Interval(d0 * d0, d1 * d1)
    End Function

#End Region

  End Class
End Namespace
