' Finds the position of one item in a list and outputs it, or -1 when the item is absent. The list
' input is list-access and the item input is item-access, so each solve pairs one whole list with
' one item to search for.
Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
  Public Class Component_ItemIndex
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Item Index", "Index", "Retrieve the index of a certain item in a list.", "Sets", "List")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("List", "L", "List to search", GH_ParamAccess.list)
      pManager.AddGenericParameter("Item", "i", "Item to search for", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddIntegerParameter("Index", "i", "The index of item in the list, or -1 if the item could not be found.", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
      Dim list As New List(Of IGH_Goo)
      Dim item As IGH_Goo = Nothing

      ' Both inputs are required; if either fails to collect, the solve exits and no index is
      ' written for this iteration.
      If (Not DA.GetDataList(0, list)) Then Exit Sub
      If (Not DA.GetData(1, item)) Then Exit Sub

      If (list.Count = 0) Then
        DA.SetData(0, -1)
        Exit Sub
      End If

      ' List.IndexOf returns the first match according to the items' Equals, so with duplicates
      ' the lowest index wins and a missing item yields -1.
      DA.SetData(0, list.IndexOf(item))
    End Sub

#Region "Appearance & Internals"
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.primary + GH_Exposure.obscure
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.ItemIndex_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New System.Guid("{A759FD55-E6BE-4673-8365-C28D5B52C6C0}")
      End Get
    End Property
#End Region

  End Class
End Namespace
