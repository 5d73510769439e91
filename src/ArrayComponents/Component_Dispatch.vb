' Splits a list into two lists using a repeating boolean pattern. Item j goes to List A when
' pattern entry j mod P.Count is true and to List B otherwise. Both inputs and outputs use list
' access, so each solution fills both targets at once. The pattern defaults to {True, False},
' which alternates items between A and B.
Option Strict On

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports System.Collections.Generic

Namespace ArrayComponents
Public Class Component_Dispatch
  Inherits GH_Component

  Public Sub New()
    MyBase.New("Dispatch", _
               "Dispatch", _
               "Dispatch the items in a list into two target lists.", _
               "Sets", _
               "List")
  End Sub

#Region "Inputs"
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddGenericParameter("List", "L", "List to filter", GH_ParamAccess.list)
    pManager.AddBooleanParameter("Dispatch pattern", "P", "Dispatch pattern", GH_ParamAccess.list)

    ' Input 1 is the pattern just registered. Its persistent data True, False is used when nothing
    ' is connected, giving alternating dispatch.
    CType(Params.Input(1), Parameters.Param_Boolean).SetPersistentData(True, False)
  End Sub
#End Region

#Region "Outputs"
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddGenericParameter("List A", "A", "Dispatch target for True values", GH_ParamAccess.list)
    pManager.AddGenericParameter("List B", "B", "Dispatch target for False values", GH_ParamAccess.list)
  End Sub
#End Region

#Region "Main solution"
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

#Region "Unpack parameters"
    ' Check input list
    Dim L As New List(Of IGH_Goo)
    If Not DA.GetDataList(0, L) Then Return

    ' Check dispatch pattern
    Dim P As New List(Of Boolean)
    ' If either input list cannot be collected, the solution ends before either output is set.
    If Not DA.GetDataList(1, P) Then Return

    ' Validate input
    If L.Count = 0 Then Return
    ' An empty pattern would make P(i) fail on the first item, so the solution stops here. An
    ' empty list likewise produces no outputs.
    If P.Count = 0 Then Return
#End Region

#Region "Execute"
    ' Initialize variables
    Dim i As Integer = 0

    ' Initialize target lists
    Dim A As New List(Of IGH_Goo)
    Dim B As New List(Of IGH_Goo)

    ' Start dispatching
    For j = 0 To L.Count - 1
      ' i cycles independently of j, which lets a short pattern repeat over a long list. For
      ' example, L = {a,b,c,d,e} and P = {True,True,False} gives i = 0,1,2,0,1, so A = {a,b,d,e}
      ' and B = {c}.
      If P(i) Then A.Add(L(j)) Else B.Add(L(j))

      ' Cycle through P
      i += 1 : If i >= P.Count Then i = 0
    Next
#End Region

#Region "Return"
    ' Both outputs are always set once the loop runs, so one of them can be an empty list, for
    ' instance when every pattern entry is False.
    DA.SetDataList(0, A)
    DA.SetDataList(1, B)
#End Region

  End Sub
#End Region

#Region "Returns"
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.secondary Or GH_Exposure.obscure
    End Get
  End Property
  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.BooleanSplit_24x24
    End Get
  End Property
  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{d8332545-21b2-4716-96e3-8559a9876e17}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription As String
    Get
      ' The worked example in the help text uses the default pattern {True, False}, so
      ' even-indexed items go to A and odd-indexed items go to B.
      Return Me.Description & " List dispatching is very similar to the [Cull Pattern] component, with the exception that both lists are provided as outputs." & _
        "<BR><BR>" & vbCrLf & _
        "Input:<BR><BR>" & vbCrLf & _
        "List = {<i>A, B, C, D, E, F, G, H, I, J, K, L, M, N</i>}<BR>" & vbCrLf & _
        "Dispatch pattern = {<i>True, False</i>}<BR><BR>" & vbCrLf & _
        "Result:<BR><BR>" & vbCrLf & _
        "List A = {A, C, E, G, I, K, M</i>}<BR>" & vbCrLf & _
        "List B = {B, D, F, H, J, L, N</i>}"
    End Get
  End Property

#End Region

End Class
End Namespace
