' Copies a run of characters out of text, starting at a zero-based index and optionally limited to
' a count. The start index must fall inside the text; otherwise an error is reported and there is
' no output. A missing count falls back to -1, which means copy everything to the end.
Imports System

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Rhino.Geometry

Namespace StringComponents
  Public Class Component_Fragment
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Text Fragment", "Fragment", "Extract a fragment (subset) of some text", "Sets", "Text")
    End Sub

    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        Return GH_Exposure.secondary Or GH_Exposure.obscure
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.SubString_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{07E0811F-034A-4504-BCA0-2D03B2C46217}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text to operate on.", GH_ParamAccess.item)
      pManager.AddIntegerParameter("Start", "i", "Zero based index of first character to copy.", GH_ParamAccess.item)
      pManager.AddIntegerParameter("Count", "N", "Optional number of characters to copy. If blank, the entire remainder will be copied.", GH_ParamAccess.item)
      pManager.Param(2).Optional = True
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Fragment", "F", "The resulting text fragment", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      Dim text As String = Nothing
      Dim index As Integer = -1
      ' -1 stays in place when the optional count is not connected, and it selects the copy-to-end
      ' branch.
      Dim count As Integer = -1

      If Not DA.GetData(0, text) Then Return
      If Not DA.GetData(1, index) Then Return
      ' The result is ignored because the count is optional.
      DA.GetData(2, count)
      If text Is Nothing Then Return
      If index < 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Start index too low")
        Return
      End If
      ' An index equal to the length is rejected, so empty text always fails here.
      If index >= text.Length Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Start index too high")
        Return
      End If

      ' "Grasshopper" from index 5 with no count gives "hopper". With count 3 it gives "hop",
      ' count 0 gives empty text, and a count past the end stops at the end.
      If count < 0 Then
        ' This branch runs for any negative count, whether the count was left unset or supplied by
        ' the user.
        DA.SetData(0, text.Substring(index))
      Else
        DA.SetData(0, text.Substring(index, Math.Min(count, text.Length - index)))
      End If

    End Sub
  End Class
End Namespace
