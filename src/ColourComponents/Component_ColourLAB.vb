' Builds one colour from alpha, L, a and b numbers in CIE L*ab terms, reading four inputs whose
' defaults are 1.0, 0.0, 1.0 and 0.5. The solve stops on any missing or invalid value. It then
' constructs a Rhino L*ab colour and converts it to a System.Drawing colour for the single output.
' No channel is clamped in this class.
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports Rhino

Namespace ColourComponents
  Public Class Component_ColourLAB
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Colour L*ab", "L*AB", "Create a colour from floating point {CIE L*ab} channels.", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Alpha", "A", "Alpha channel (alpha is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("Luminance", "L", "Luminance channel (luminance is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("A", "A", "First colour channel (A is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("B", "B", "Opposing colour channel (B is defined in the range {0.0 to 1.0})", GH_ParamAccess.item, 0.5)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      ' VB identifiers ignore case, so the a channel is held in aVal to keep it apart from the
      ' alpha variable A.
      Dim A As Double = Double.NaN, L As Double = Double.NaN, aVal As Double = Double.NaN, B As Double = Double.NaN

      If (Not DA.GetData(0, A)) Then Return
      If (Not DA.GetData(1, L)) Then Return
      If (Not DA.GetData(2, aVal)) Then Return
      If (Not DA.GetData(3, B)) Then Return

      ' A NaN, infinite or unset channel stops the solve here and leaves the output empty.
      If (Not RhinoMath.IsValidDouble(A)) Then Return
      If (Not RhinoMath.IsValidDouble(L)) Then Return
      If (Not RhinoMath.IsValidDouble(aVal)) Then Return
      If (Not RhinoMath.IsValidDouble(B)) Then Return

      ' The arguments run alpha, L, a, b, matching the input slot order rather than the order of
      ' letters in the L*ab name.
      Dim newColour As New Display.ColorLAB(A, L, aVal, B)
      Dim C As Color = newColour
      DA.SetData(0, C)
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        ' The primary flag is combined with obscure, so the component shares the primary section
        ' but also carries the obscure flag.
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{F922ED44-6E4A-44a0-8B4B-4B4A46BDFE29}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.CieLAB_24x24
      End Get
    End Property
  End Class
End Namespace
