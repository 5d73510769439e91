' Collapses each run of equal neighbouring members in a list to its first member and reports how
' many were dropped. The list can optionally be treated as a ring. SolveInstance builds a new list
' in one pass, comparing each member only with the last member kept. It then makes a single wrap
' check between the first and last kept members.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System
Imports System.Collections.Generic

Namespace SetComponents
  Public Class Component_RemoveConsecutive
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Delete Consecutive", "DCon", "Delete consecutive similar members in a set.", "Sets", "Sets")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{190D042C-2270-4bc1-81C0-4F90C170C9C9}")
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.RemoveConsecutive_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Set", "S", "Set to operate on.", GH_ParamAccess.list)
      pManager.AddBooleanParameter("Wrap", "W", "If true, the last and first member are considered to be adjacent.", GH_ParamAccess.item, False)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Set", "S", "Set with consecutive identical members removed.", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Count", "N", "Number of members removed.", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim _set As New List(Of IGH_QuickCast)
      Dim _wrap As Boolean = False

      If Not DA.GetDataList(Of IGH_QuickCast)(0, _set) Then Return
      If Not DA.GetData(Of Boolean)(1, _wrap) Then Return

      Dim _new As New List(Of IGH_QuickCast)
      Dim removed As Integer = 0

      ' A, A, A becomes A with a count of 2. Nulls are dropped from the output but not counted in
      ' N.
      For i As Integer = 0 To _set.Count - 1
        If _set(i) Is Nothing Then Continue For

        ' The first non-null member always starts the result.
        If _new.Count = 0 Then
          _new.Add(_set(i))
        ElseIf _new(_new.Count - 1).QC_CompareTo(_set(i)) = 0 Then
          removed = removed + 1
        Else
          _new.Add(_set(i))
        End If
      Next

      ' Wrap needs at least two kept members, because with one member first and last are the same
      ' item. Only one trailing member is removed, so A, B, A gives A, B with 1 added to the
      ' count.
      If _wrap AndAlso _new.Count > 1 Then
        If _new(0).QC_CompareTo(_new(_new.Count - 1)) = 0 Then
          _new.RemoveAt(_new.Count - 1)
          removed = removed + 1
        End If
      End If

      DA.SetDataList(0, _new)
      DA.SetData(1, removed)
      Return
    End Sub
  End Class
End Namespace
