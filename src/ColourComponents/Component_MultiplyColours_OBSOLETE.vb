' Multiplies two colours channel by channel, alpha included, after mapping each 0..255 channel
' into 0..1. The four products, each also in 0..1, go to ColourUtil.ColourFromARGB for the single
' output. The component is hidden from the toolbar.
Namespace ColourComponents
Public Class Component_MultiplyColours_OBSOLETE
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
        MyBase.New("Multiplication", "Mul", "Perform colour multiplication.", "Vector", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddColourParameter("Colour A", "A", "First colour", Grasshopper.Kernel.GH_ParamAccess.item)
        pManager.AddColourParameter("Colour B", "B", "Second colour", Grasshopper.Kernel.GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddColourParameter("Colour", "C", "Resulting colour", Grasshopper.Kernel.GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim colourA As Grasshopper.Kernel.Types.GH_Colour = Nothing
        Dim colourB As Grasshopper.Kernel.Types.GH_Colour = Nothing

        ' If either colour is missing, the solve returns with the output unset.
        If Not DA.GetData(0, colourA) Then Return
        If Not DA.GetData(1, colourB) Then Return

        Dim aA As Integer = colourA.Value.A
        Dim rA As Integer = colourA.Value.R
        Dim gA As Integer = colourA.Value.G
        Dim bA As Integer = colourA.Value.B

        Dim aB As Integer = colourB.Value.A
        Dim rB As Integer = colourB.Value.R
        Dim gB As Integer = colourB.Value.G
        Dim bB As Integer = colourB.Value.B

        ' Scaling both operands to 0..1 before multiplying keeps each product in 0..1, so
        ' multiplying by white (255 on every channel) leaves a colour's fractions unchanged.
        Dim conversion As Double = 1.0 / 255.0

        Dim aC As Double = conversion * aA * (conversion * aB)
        ' Example: R values 200 and 100 give 0.784 × 0.392 ≈ 0.308; alpha values 255 and 128 give
        ' 1.0 × 0.502 ≈ 0.502.
        Dim rC As Double = conversion * rA * (conversion * rB)
        Dim gC As Double = conversion * gA * (conversion * gB)
        Dim bC As Double = conversion * bA * (conversion * bB)

        DA.SetData(0, MathComponents.ColourComponents.ColourUtil.ColourFromARGB(aC, rC, gC, bC))
    End Sub

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            ' Hidden keeps the component off the toolbar, while documents that already contain it
            ' still load through its GUID.
            Return Grasshopper.Kernel.GH_Exposure.hidden
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{035BF8A7-B9E0-4e37-B031-4567BC60D047}")
        End Get
    End Property
End Class
End Namespace
