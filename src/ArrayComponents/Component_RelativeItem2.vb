' Pairs each item of tree A with an item of tree B, chosen by applying a parsed offset mask to the
' A item's path and index. GH_PathOffset.ParseString parses the mask, the wrap inputs set its
' PathWrap and ItemWrap, and OffsetPath finds each target inside tree B. All five inputs must
' collect, or the solve stops with no output.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
  Public Class Component_RelativeItem2
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Relative Items", "RelItem2", "Retrieve a relative item combo from two data trees", "Sets", "Tree")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
      pManager.AddGenericParameter("Tree A", "A", "First Data Tree", GH_ParamAccess.tree)
      pManager.AddGenericParameter("Tree B", "B", "Second Data Tree", GH_ParamAccess.tree)
      pManager.AddTextParameter("Offset", "O", "Relative offset for item combo", GH_ParamAccess.item)
      pManager.AddBooleanParameter("Wrap Paths", "Wp", "Wrap paths when the shift is out of bounds", GH_ParamAccess.item, False)
      pManager.AddBooleanParameter("Wrap Items", "Wi", "Wrap items when the shift is out of bounds", GH_ParamAccess.item, False)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
      pManager.AddGenericParameter("Item A", "A", "Item in tree A", GH_ParamAccess.tree)
      pManager.AddGenericParameter("Item B", "B", "Relative item in tree B", GH_ParamAccess.tree)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      Dim treeA As GH_Structure(Of IGH_Goo) = Nothing
      Dim treeB As GH_Structure(Of IGH_Goo) = Nothing
      Dim offsetmask As String = Nothing
      Dim pathwrap As Boolean = False
      Dim itemwrap As Boolean = False

      If Not DA.GetDataTree(0, treeA) Then Exit Sub
      If Not DA.GetDataTree(1, treeB) Then Exit Sub
      If Not DA.GetData(2, offsetmask) Then Exit Sub
      If Not DA.GetData(3, pathwrap) Then Exit Sub
      If Not DA.GetData(4, itemwrap) Then Exit Sub

      Dim offset As GH_PathOffset = GH_PathOffset.ParseString(offsetmask)
      If offset Is Nothing Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Offset mask is not valid")
        Exit Sub
      End If
      offset.PathWrap = pathwrap
      offset.ItemWrap = itemwrap

      Dim listA As New GH_Structure(Of IGH_Goo)
      Dim listB As New GH_Structure(Of IGH_Goo)

      ' Only tree A drives the loops, so B's branches and items are reached solely through
      ' OffsetPath; B items that no A item points to never appear in the output.
      For i As Integer = 0 To treeA.PathCount - 1
        Dim pA As GH_Path = treeA.Path(i)
        Dim listT As List(Of IGH_Goo) = treeA.Branches(i)

        For j As Integer = 0 To listT.Count - 1
          Dim pB As GH_Path = Nothing
          Dim idxB As Integer = 0
          ' A False result means no target exists in tree B for this item, so both A and B skip it
          ' and the outputs keep the same count per branch.
          If Not offset.OffsetPath(pA, j, treeB, pB, idxB) Then
            Continue For
          End If

          Dim A As IGH_Goo = treeA.Branch(pA)(j)
          Dim B As IGH_Goo = treeB.Branch(pB)(idxB)

          listA.Append(A, pA)
          ' Both results are stored under A's path. For example, three resolved items in A branch
          ' {0;1} give three items in branch {0;1} of each output, whatever branches of B they
          ' came from.
          listB.Append(B, pA)
        Next
      Next

      DA.SetDataTree(0, listA)
      DA.SetDataTree(1, listB)
    End Sub

#Region "Appearance and Internals"
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.senary + GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New System.Guid("{2653B135-4DF1-4a6b-820C-55E2AD3BC1E0}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.RelativeItem2_24x24
      End Get
    End Property

#End Region

  End Class
End Namespace
