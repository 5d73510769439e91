' Splits an incoming interval into its two stored ends and outputs them as separate Start and End
' numbers, without reordering them.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace DomainComponents
  Public Class Component_DeconstructDomain
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Deconstruct Domain", "DeDomain", "Deconstruct a numeric domain into its component parts.", "Maths", "Domain")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddIntervalParameter("Domain", "I", "Base domain", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Start", "S", "Start of domain", GH_ParamAccess.item)
      pManager.AddNumberParameter("End", "E", "End of domain", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim I As GH_Interval = Nothing
      ' When no interval arrives, GetData fails and both outputs stay empty.
      If Not DA.GetData(Of GH_Interval)(0, I) Then Return

      ' T0 and T1 come out exactly as stored, so a decreasing domain such as 5 to 2 gives Start 5
      ' and End 2. The Min and Max properties would instead give them in sorted order.
      DA.SetData(0, I.Value.T0)
      DA.SetData(1, I.Value.T1)
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.primary
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.DecomposeInterval_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{825EA536-AEBB-41e9-AF32-8BAEB2ECB590}")
      End Get
    End Property
  End Class
End Namespace
