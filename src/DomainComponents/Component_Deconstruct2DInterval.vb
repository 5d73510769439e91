' Splits a two-dimensional domain back into its separate U and V intervals. It is the inverse of
' the interval-based construct component. The input has no default, so nothing is produced until a
' domain arrives. The input must also be valid.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_Deconstruct2DInterval
  Inherits GH_Component
  '****************************************************************************************
  Sub New()
    MyBase.New("Deconstruct Domain²", "DeDom2", "Deconstruct a two-dimensional domain into its component parts", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    ' No default value is registered, so an unconnected input yields a failed GetData and no
    ' output.
    pManager.AddInterval2DParameter("Domain", "I", "Base domain", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddIntervalParameter("U component", "U", "{u} component of domain", GH_ParamAccess.item)
    pManager.AddIntervalParameter("V component", "V", "{v} component of domain", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim src As GH_Interval2D = Nothing
    If Not DA.GetData(0, src) Then Return
    ' An invalid 2D domain produces neither output.
    If Not src.IsValid Then Return

    ' Output 0 receives U and output 1 receives V, matching the order in RegisterOutputParams.
    DA.SetData(0, src.Value.U)
    DA.SetData(1, src.Value.V)
  End Sub
  '****************************************************************************************
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' Third group of the panel, flagged obscure.
      Return GH_Exposure.tertiary Or GH_Exposure.obscure
    End Get
  End Property
  '****************************************************************************************
  Protected Overrides ReadOnly Property Icon As Drawing.Bitmap
    Get
      Return My.Resources.Decompose2DInterval_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      ' Identifies this component type in saved documents. Keep it unchanged so saved files still
      ' resolve to this component.
      Return New Guid("{F0ADFC96-B175-46a6-80C7-2B0EE17395C4}")
    End Get
  End Property
End Class
End Namespace
