' Breaks one text into its characters and outputs two parallel lists: each character as
' one-character text, and its numeric character code at the same position.
Imports System.Collections.Generic

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Rhino.Geometry

Namespace StringComponents
  Public Class Component_TextToChars
    Inherits GH_Component
    Implements IGH_InitCodeAware

    Public Sub New()
      MyBase.New("Characters", "Chars", "Break text into individual characters", "Sets", "Text")
    End Sub

    Public Sub SetInitCode(ByVal code As String) Implements Kernel.IGH_InitCodeAware.SetInitCode
      ' Init code goes to the text input.
      AssignInitCodeToInputParameter(0, code)
    End Sub
    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringToChars_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{86503240-D884-43f9-9323-EFE30488A6E1}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text to split.", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Result", "C", "Resulting characters", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Unicode", "U", "Unicode value of character", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      'input
      Dim text As String = Nothing

      'collect
      If Not DA.GetData(0, text) Then Return

      'process
      Dim chars As New List(Of String)
      Dim codes As New List(Of Integer)
      For Each c As Char In text
        ' Each Char becomes a one-character string when it is added to the list of strings.
        chars.Add(c)
        ' AscW returns the UTF-16 code unit; for example, "A" gives 65. A character outside the
        ' Basic Multilingual Plane appears as two surrogate entries in both lists.
        codes.Add(AscW(c))
      Next


      'output
      DA.SetDataList(0, chars)
      ' Both lists come from the same loop, so index n of each describes the same character.
      DA.SetDataList(1, codes)
    End Sub
  End Class
End Namespace
