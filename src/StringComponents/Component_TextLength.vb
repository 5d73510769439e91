' Outputs the number of characters in a text input, or 0 when the text is null.
Imports Grasshopper.Kernel

Namespace StringComponents
Public Class Component_TextLength
  Inherits GH_Component

  Public Sub New()
    MyBase.New("Text Length", "Len", "Get the length (character count) of some text", "Sets", "Text")
  End Sub

  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.primary Or GH_Exposure.obscure
    End Get
  End Property
  Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
    Get
      Return My.Resources.StringLength_24x24
    End Get
  End Property
  Public Overrides ReadOnly Property ComponentGuid() As System.Guid
    Get
      ' Grasshopper uses this GUID to identify the component in saved documents, so it must stay
      ' fixed.
      Return New Guid("{DCA05F6F-E3D9-42e3-B3BB-EB20363FB335}")
    End Get
  End Property
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddTextParameter("Text", "T", "Text to measure.", GH_ParamAccess.item)
  End Sub
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddIntegerParameter("Length", "L", "Number of characters", GH_ParamAccess.item)
  End Sub
  Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)
    Dim txt As String = Nothing
    ' Without a value, nothing is output for this iteration.
    If Not DA.GetData(0, txt) Then Return

    ' A null string gives 0 rather than failing on Length.
    If txt Is Nothing Then
      DA.SetData(0, 0)
    Else
      ' Length counts UTF-16 code units, so a character outside the Basic Multilingual Plane adds
      ' 2.
      DA.SetData(0, txt.Length)
    End If
  End Sub
End Class
End Namespace
