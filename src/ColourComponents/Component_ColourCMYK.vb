' Builds one colour from four floating-point CMYK inputs, each defaulting to 0.0. The solve reads
' all four numbers and stops if any is missing or not a valid double. It then constructs a Rhino
' display CMYK colour and converts it to a System.Drawing colour for the output. Nothing is
' clamped or wrapped in this class, so out-of-range channels reach the Rhino type unchanged.
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports Rhino

Namespace ColourComponents
  Public Class Component_ColourCMYK
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Colour CMYK", "CMYK", "Create a colour from floating point {CMYK} channels.", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Cyan", "C", "Cyan channel (cyan is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Magenta", "M", "Magenta channel (magenta is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Yellow", "Y", "Yellow channel (yellow is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Key", "K", "Key channel (key is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      ' Each channel starts as NaN, and the early returns below fire before any of these values
      ' could be used.
      Dim C As Double = Double.NaN, M As Double = Double.NaN, Y As Double = Double.NaN, K As Double = Double.NaN

      If (Not DA.GetData(0, C)) Then Return
      If (Not DA.GetData(1, M)) Then Return
      If (Not DA.GetData(2, Y)) Then Return
      If (Not DA.GetData(3, K)) Then Return

      ' RhinoMath.IsValidDouble rejects NaN, infinities and Rhino's unset value, so any of these
      ' ends the solve with no colour written.
      If (Not RhinoMath.IsValidDouble(C)) Then Return
      If (Not RhinoMath.IsValidDouble(M)) Then Return
      If (Not RhinoMath.IsValidDouble(Y)) Then Return
      If (Not RhinoMath.IsValidDouble(K)) Then Return

      Dim newColour As New Display.ColorCMYK(C, M, Y, K)
      ' The assignment relies on the implicit conversion from the Rhino CMYK type to Color, and
      ' the converted value is what the output receives.
      Dim Col As Color = newColour
      DA.SetData(0, Col)
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{17AF01A5-A846-4769-9478-DE1DF65A0AFA}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.CMYK_24x24
      End Get
    End Property
  End Class
End Namespace
