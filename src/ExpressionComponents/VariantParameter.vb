Imports Grasshopper.Kernel

Namespace ExpressionComponents
  ''' <summary>
  ''' Input for one expression variable. Its data is VariantType, so a component reads each value
  ''' as a GH_Variant.
  ''' </summary>
  Public Class VariantParameter
    Inherits GH_Param(Of VariantType)

    Public Sub New()
      MyBase.New(New GH_InstanceDescription("Variable", "x", "Expression variable", "Params", "Primitive"))
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.VariantParameter_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{5E8A1F32-C4B7-4D09-A6E3-8B2F7D1C9045}")
      End Get
    End Property
  End Class
End Namespace
