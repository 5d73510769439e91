' Splits one text at any of a set of separator characters and outputs the pieces as a list. Both
' the text and the separators are required; if either is missing, there is no output.
Imports System.Collections.Generic
Imports System.Drawing

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.GUI
Imports Rhino.Geometry

Namespace StringComponents
  Public Class Component_TextSplit
    Inherits GH_Component
    Implements IGH_InitCodeAware

    Public Sub New()
      MyBase.New("Text Split", "Split", "Split some text into fragments using separators", "Sets", "Text")
    End Sub

    Public Sub SetInitCode(ByVal code As String) Implements Kernel.IGH_InitCodeAware.SetInitCode
      ' Init code goes to the separator input (C).
      AssignInitCodeToInputParameter(1, code)
    End Sub
    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringSplit_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{04887D01-504C-480e-B2A2-01EA19CC5922}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text to split.", GH_ParamAccess.item)
      pManager.AddTextParameter("Separators", "C", "Separator characters.", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Result", "R", "Resulting text fragments", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      Dim text As String = Nothing
      Dim sep As String = Nothing
      If Not DA.GetData(0, text) Then Return
      If Not DA.GetData(1, sep) Then Return

      ' Each character of the separator text acts as its own separator, and empty pieces are kept.
      ' For example, "a;b,,c" with ";," gives "a", "b", "", "c".
      DA.SetDataList(0, text.Split(sep.ToCharArray(), StringSplitOptions.None))
    End Sub
  End Class
End Namespace
