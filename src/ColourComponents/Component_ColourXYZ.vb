' Builds one colour from alpha and CIE 1931 X, Y and Z stimulus numbers. Alpha defaults to 1.0 and
' the stimuli to 0.0. The solve reads the four inputs and returns early if any is missing or fails
' RhinoMath.IsValidDouble. It then constructs a Rhino XYZ colour and converts it to a
' System.Drawing colour. No range check or clamping is applied in this class.
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports Rhino

Namespace ColourComponents
  Public Class Component_ColourXYZ
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Colour XYZ", "XYZ", "Create a colour from floating point {XYZ} channels (CIE 1931 spec).", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Alpha", "A", "Alpha channel (alpha is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("X", "X", "X stimulus (X is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Y", "Y", "Y stimulus (y is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Z", "Z", "Z stimulus (Z is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      ' Each channel starts as NaN, but a failed read returns before it is used, so no NaN reaches
      ' the constructor.
      Dim A As Double = Double.NaN, X As Double = Double.NaN, Y As Double = Double.NaN, Z As Double = Double.NaN

      If (Not DA.GetData(0, A)) Then Return
      If (Not DA.GetData(1, X)) Then Return
      If (Not DA.GetData(2, Y)) Then Return
      If (Not DA.GetData(3, Z)) Then Return

      ' A NaN, infinite or unset channel ends the solve, and no colour is built from it.
      If (Not RhinoMath.IsValidDouble(A)) Then Return
      If (Not RhinoMath.IsValidDouble(X)) Then Return
      If (Not RhinoMath.IsValidDouble(Y)) Then Return
      If (Not RhinoMath.IsValidDouble(Z)) Then Return

      Dim newColour As New Display.ColorXYZ(A, X, Y, Z)
      ' The implicit conversion from the Rhino XYZ type produces the Color sent to output 0.
      Dim C As Color = newColour
      DA.SetData(0, C)
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        ' The component shares the primary section with the obscure flag set, like the L*ab and
        ' LCH components.
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{77185DC2-2F18-469d-9686-00F5B6049195}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.XYZColor_24x24
      End Get
    End Property
  End Class
End Namespace
