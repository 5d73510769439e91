' Builds one colour from alpha, luminance, chroma and hue numbers in CIE LCH terms, whose defaults
' are 1.0, 0.0, 1.0 and 0.5. The solve stops on any missing or invalid input. It then constructs a
' Rhino LCH colour and converts it to a System.Drawing colour. Unlike the HSL component, this one
' passes hue on without wrapping it into 0..1.
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports Rhino

Namespace ColourComponents
  Public Class Component_ColourLCH
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Colour LCH", "LCH", "Create a colour from floating point {CIE LCH} channels.", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Alpha", "A", "Alpha channel (alpha is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("Luminance", "L", "Luminance channel (luminance is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Chroma", "C", "Chromaticity channel (chroma is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("Hue", "H", "Hue channel (hue is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.5)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      ' Chroma is spelled out because VB ignores case and C already names the output colour below.
      Dim A As Double = Double.NaN, L As Double = Double.NaN, Chroma As Double = Double.NaN, H As Double = Double.NaN

      If (Not DA.GetData(0, A)) Then Return
      If (Not DA.GetData(1, L)) Then Return
      If (Not DA.GetData(2, Chroma)) Then Return
      If (Not DA.GetData(3, H)) Then Return

      ' RhinoMath.IsValidDouble fails for NaN, infinities and Rhino's unset value, and any of
      ' these leaves the output empty.
      If (Not RhinoMath.IsValidDouble(A)) Then Return
      If (Not RhinoMath.IsValidDouble(L)) Then Return
      If (Not RhinoMath.IsValidDouble(Chroma)) Then Return
      If (Not RhinoMath.IsValidDouble(H)) Then Return

      ' The argument order alpha, L, C, H mirrors the input slot order.
      Dim newColour As New Display.ColorLCH(A, L, Chroma, H)
      Dim C As Color = newColour
      DA.SetData(0, C)
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        ' The flags combine the primary section with obscure, as in the L*ab and XYZ components.
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{75A07554-8A2C-4d87-81B9-D854F498509D}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.CieLCH_24x24
      End Get
    End Property
  End Class
End Namespace
