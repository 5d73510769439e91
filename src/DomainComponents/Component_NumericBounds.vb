' Finds the smallest and largest numbers in a list and outputs the domain spanning them, skipping
' null and invalid entries. An empty list gives no output. A list whose entries are all skipped
' gives an unset interval instead.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports System.Linq

Namespace DomainComponents
  Public Class Component_NumericBounds
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Bounds", "Bnd", "Create a numeric domain which encompasses a list of numbers.", "Maths", "Domain")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Numbers", "N", "Numbers to include in Bounds", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddIntervalParameter("Domain", "I", "Numeric Domain between the lowest and highest numbers in {N}", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim L As List(Of GH_Number) = New List(Of GH_Number)
      If Not DA.GetDataList(Of GH_Number)(0, L) Then Return

      ' Weed out rubbish
      If L.Count = 0 Then Return

      ' The minimum starts at the largest double and the maximum at the most negative one, so the
      ' first valid number replaces both. For example, 3, null, −1, 7 ends with −1 and 7.
      Dim mn, mx As Double
      mn = Double.MaxValue
      mx = Double.MinValue
      ' hasAny records whether any entry survived the filter. If none did, the starting extremes
      ' would otherwise be turned into a meaningless interval.
      Dim hasAny As Boolean = False
      For Each n As GH_Number In L
        ' Weed out empty elements
        If n Is Nothing Then
          Continue For
        End If
        If Not n.IsValid Then
          Continue For
        End If

        ' Store value
        hasAny = True
        mn = Math.Min(mn, n.Value)
        mx = Math.Max(mx, n.Value)
      Next

      If Not hasAny Then
        DA.SetData(0, New GH_Interval(Interval.Unset))
      Else
        ' Here mn never exceeds mx, so the output domain always runs from low to high.
        DA.SetData(0, New GH_Interval(New Interval(mn, mx)))
      End If
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.secondary
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.NumericBounds_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{F44B92B0-3B5B-493a-86F4-FD7408C3DAF3}")
      End Get
    End Property
  End Class
End Namespace
