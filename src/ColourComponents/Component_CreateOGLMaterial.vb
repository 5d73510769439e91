' Builds a Rhino display material from three colour inputs, a transparency number and an integer
' shine value, and outputs it wrapped as a Grasshopper material. SolveInstance reads the five
' inputs by index in the order RegisterInputParams declares them. It then rescales shine from
' 0..100 to 0..1 with clamping and passes everything to Rhino.Display.DisplayMaterial.
' Transparency is passed through unchanged, so nothing here holds it to the 0..1 range the input
' description gives.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters

Namespace ColourComponents
Public Class Component_CreateOGLMaterial
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Create Material", "Material", "Create an OpenGL material.", "Display", "Preview")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        ' The order of these five registrations fixes indices 0 to 4, which SolveInstance reads;
        ' HotPink is what an unconnected Kd input supplies.
        pManager.AddColourParameter("Diffuse", "Kd", "Colour of the diffuse channel", GH_ParamAccess.item, Color.HotPink)
        pManager.AddColourParameter("Specular", "Ks", "Colour of the specular highlight", GH_ParamAccess.item, Color.White)
        pManager.AddColourParameter("Emission", "Ke", "Emissive colour of the material", GH_ParamAccess.item, Color.Black)
        pManager.AddNumberParameter("Transparency", "T", "Amount of transparency (0.0 = opaque, 1.0 = transparent", GH_ParamAccess.item, 0.0)
        pManager.AddIntegerParameter("Shine", "S", "Amount of shinyness (0 = none, 1 = low shine, 100 = max shine", GH_ParamAccess.item, 0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddParameter(New Param_OGLShader, "Material", "M", "Resulting material", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        ' These starting values never reach the output: each GetData below either overwrites its
        ' variable or returns early with nothing set.
        Dim clrDiffuse As Color = Color.Gray
        Dim clrSpecular As Color = Color.White
        Dim clrEmission As Color = Color.Black
        Dim dblTransparency As Double = 0.0
        Dim intShine As Integer = 0

        If Not DA.GetData(Of Color)(0, clrDiffuse) Then Return
        If Not DA.GetData(Of Color)(1, clrSpecular) Then Return
        If Not DA.GetData(Of Color)(2, clrEmission) Then Return
        If Not DA.GetData(Of Double)(3, dblTransparency) Then Return
        If Not DA.GetData(Of Integer)(4, intShine) Then Return


        ' Shine is divided by 100 and then clamped to 0..1: 50 gives 0.5, 250 gives 2.5 and then
        ' 1.0, and -10 gives -0.1 and then 0.0.
        Dim dblShine As Double = intShine / 100.0
        If (dblShine < 0) Then dblShine = 0.0
        If (dblShine > 1) Then dblShine = 1.0

        ' The arguments run diffuse, specular, ambient, emission, so Kd, Ks and Ke land in
        ' diffuse, specular and emission, with ambient fixed to black.
        Dim dm As New Rhino.Display.DisplayMaterial(clrDiffuse, clrSpecular, Color.Black, clrEmission, dblShine, dblTransparency)

        DA.SetData(0, New GH_Material(dm))
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Grasshopper matches saved documents to this class by this GUID, so changing it
            ' orphans instances already placed in existing files.
            Return New Guid("{76975309-75A6-446a-AFED-F8653720A9F2}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.CreateShader_24x24
        End Get
    End Property
End Class
End Namespace
