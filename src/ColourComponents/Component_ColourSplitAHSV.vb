' Splits one colour into four numbers, alpha, hue, saturation and value, each scaled to 0..1.
' Alpha and hue come straight from the System.Drawing colour. Saturation and value are computed
' from the largest and smallest of the red, green and blue bytes. The outputs are written in slot
' order 0 to 3.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace ColourComponents
    Public Class Component_ColourSplitAHSV
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Split AHSV", "AHSV", "Split a colour into floating point {AHSV} channels", "Display", "Colour")
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddColourParameter("Colour", "C", "Input colour", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Alpha", "A", "Alpha channel", GH_ParamAccess.item)
            pManager.AddNumberParameter("Hue", "H", "Hue", GH_ParamAccess.item)
            pManager.AddNumberParameter("Saturation", "S", "Saturation", GH_ParamAccess.item)
            pManager.AddNumberParameter("Value", "V", "Value (Brightness)", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim C As GH_Colour = Nothing
            ' Without a colour the solve returns early and all four outputs stay empty.
            If (Not DA.GetData(0, C)) Then Return

            ' Dividing the alpha byte by 255.0 gives a double, so 255 maps to 1.0 and 128 to about
            ' 0.502.
            DA.SetData(0, C.Value.A / 255.0)
            ' Color.GetHue returns degrees from 0 up to 360, so dividing by 360 maps pure green at
            ' 120 degrees to about 0.333. Greys, including black and white, report a hue of 0.
            DA.SetData(1, CDbl(C.Value.GetHue()) / 360.0)
            ' HSV saturation is (max - min) / max of the RGB channels, 0 for black, so the pastel
            ' 255,200,200 gives about 0.216.
            Dim max As Integer = Math.Max(C.Value.R, Math.Max(C.Value.G, C.Value.B))
            ' max and min stay integers, so max - min is exact, and the conversion to double
            ' happens only at the division.
            Dim min As Integer = Math.Min(C.Value.R, Math.Min(C.Value.G, C.Value.B))
            DA.SetData(2, If(max = 0, 0.0, (max - min) / CDbl(max)))
            ' HSV value is the largest RGB channel on a 0..1 scale, so pure red gives 1.0.
            DA.SetData(3, max / 255.0)
        End Sub

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.secondary
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{D84D2C2A-2813-4667-AFB4-46642581E5F9}")
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.SplitAHSV_24x24
            End Get
        End Property
    End Class
End Namespace
