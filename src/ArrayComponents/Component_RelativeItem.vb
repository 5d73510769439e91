' Pairs each item of a data tree with a second item of the same tree, found by applying a text
' offset mask to the first item's path and index. GH_PathOffset.ParseString turns the mask into an
' offset object, the two wrap flags are copied onto it, and OffsetPath is then asked, for every
' item, where its partner lies. Both outputs are built under the first item's path, so B mirrors
' A's branch layout.
Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types
Imports GH_IO.Serialization


Namespace ArrayComponents
  Public Class Component_RelativeItem
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Relative Item", "RelItem", "Retrieve a relative item combo from a data tree", "Sets", "Tree")
    End Sub

    Private ReadOnly _methodPath As New List(Of OffsetMethod)
    Private _methodIndex As OffsetMethod

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Tree", "T", "Tree to operate on", GH_ParamAccess.tree)
      pManager.AddTextParameter("Offset", "O", "Relative offset for item combo", GH_ParamAccess.item)
      pManager.AddBooleanParameter("Wrap Paths", "Wp", "Wrap paths when the shift is out of bounds", GH_ParamAccess.item, False)
      pManager.AddBooleanParameter("Wrap Items", "Wi", "Wrap items when the shift is out of bounds", GH_ParamAccess.item, False)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Item A", "A", "Tree item", GH_ParamAccess.tree)
      pManager.AddGenericParameter("Item B", "B", "Tree item relative to A", GH_ParamAccess.tree)
    End Sub

    ''' <summary>
    ''' Runs before the iterations of a solution and resets both fields to empty and None.
    ''' </summary>
    Protected Overrides Sub BeforeSolveInstance()
      _methodPath.Clear()
      _methodIndex = OffsetMethod.None
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
      Dim offsetmask As String = Nothing
      If Not DA.GetData(1, offsetmask) Then Exit Sub

      Dim upperMask As String = offsetmask.ToUpperInvariant
      ' Any mask that contains one of these keywords ends the solve with no output, after gap
      ' logic is disabled for this iteration. The test ignores case because the mask was
      ' upper-cased.
      If upperMask.Contains("WRAP") OrElse upperMask.Contains("NOWRAP") OrElse upperMask.Contains("CLIP") OrElse upperMask.Contains("FLIP") Then
        DA.DisableGapLogic()
        Exit Sub
      End If

      Dim Tree As GH_Structure(Of IGH_Goo) = Nothing
      Dim pathwrap As Boolean = False
      Dim itemwrap As Boolean = False

      If Not DA.GetDataTree(0, Tree) Then Exit Sub
      If Not DA.GetData(2, pathwrap) Then Exit Sub
      If Not DA.GetData(3, itemwrap) Then Exit Sub

      Dim offset As GH_PathOffset = GH_PathOffset.ParseString(offsetmask)
      ' A Nothing result means the mask could not be parsed, so an error is shown and nothing is
      ' output.
      If offset Is Nothing Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Offset mask is not valid")
        Exit Sub
      End If
      offset.PathWrap = pathwrap
      offset.ItemWrap = itemwrap

      Dim listA As New GH_Structure(Of IGH_Goo)
      Dim listB As New GH_Structure(Of IGH_Goo)

      For i As Integer = 0 To Tree.PathCount - 1
        Dim pA As GH_Path = Tree.Path(i)
        Dim listT As List(Of IGH_Goo) = Tree.Branches(i)

        For j As Integer = 0 To listT.Count - 1
          Dim pB As GH_Path = Nothing
          Dim idxB As Integer = 0
          ' When OffsetPath returns False, no partner exists for this item under the current wrap
          ' settings. The item is then skipped in both outputs, so A and B stay aligned item for
          ' item.
          If Not offset.OffsetPath(pA, j, Tree, pB, idxB) Then Continue For

          Dim A As IGH_Goo = Tree.Branch(pA)(j)
          Dim B As IGH_Goo = Tree.Branch(pB)(idxB)

          listA.Append(A, pA)
          ' B is stored under A's path, not pB, so each output branch lists partners in the order
          ' of A's items.
          listB.Append(B, pA)
        Next
      Next

      DA.SetDataTree(0, listA)
      DA.SetDataTree(1, listB)
    End Sub

#Region "Appearance & Internals"
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.senary + GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New System.Guid("{FAC0D5BE-E3FF-4bbb-9742-EC9A54900D41}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.RelativeItem_24x24
      End Get
    End Property

#End Region

  End Class
End Namespace
