' Builds one colour from four fractional numbers: alpha, red, green and blue. Alpha defaults to
' 1.0 and the colour channels default to 0.0. The inputs are read as GH_Number wrappers so that
' each can be checked with IsValid before use, and the raw double values then go to
' ColourUtil.ColourFromARGB. Any scaling from fractions to channel bytes, and any handling of
' values outside 0..1, belongs to that helper.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace ColourComponents
  Public Class Component_ColourRGB_Fractional
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Colour RGB (f)", "fRGB", "Create a colour from floating point {RGB} channels.", "Display", "Colour")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Alpha", "A", "Alpha channel (1.0 = opaque)", GH_ParamAccess.item, 1.0)
      pManager.AddNumberParameter("Red", "R", "Red channel", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Green", "G", "Green channel", GH_ParamAccess.item, 0.0)
      pManager.AddNumberParameter("Blue", "B", "Blue channel", GH_ParamAccess.item, 0.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddColourParameter("Colour", "C", "Resulting colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      Dim A As GH_Number = Nothing, R As GH_Number = Nothing, G As GH_Number = Nothing, B As GH_Number = Nothing
      If (Not DA.GetData(0, A)) Then Return
      If (Not DA.GetData(1, R)) Then Return
      If (Not DA.GetData(2, G)) Then Return
      If (Not DA.GetData(3, B)) Then Return

      ' A wrapper that fails IsValid stops the solve before ColourFromARGB is called, leaving the
      ' output empty.
      If (Not A.IsValid) Then Return
      If (Not R.IsValid) Then Return
      If (Not G.IsValid) Then Return
      If (Not B.IsValid) Then Return

      ' .Value unwraps each GH_Number to its double, so the helper receives plain numbers in
      ' alpha, red, green, blue order.
      DA.SetData(0, ColourUtil.ColourFromARGB(A.Value, R.Value, G.Value, B.Value))
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{F35132C0-C298-4b9c-B446-42E960F52677}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.ARGB_Fractional_24x24
      End Get
    End Property
  End Class
End Namespace
