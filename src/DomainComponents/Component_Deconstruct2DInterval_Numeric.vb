' Breaks a two-dimensional domain into four separate numbers. Each side of the domain yields its
' start and end. The single input has no default and must be valid. Otherwise none of the four
' outputs receive data. The values are wrapped as Grasshopper numbers and written in the same
' order in which the outputs were registered.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_Deconstruct2DInterval_Numeric
  Inherits GH_Component
  '****************************************************************************************
  Sub New()
    MyBase.New("Deconstruct Domain²", "DeDom2Num", "Deconstruct a two-dimensional domain into four numbers", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddInterval2DParameter("Domain", "I", "Base domain", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    ' SolveInstance writes to these outputs by index. The order U0, U1, V0, V1 here must match the
    ' SetData calls below.
    pManager.AddNumberParameter("U min", "U0", "Lower limit of domain in {u} direction", GH_ParamAccess.item)
    pManager.AddNumberParameter("U max", "U1", "Upper limit of domain in {u} direction", GH_ParamAccess.item)
    pManager.AddNumberParameter("V min", "V0", "Lower limit of domain in {v} direction", GH_ParamAccess.item)
    pManager.AddNumberParameter("V max", "V1", "Upper limit of domain in {v} direction", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim src As GH_Interval2D = Nothing
    ' Without a connected domain, no outputs are written for this iteration.
    If Not DA.GetData(0, src) Then Return
    ' Invalid input yields no numbers at all, rather than a partial set.
    If Not src.IsValid Then Return

    ' Each boundary value is wrapped in a GH_Number before being set. Indices 0 to 3 line up with
    ' the registered outputs.
    DA.SetData(0, New GH_Number(src.Value.U0))
    DA.SetData(1, New GH_Number(src.Value.U1))
    DA.SetData(2, New GH_Number(src.Value.V0))
    DA.SetData(3, New GH_Number(src.Value.V1))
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
      Return My.Resources.Decompose2DIntervalNumeric_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      ' Identifies this component type in saved documents. It must remain stable so existing files
      ' keep loading it.
      Return New Guid("{47C30F9D-B685-4d4d-9B20-5B60E48D5AF8}")
    End Get
  End Property
End Class
End Namespace
