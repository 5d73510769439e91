' Joins a list of text fragments into one string, placing an optional separator between them. An
' empty list produces no output, and a missing separator means the fragments are joined directly.
Imports System.Collections.Generic

Imports Grasshopper
Imports Grasshopper.Kernel


Imports Rhino.Geometry

Namespace StringComponents
  Public Class Component_TextJoin
    Inherits GH_Component
    Implements IGH_InitCodeAware

    Public Sub New()
      MyBase.New("Text Join", "Join", "Join a collection of text fragments into one", "Sets", "Text")
    End Sub

    Public Sub SetInitCode(ByVal code As String) Implements Kernel.IGH_InitCodeAware.SetInitCode
      ' Init code goes to the separator input (J).
      AssignInitCodeToInputParameter(1, code)
    End Sub
    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.JoinStrings_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{1274D51A-81E6-4ccf-AD1F-0EDF4C769CAC}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text fragments to join.", GH_ParamAccess.list)
      pManager.AddTextParameter("Join", "J", "Fragment separator.", GH_ParamAccess.item)
      pManager.Param(1).Optional = True
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Result", "R", "Resulting text", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      'input
      Dim text As New List(Of String)
      Dim join As String = Nothing

      'collect
      If Not DA.GetDataList(0, text) Then Return
      ' The separator is optional, so a missing value does not stop the solve.
      DA.GetData(1, join)

      ' An empty list gives no result at all, rather than empty text.
      If text.Count = 0 Then Return

      'process
      If join Is Nothing Then join = String.Empty
      ' A null separator becomes empty. For example, "a", "b", "c" joined with ", " give "a, b,
      ' c", and with no separator they give "abc".
      Dim result As String = String.Join(join, text.ToArray())

      'output
      DA.SetData(0, result)
    End Sub
  End Class
End Namespace
