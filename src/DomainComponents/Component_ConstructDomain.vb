' Builds one numeric domain from a start and an end number, which default to 0 and 1, and outputs
' it as an interval.
Imports Grasshopper.Kernel

Namespace DomainComponents
  Public Class Component_ConstructDomain
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Construct Domain", "Dom", "Create a numeric domain from two numeric extremes.", "Maths", "Domain")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Domain start", "A", "Start value of numeric domain", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Domain end", "B", "End value of numeric domain", GH_ParamAccess.item, 1.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddIntervalParameter("Domain", "I", "Numeric domain between {A} and {B}", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim A As Double = 0
      If Not DA.GetData(Of Double)(0, A) Then Return
      Dim B As Double = 0
      If Not DA.GetData(Of Double)(1, B) Then Return

      ' A and B are kept in the order given, so A = 5 and B = 2 yields a decreasing domain from 5
      ' to 2 rather than a swapped one. Equal inputs give a zero-length domain.
      DA.SetData(0, New Rhino.Geometry.Interval(A, B))
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.primary
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.ComposeInterval_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        ' Saved definitions find this component again by this fixed GUID, so changing it would
        ' stop existing files from resolving the component.
        Return New Guid("{D1A28E95-CF96-4936-BF34-8BF142D731BF}")
      End Get
    End Property
  End Class
End Namespace
