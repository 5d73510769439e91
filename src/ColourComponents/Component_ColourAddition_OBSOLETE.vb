' Adds two colours channel by channel, summing alpha, red, green and blue as integers and passing
' the four sums to ColourUtil.ColourFromARGB for the single output. The hidden exposure keeps it
' off the toolbar, while the fixed GUID still lets saved definitions find it.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace ColourComponents
  Public Class Component_ColourAddition_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Addition", "Add", "Perform colour addition.", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddColourParameter("Colour A", "A", "First colour", GH_ParamAccess.item)
      pManager.AddColourParameter("Colour B", "B", "Second colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      Dim A As GH_Colour = Nothing, B As GH_Colour = Nothing
      ' If either colour input yields no data, the solve returns early and the output stays empty
      ' for this iteration.
      If (Not DA.GetData(0, A)) Then Return
      If (Not DA.GetData(1, B)) Then Return

      Dim aA As Integer = A.Value.A, aR As Integer = A.Value.R, aG As Integer = A.Value.G, aB As Integer = A.Value.B
      Dim bA As Integer = B.Value.A, bR As Integer = B.Value.R, bG As Integer = B.Value.G, bB As Integer = B.Value.B

      ' Sums are not limited here: an alpha of 200 plus 100 gives 300, and any range handling is
      ' left to ColourFromARGB.
      Dim rA As Integer = aA + bA
      Dim rR As Integer = aR + bR
      Dim rG As Integer = aG + bG
      Dim rB As Integer = aB + bB

      DA.SetData(0, ColourUtil.ColourFromARGB(rA, rR, rG, rB))
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        ' Saved definitions refer to the component by this GUID, so changing it stops existing
        ' files from locating it.
        Return New Guid("{60327CA4-C548-40e6-A11F-3C6759582F13}")
      End Get
    End Property
  End Class
End Namespace
