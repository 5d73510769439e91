' Builds one colour from alpha, hue, saturation and luminance numbers, whose defaults are 1.0,
' 0.0, 1.0 and 0.5. The solve reads the four inputs and stops on a missing or invalid value. It
' wraps hue into 0..1, then builds a Rhino HSL colour and converts it to a System.Drawing colour.
' Only hue is wrapped; alpha, saturation and luminance go to the Rhino type as given.
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports Rhino

Namespace ColourComponents
  Public Class Component_ColourHSL
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Colour HSL", "HSL", "Create a colour from floating point {HSL} channels.", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Alpha", "A", "Alpha channel (alpha is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("Hue", "H", "Hue channel (hue is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Saturation", "S", "Saturation channel (saturation is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("Luminance", "L", "Luminance channel (luminance is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.5)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      Dim A As Double = Double.NaN, H As Double = Double.NaN, S As Double = Double.NaN, L As Double = Double.NaN
      If (Not DA.GetData(0, A)) Then Return
      If (Not DA.GetData(1, H)) Then Return
      If (Not DA.GetData(2, S)) Then Return
      If (Not DA.GetData(3, L)) Then Return

      ' An invalid channel ends the solve with nothing written to the output.
      If (Not RhinoMath.IsValidDouble(A)) Then Return
      If (Not RhinoMath.IsValidDouble(H)) Then Return
      If (Not RhinoMath.IsValidDouble(S)) Then Return
      If (Not RhinoMath.IsValidDouble(L)) Then Return

      'wrap out-of-bounds input values to the 0.0~1.0 range'
      If (H < 0.0 OrElse H > 1.0) Then H = H Mod 1.0
      ' VB Mod keeps the sign of the dividend, so -0.25 Mod 1.0 stays -0.25 and this step lifts it
      ' to 0.75. An input of 1.25 becomes 0.25, while exactly 1.0 is left as it is.
      If (H < 0.0) Then H += 1.0

      Dim newColour As New Display.ColorHSL(A, H, S, L)
      ' The implicit conversion from the Rhino HSL type yields the Color written to the output.
      Dim C As Color = newColour
      DA.SetData(0, C)
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{A45D68B3-C299-4b17-BDAE-7975F216CEC6}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.AHSV_24x24
      End Get
    End Property
  End Class
End Namespace
