' Removes whitespace from the start and/or end of a text, controlled by two Boolean inputs that
' both default to True. The text is trimmed in place, one end at a time, and the result is output.
Imports Grasshopper
Imports Grasshopper.Kernel


Imports Rhino.Geometry

Namespace StringComponents
  Public Class Component_TextTrim
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Text Trim", "Trim", "Remove whitespace characters from the start and end of some text.", "Sets", "Text")
    End Sub

    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        Return GH_Exposure.secondary Or GH_Exposure.obscure
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringTrim_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{E4CB7168-5E32-4c54-B425-5A31C6FD685A}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text to split.", GH_ParamAccess.item)
      ' Both flags default to True, so an unconnected component trims both ends.
      pManager.AddBooleanParameter("Start", "S", "Trim whitespace at start.", GH_ParamAccess.item, True)
      pManager.AddBooleanParameter("End", "E", "Trim whitespace at end.", GH_ParamAccess.item, True)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Result", "R", "Trimmed text.", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      Dim text As String = Nothing
      Dim doStart As Boolean = False
      Dim doEnd As Boolean = False

      If Not DA.GetData(0, text) Then Return
      If Not DA.GetData(1, doStart) Then Return
      If Not DA.GetData(2, doEnd) Then Return

      ' Without arguments, TrimStart and TrimEnd remove Unicode whitespace, including tabs and
      ' line breaks. For example, "  hi \n" becomes "hi" when both flags are set.
      If doStart Then text = text.TrimStart()
      If doEnd Then text = text.TrimEnd()

      DA.SetData(0, text)
    End Sub
  End Class
End Namespace
