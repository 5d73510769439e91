' Picks, from a list input, the member nearest to a single item input, and outputs that member and
' its index. SolveInstance reads both inputs and measures the item's distance to each member in
' one pass, keeping the smallest distance seen. It then writes either the nearest member and its
' index, or a remark, no member and index -1.
Imports System
Imports System.Collections.Generic

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace SetComponents
  Public Class Component_FindNearest
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Find similar member", "FSim", "Find the most similar member in a set.", "Sets", "Sets")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{B4D4235F-14FF-4d4e-A29A-B358DCD2BAF4}")
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.FindNearestMember_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Data", "D", "Data to search for.", GH_ParamAccess.item)
      pManager.AddGenericParameter("Set", "S", "Set to search.", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Hit", "H", "Member in S closest to D.", GH_ParamAccess.item)
      pManager.AddIntegerParameter("Index", "i", "Index of H in set.", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' Ties keep the earliest index because only a strictly smaller distance replaces the current
    ''' best; distances 3, 1, 1 give hit 1.
    ''' </summary>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim _data As IGH_QuickCast = Nothing
      If Not DA.GetData(Of IGH_QuickCast)(0, _data) Then Return

      Dim _set As New List(Of IGH_QuickCast)
      If Not DA.GetDataList(Of IGH_QuickCast)(1, _set) Then Return

      ' hit = -1 marks that no member has been measured yet, and output i carries this value when
      ' nothing could be measured.
      Dim hit As Integer = -1
      Dim dist As Double = Double.MaxValue
      For i As Integer = 0 To _set.Count - 1
        ' Null members are skipped and never become the hit.
        If _set(i) Is Nothing Then Continue For

        ' A member whose distance call throws is passed over instead of failing the whole
        ' solution.
        Try
          Dim d As Double
          d = _data.QC_Distance(_set(i))

          If d < dist Then
            dist = d
            hit = i
            ' A distance of zero cannot be beaten, so the scan stops early.
            If dist = 0.0 Then Exit For
          End If
        Catch ex As Exception
        End Try
      Next

      If hit >= 0 Then
        DA.SetData(0, _set(hit))
        DA.SetData(1, hit)
      Else
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Remark, "None of the members in S could be measured")
        DA.SetData(0, Nothing)
        DA.SetData(1, hit)
      End If

      Return
    End Sub
  End Class
End Namespace
