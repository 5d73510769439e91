' Rewrites a list by matching each member against a list of search items. Matches are either
' deleted or swapped for the replacement at the same position in a parallel list. SolveInstance
' requires the set and search lists and treats the replacement list as optional, then chooses a
' mode. With no search items the set passes through unchanged. With no replacements the matches
' are deleted. Otherwise the search and replacement lists must have equal counts and matches are
' swapped.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System
Imports System.Collections.Generic

Namespace SetComponents
  Public Class Component_ReplaceSetMembers
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Replace Members", "Replace", "Replace members in a set.", "Sets", "Sets")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.secondary + GH_Exposure.obscure
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{BAFAC914-EDE4-4a59-A7B2-CC41BC3DE961}")
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.ReplaceMember_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Set", "S", "Set to operate on.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Find", "F", "Item(s) to replace.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Replace", "R", "Item(s) to replace with.", GH_ParamAccess.list)
      ' R is optional so that leaving it empty selects the delete mode.
      pManager(2).Optional = True
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "R", "Sets with replaced members.", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim _set As New List(Of IGH_QuickCast)
      Dim _old As New List(Of IGH_QuickCast)
      Dim _new As New List(Of IGH_QuickCast)

      If Not DA.GetDataList(Of IGH_QuickCast)(0, _set) Then Return
      If Not DA.GetDataList(Of IGH_QuickCast)(1, _old) Then Return
      ' The return value is not checked, so an unconnected R leaves _new empty.
      DA.GetDataList(Of IGH_QuickCast)(2, _new)

      ' An empty set writes nothing, not even an empty list.
      If _set.Count = 0 Then Return

      If _old.Count = 0 Then
        DA.SetDataList(0, _set)
        Return
      End If

      Dim result As New List(Of IGH_QuickCast)
      If _new.Count() = 0 Then

        For i As Integer = 0 To _set.Count - 1
          ' keep stays True only when the member equals no F item, and only those members are
          ' kept.
          Dim keep As Boolean = True

          For j As Integer = 0 To _old.Count() - 1
            If _set(i).QC_CompareTo(_old(j)) = 0 Then
              keep = False
              Exit For
            End If
          Next

          If keep Then
            result.Add(_set(i))
          End If
        Next

      Else
        ' F and R pair up by index, so their counts must match; 2 F items and 1 R item stop here
        ' with a warning.
        If _old.Count() <> _new.Count() Then
          Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "You must supply equal numbers of F and R items")
          Return
        End If

        For i As Integer = 0 To _set.Count - 1
          Dim obj As IGH_QuickCast = _set(i)
          ' The first matching F item wins, so with F = {A, A} and R = {X, Y} every A becomes X.
          For j As Integer = 0 To _old.Count() - 1
            If obj.QC_CompareTo(_old(j)) = 0 Then
              ' A replaced member is not searched again, so with F = {A, B} and R = {B, C} an A
              ' becomes B, not C.
              obj = _new(j)
              Exit For
            End If
          Next
          ' Members that match no F item are kept as they are, so the result has the same count as
          ' the set.
          result.Add(obj)
        Next
      End If

      DA.SetDataList(0, result)
      Return
    End Sub
  End Class
End Namespace
