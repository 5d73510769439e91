' Tests whether a number lies within a domain, which defaults to 0 to 1, and reports how far
' outside it falls. A value inside gives True with a deviation of zero. A value outside gives
' False and its distance to the nearer end of the domain.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace DomainComponents
  Public Class Component_Includes
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Includes", "Inc", "Test a numeric value to see if it is included in the domain", "Maths", "Domain")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.secondary Or Grasshopper.Kernel.GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{F217F873-92F1-47ae-AD71-CA3C5A45C3F8}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.DomainIncludes_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Value", "V", "Value to test for inclusion", GH_ParamAccess.item)
      pManager.AddIntervalParameter("Domain", "D", "Domain to test with", GH_ParamAccess.item, New Rhino.Geometry.Interval(0, 1))
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddBooleanParameter("Includes", "I", "True if the value is included in the domain", GH_ParamAccess.item)
      pManager.AddNumberParameter("Deviation", "D", "Distance between the value and the nearest value inside the domain", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim dom As GH_Interval = Nothing
      Dim val As Double
      If Not DA.GetData(Of Double)(0, val) Then Return
      If Not DA.GetData(Of GH_Interval)(1, dom) Then Return

      ' Perform calculation.
      If (dom.Value.IncludesParameter(val)) Then
        DA.SetData(0, New GH_Boolean(True))
        DA.SetData(1, New GH_Number(0))
      Else
        DA.SetData(0, New GH_Boolean(False))
        ' Measuring against Min and Max rather than T0 and T1 makes the distance independent of
        ' the domain's direction. For example, 1.3 in the domain 0 to 1 gives min(1.3, 0.3) = 0.3,
        ' and −0.2 gives 0.2.
        DA.SetData(1, New GH_Number(Math.Min(Math.Abs(val - dom.Value.Min), Math.Abs(val - dom.Value.Max))))
      End If
    End Sub
  End Class
End Namespace
