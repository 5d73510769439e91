' Builds a two-dimensional UV domain from four numbers: the start and end of U and the start and
' end of V. The defaults 0, 1, 0, 1 give the unit square. SolveInstance reads all four numbers in
' registration order and checks each one. It then pairs them into two Interval values and emits
' one UVInterval.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_Construct2DInterval_Numeric
  Inherits GH_Component
  '****************************************************************************************
  Sub New()
    MyBase.New("Construct Domain²", "Dom²Num", "Create a two-dimensinal domain from four numbers.", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    ' Input order matters: SolveInstance reads indices 0 to 3 as U min, U max, V min, V max.
    pManager.AddNumberParameter("U min", "U0", "Lower limit of domain in {u} direction", GH_ParamAccess.item, 0.0)
    pManager.AddNumberParameter("U max", "U1", "Upper limit of domain in {u} direction", GH_ParamAccess.item, 1.0)
    pManager.AddNumberParameter("V min", "V0", "Lower limit of domain in {v} direction", GH_ParamAccess.item, 0.0)
    pManager.AddNumberParameter("V max", "V1", "Upper limit of domain in {v} direction", GH_ParamAccess.item, 1.0)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddInterval2DParameter("2D Domain", "I²", "Two dimensional numeric domain of {u} and {v}", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim minU As GH_Number = Nothing
    ' Each read must succeed. The first missing number ends the solve with no output.
    If Not DA.GetData(0, minU) Then Return
    Dim maxU As GH_Number = Nothing
    If Not DA.GetData(1, maxU) Then Return
    Dim minV As GH_Number = Nothing
    If Not DA.GetData(2, minV) Then Return
    Dim maxV As GH_Number = Nothing
    If Not DA.GetData(3, maxV) Then Return

    ' An invalid number leaves the output empty for this iteration.
    If Not minU.IsValid Then Return
    If Not maxU.IsValid Then Return
    If Not minV.IsValid Then Return
    If Not maxV.IsValid Then Return

    ' The "min" and "max" inputs become the interval's start and end exactly as given, with no
    ' swap. For example, U0 = 3 and U1 = 1 gives a U interval running from 3 down to 1.
    Dim uu = New Interval(minU.Value, maxU.Value)
    Dim vv = New Interval(minV.Value, maxV.Value)
    ' Only one UVInterval is written per solve iteration, matching the item access of the output.
    DA.SetData(0, New UVInterval(uu, vv))
  End Sub
  '****************************************************************************************
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' Same grouping as the interval-based construct component: third group, flagged obscure.
      Return GH_Exposure.tertiary Or GH_Exposure.obscure
    End Get
  End Property
  '****************************************************************************************
  Protected Overrides ReadOnly Property Icon As Drawing.Bitmap
    Get
      Return My.Resources.Compose2DIntervalNumeric_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      ' Identifies this component type in saved documents. It must stay unchanged for existing
      ' files to load it.
      Return New Guid("{9083B87F-A98C-4e41-9591-077AE4220B19}")
    End Get
  End Property
End Class
End Namespace
