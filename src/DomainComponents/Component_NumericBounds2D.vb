' Computes the rectangle in the XY plane that encloses a list of points and outputs it as a
' two-dimensional domain. The X range is the first interval and the Y range the second. Z
' coordinates are ignored, and null or invalid points are skipped. Unlike the one-dimensional
' bounds component, a list with no usable point produces no output at all rather than an unset
' domain.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports System.Linq

Namespace DomainComponents
  Public Class Component_NumericBounds2D
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Bounds 2D", "Bnd", "Create a numeric two-dimensional domain which encompasses a list of coordinates.", "Maths", "Domain")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddPointParameter("Coordinates", "C", "Two dimensional coordinates to include in Bounds", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddInterval2DParameter("Domain", "I", "Numeric two-dimensional domain between the lowest and highest numbers in {N.x ; N.y}", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim L As List(Of GH_Point) = New List(Of GH_Point)
      ' An empty list ends the solve before any bounds are computed, leaving the output empty.
      If Not DA.GetDataList(Of GH_Point)(0, L) Then Return

      ' Weed out rubbish
      If L.Count = 0 Then Return

      ' Construct bounds
      Dim minx As Double = Double.MaxValue
      Dim maxx As Double = Double.MinValue
      Dim miny As Double = Double.MaxValue
      Dim maxy As Double = Double.MinValue
      ' Each bound starts at the opposite extreme, so the first valid point sets all four. For
      ' example, points (1, 5, 9) and (4, −2, 0) give X 1 to 4 and Y −2 to 5, with the Z values
      ' dropped.
      For Each n As GH_Point In L
        ' Remove spurious items
        If n Is Nothing Then
          Continue For
        End If
        If Not n.IsValid Then
          Continue For
        End If

        ' Store values
        minx = Math.Min(minx, n.Value.X)
        maxx = Math.Max(maxx, n.Value.X)
        miny = Math.Min(miny, n.Value.Y)
        maxy = Math.Max(maxy, n.Value.Y)
      Next
      ' Only null or invalid points leave the bounds untouched, and give no output.
      If minx > maxx Then Return

      ' Pack values
      DA.SetData(0, New UVInterval(New Interval(minx, maxx), _
                                   New Interval(miny, maxy)))
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.quarternary Or Grasshopper.Kernel.GH_Exposure.obscure
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.CoordinateBounds_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{DD53B24C-003A-4a04-B185-A44D91633CBE}")
      End Get
    End Property
  End Class
End Namespace
