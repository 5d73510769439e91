' Picks the lesser of two integers, numbers, vectors or colours and returns one of the inputs
' unchanged rather than combining them. Vectors compare by length and colours by brightness, and
' in both of those cases a tie returns B.
Imports Grasshopper
Imports Grasshopper.Kernel

Namespace OperatorComponents
  Public Class Operator_Minimum
    Inherits AbstractGenericOperator

#Region "Construction"

    Public Sub New()
      MyBase.New("Minimum", "Min", "Return the lesser of two items.", "Maths", "Util")
    End Sub

#End Region

#Region "Resources"

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Minimum_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{57308B30-772D-4919-AC67-E86C18F3A996}")
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As Kernel.GH_Exposure
      Get
        Return Kernel.GH_Exposure.secondary Or Kernel.GH_Exposure.obscure
      End Get
    End Property

#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
      pManager.AddGenericParameter("A", "A", "First item for comparison", GH_ParamAccess.item)
      pManager.AddGenericParameter("B", "B", "Second item for comparison", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "R", "The lesser of A and B", GH_ParamAccess.item)
    End Sub

    Protected Overrides Function IntInt(A As Integer, B As Integer) As Object
      ' Math.Min keeps the Integer type, so the output stays an integer when both inputs are
      ' integers.
      Return Math.Min(A, B)
    End Function

    Protected Overrides Function NumNum(A As Double, B As Double) As Object
      ' If either value is NaN, Math.Min returns NaN.
      Return Math.Min(A, B)
    End Function

    Protected Overrides Function VecVec(A As Rhino.Geometry.Vector3d, B As Rhino.Geometry.Vector3d) As Object
      ' Length alone decides: (0,0,4) has length 4 and (3,4,0) has length 5, so A wins. Equal
      ' lengths return B, even if the directions differ.
      If A.Length < B.Length Then
        Return A
      Else
        Return B
      End If
    End Function

    Protected Overrides Function ColCol(A As System.Drawing.Color, B As System.Drawing.Color) As Object
      ' GetBrightness ignores alpha, so two colours differing only in transparency tie and B is
      ' returned.
      If A.GetBrightness() < B.GetBrightness() Then
        Return A
      Else
        Return B
      End If
    End Function

  End Class
End Namespace
