Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Data

Namespace ArrayComponents
  ''' <summary>
  ''' Grasshopper component that reads a whole generic data tree and reports each branch's path,
  ''' each branch's item count and the number of branches.
  ''' </summary>
  Public Class Component_TreeStatistics
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Tree Statistics", "TStat", "Get some statistics regarding a data tree.", "Sets", "Tree")
    End Sub

#Region " IO "

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      ' Tree access gives SolveInstance the entire structure in one call, instead of running it
      ' once per item or list.
      pManager.AddGenericParameter("Tree", "T", "Data Tree to analyze", GH_ParamAccess.tree)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      ' Paths and Length are filled in the same loop and branch order, so index i in both outputs
      ' refers to the same branch.
      pManager.AddPathParameter("Paths", "P", "All the paths of the tree", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Length", "L", "The length of each branch in the tree", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Count", "C", "Number of paths and branches in the tree", GH_ParamAccess.item)
    End Sub

#End Region

#Region " Computing "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim Tree As GH_Structure(Of IGH_Goo) = Nothing
      ' No tree data means no output.
      If Not DA.GetDataTree(0, Tree) Then Exit Sub

      Dim paths As New List(Of GH_Path)
      Dim lengths As New List(Of Integer)
      Dim count_branches As Integer = 0

      ' A null tree gives empty lists and a count of 0.
      If (Tree IsNot Nothing) Then
        count_branches = Tree.PathCount
        ' An empty tree has PathCount 0, so the loop runs zero times and all outputs stay empty or
        ' 0.
        For i As Integer = 0 To count_branches - 1
          paths.Add(Tree.Path(i))
          ' Lengths run parallel to paths. For {0} with 3 items and {1} with none, P is [{0},{1}],
          ' L is [3,0] and C is 2.
          lengths.Add(Tree.Branch(i).Count)
        Next
      End If

      DA.SetDataList(0, paths)
      DA.SetDataList(1, lengths)
      ' This counts branches, not items.
      DA.SetData(2, count_branches)
    End Sub

#End Region

#Region "Appearance & Internals"

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        ' Adding the two values combines the primary and obscure exposure flags.
        Return GH_Exposure.primary + GH_Exposure.obscure
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.DataTreeStatistics_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        ' Grasshopper uses this GUID to find the component in saved definitions, so changing it
        ' breaks files that already use it.
        Return New System.Guid("{99BEE19D-588C-41a0-B9B9-1D00FB03EA1A}")
      End Get
    End Property

#End Region

  End Class
End Namespace
