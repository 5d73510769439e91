' Finds every position in a list where a member compares equal to a given item. It outputs those
' indices together with how many there are. SolveInstance scans the list once, comparing the item
' against each non-null member.
Imports System
Imports System.Collections.Generic

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace SetComponents
  Public Class Component_SetMemberIndex
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Member Index", "MIndex", "Find the occurences of a specific member in a set.", "Sets", "Sets")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.secondary + GH_Exposure.obscure
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{3FF27857-B988-417a-B495-B24C733DBD00}")
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.MemberIndex_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Set", "S", "Set to operate on.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Member", "M", "Member to search for.", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddIntegerParameter("Index", "I", "Indices of member.", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Count", "N", "Number of occurences of the member.", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim _set As New List(Of IGH_QuickCast)
      Dim _member As IGH_QuickCast = Nothing

      ' If either input cannot be collected, nothing is written.
      If Not DA.GetDataList(Of IGH_QuickCast)(0, _set) Then Return
      If Not DA.GetData(Of IGH_QuickCast)(1, _member) Then Return

      ' Indices are collected in ascending order. An empty list with a count of 0 means there was
      ' no match.
      Dim _found As New List(Of Integer)

      ' Indices refer to the original list with nulls included; for S = {A, null, A} and M = A the
      ' output is {0, 2} and N = 2.
      For i As Integer = 0 To _set.Count - 1
        If _set(i) Is Nothing Then Continue For
        ' The search item calls QC_CompareTo on each member, and a result of 0 counts as an
        ' occurrence.
        If _member.QC_CompareTo(_set(i)) = 0 Then
          _found.Add(i)
        End If
      Next

      DA.SetDataList(0, _found)
      DA.SetData(1, _found.Count)
      Return
    End Sub
  End Class
End Namespace
