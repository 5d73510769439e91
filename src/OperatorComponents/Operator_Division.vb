' Divides A by B for the supported pairings of input kinds, with one override per pairing that
' returns the quotient as an object. When the divisor is zero, each override posts a "Division by
' zero" error and returns Nothing instead of a value.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports MathComponents.ColourComponents

Namespace OperatorComponents
  Public Class Operator_Division
    Inherits AbstractGenericOperator

    ''' <summary>
    ''' Multiplies colour channel values by 1/255 in ColNum.
    ''' </summary>
    Private Shared OneOver255 As Double = 1 / 255

#Region "Construction"

    Public Sub New()
      MyBase.New("Division", "A/B", "Mathematical division")
    End Sub

#End Region

#Region "Resources"

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Division_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{9C85271F-89FA-4e9f-9F4A-D75802120CCC}")
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As Kernel.GH_Exposure
      Get
        Return Kernel.GH_Exposure.primary
      End Get
    End Property

#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
      pManager.AddGenericParameter("A", "A", "Item to divide (dividend)", GH_ParamAccess.item)
      pManager.AddGenericParameter("B", "B", "Item to divide with (divisor)", GH_ParamAccess.item)
    End Sub

    Protected Overrides Function IntInt(A As Integer, B As Integer) As Object
      If B = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return Nothing
      End If

      ' Both operands are widened to Double, so the result is a true quotient: 7 and 2 give 3.5,
      ' not 3.
      Return CDbl(A) / CDbl(B)
    End Function

    Protected Overrides Function NumNum(A As Double, B As Double) As Object
      ' Only an exact zero is rejected, so a tiny divisor such as 1E-300 still divides.
      If B = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return Nothing
      End If

      Return A / B
    End Function

    Protected Overrides Function VecNum(A As Rhino.Geometry.Vector3d, B As Double) As Object
      If B = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return Nothing
      End If

      Return A / B
    End Function

    Protected Overrides Function PtNum(A As Rhino.Geometry.Point3d, B As Double) As Object
      If B = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return Nothing
      End If

      Return A / B
    End Function

    Protected Overrides Function CpxCpx(A As Kernel.Types.Complex, B As Kernel.Types.Complex) As Object
      ' A complex divisor counts as zero only when both parts are zero, so 0+1i is allowed.
      If B.Real = 0 AndAlso B.Imaginary = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return Nothing
      End If

      Return A / B
    End Function

    Protected Overrides Function ColNum(A As System.Drawing.Color, B As Double) As Object
      If B = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return Nothing
      End If

      ' Each channel, alpha included, is divided and then scaled by 1/255 before being passed to
      ' the Double overload of ColourFromARGB; for example a channel of 200 divided by 2 becomes
      ' 100, then about 0.392.
      Dim alpha As Double = A.A / B
      Dim red As Double = A.R / B
      Dim green As Double = A.G / B
      Dim blue As Double = A.B / B

      Return ColourUtil.ColourFromARGB(alpha * OneOver255, red * OneOver255, green * OneOver255, blue * OneOver255)
    End Function

  End Class
End Namespace
