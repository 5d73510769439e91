' Blends two colours by linearly interpolating each ARGB byte with a factor that defaults to 0.5.
' A factor of 0 returns colour A's channels and a factor of 1 returns colour B's. Factors outside
' that range extrapolate, and the results pass unclamped to ColourUtil.ColourFromARGB. The
' component is registered under the Vector category and has hidden exposure.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace ColourComponents
    Public Class Component_InterpolateColours
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Blend Colours", "BlendCol", "Interpolate (blend) between two colours.", "Vector", "Colour")
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddColourParameter("Colour A", "A", "First colour", GH_ParamAccess.item)
            pManager.AddColourParameter("Colour B", "B", "Second colour", GH_ParamAccess.item)
            pManager.AddNumberParameter("Factor", "F", "Interpolation factor", GH_ParamAccess.item, 0.5)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddColourParameter("Colour", "C", "Interpolated colour", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim A As GH_Colour = Nothing, B As GH_Colour = Nothing, F As GH_Number = Nothing
            If (Not DA.GetData(0, A)) Then Return
            If (Not DA.GetData(1, B)) Then Return
            If (Not DA.GetData(2, F)) Then Return
            ' A factor that fails IsValid ends the solve; the two colours get no such check.
            If (Not F.IsValid) Then Return

            'Get the argb components of A'
            Dim aA As Integer = A.Value.A, aR As Integer = A.Value.R, aG As Integer = A.Value.G, aB As Integer = A.Value.B
            'Get the argb components of B'
            Dim bA As Integer = B.Value.A, bR As Integer = B.Value.R, bG As Integer = B.Value.G, bB As Integer = B.Value.B

            'Interpolate argb components'
            Dim rA As Integer = Convert.ToInt32(aA + (F.Value * (bA - aA)))
            ' Each channel is computed as a + F * (b - a). With red going from 255 to 0 at F = 0.5
            ' this gives 127.5, which Convert.ToInt32 rounds to the even value 128.
            Dim rR As Integer = Convert.ToInt32(aR + (F.Value * (bR - aR)))
            Dim rG As Integer = Convert.ToInt32(aG + (F.Value * (bG - aG)))
            Dim rB As Integer = Convert.ToInt32(aB + (F.Value * (bB - aB)))

            ' At F = 1.5 a red going from 100 to 200 reaches 250, and at F = 2 it reaches 300.
            ' Such results are passed to ColourFromARGB without being limited here.
            DA.SetData(0, ColourUtil.ColourFromARGB(rA, rR, rG, rB))
        End Sub

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{8B4DA37D-1124-436a-9DE2-952E4224A220}")
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.InterpolateColours_24x24
            End Get
        End Property
    End Class
End Namespace
