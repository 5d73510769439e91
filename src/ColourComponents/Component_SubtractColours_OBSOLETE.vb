' Subtracts one colour from another channel by channel, alpha included, as plain integer
' differences of the 0..255 values. The four differences go to ColourUtil.ColourFromARGB for the
' single output. Nothing in this method clamps them, so each can range from -255 to 255. The
' component is hidden from the toolbar.
Namespace ColourComponents
Public Class Component_SubtractColours_OBSOLETE
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
        MyBase.New("Subtraction", "Sub", "Perform colour subtraction.", "Vector", "Colour")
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

        ' Both inputs must arrive; if either GetData fails, the solve returns with the output
        ' unset.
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

        ' Example: R 200 minus 50 gives 150, 50 minus 200 gives -150, and two opaque colours give
        ' an alpha of 255 - 255 = 0.
        Dim aC As Integer = aA - aB
        Dim rC As Integer = rA - rB
        Dim gC As Integer = gA - gB
        Dim bC As Integer = bA - bB

        ' Unlike the multiplication component, integers on the 0..255 scale are passed here, not
        ' 0..1 fractions.
        DA.SetData(0, MathComponents.ColourComponents.ColourUtil.ColourFromARGB(aC, rC, gC, bC))
    End Sub

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return Grasshopper.Kernel.GH_Exposure.hidden
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Saved documents find this class by this GUID, so it must stay fixed.
            Return New Guid("{0C80D9C0-D8B3-4817-B8E1-6214D443704B}")
        End Get
    End Property
End Class
End Namespace
