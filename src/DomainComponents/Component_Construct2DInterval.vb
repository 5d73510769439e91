' Combines two one-dimensional intervals into a single two-dimensional UV domain. Each input
' defaults to 0 to 1, so with nothing connected the output is the unit square. SolveInstance reads
' U and then V. It stops silently, with no output, if either one is missing or invalid.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_Construct2DInterval
  Inherits GH_Component
  '****************************************************************************************
  Sub New()
    ' Arguments are display name, nickname, description, tab ("Maths") and panel ("Domain").
    MyBase.New("Construct Domain²", "Dom²", "Create a two-dimensional domain from two simple domains.", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddIntervalParameter("Domain U", "U", "Domain in {u} direction", GH_ParamAccess.item, New Interval(0.0, 1.0))
    pManager.AddIntervalParameter("Domain V", "V", "Domain in {v} direction", GH_ParamAccess.item, New Interval(0.0, 1.0))
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddInterval2DParameter("2D Domain", "I²", "Two dimensional numeric domain of {u} and {v}", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim domainU As GH_Interval = Nothing
    ' A False return from GetData means no usable item. Returning here leaves the output empty for
    ' this iteration without raising an error.
    If Not DA.GetData(0, domainU) Then Return
    Dim domainV As GH_Interval = Nothing
    If Not DA.GetData(1, domainV) Then Return

    ' An invalid interval leaves the output empty rather than building a malformed 2D domain.
    If Not domainU.IsValid Then Return
    If Not domainV.IsValid Then Return

    ' Both intervals go into the UVInterval as given. The ends are not sorted here, so a
    ' decreasing U such as 5 to 2 is passed through as it is.
    DA.SetData(0, New UVInterval(domainU.Value, domainV.Value))
  End Sub
  '****************************************************************************************
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' Places the component in the third group of the panel and also flags it as obscure.
      Return GH_Exposure.tertiary Or GH_Exposure.obscure
    End Get
  End Property
  '****************************************************************************************
  Protected Overrides ReadOnly Property Icon As Drawing.Bitmap
    Get
      Return My.Resources.Compose2DInterval_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      ' This GUID identifies the component type in saved documents. Changing it would stop
      ' existing files from finding this component.
      Return New Guid("{8555A743-36C1-42b8-ABCC-06D9CB94519F}")
    End Get
  End Property
End Class
End Namespace
