' Retrieves one item from a chosen branch of a data tree. The branch is found by path and the item
' by index, with optional wrapping into the branch bounds. A path missing from the tree is an
' error, while an index outside the bounds only produces a warning and no output.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System.Collections.Generic
Imports Grasshopper.Kernel.Data

Namespace ArrayComponents
  Public Class Component_TreeItem
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Tree Item", "Item", "Retrieve a specific item from a data tree.", "Sets", "Tree")

    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      ' Tree access gives each solve the whole input tree, so the Path input can select any
      ' branch.
      pManager.AddGenericParameter("Tree", "T", "Data Tree", GH_ParamAccess.tree)
      pManager.AddPathParameter("Path", "P", "Data tree branch path", GH_ParamAccess.item)
      pManager.AddIntegerParameter("Index", "i", "Item index", GH_ParamAccess.item, 0)
      pManager.AddBooleanParameter("Wrap", "W", "Wrap index to list bounds", GH_ParamAccess.item, True)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Element", "E", "Item at {P:i'}", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      ' Prepare our variables
      Dim tree As GH_Structure(Of IGH_Goo) = Nothing
      If (Not DA.GetDataTree(0, tree)) Then Return

      Dim path As GH_StructurePath = Nothing
      Dim index As GH_Integer = Nothing
      Dim wrap As GH_Boolean = Nothing

      ' Collect input data
      If (Not DA.GetData(1, path)) Then Return
      If (Not DA.GetData(2, index)) Then Return
      If (Not DA.GetData(3, wrap)) Then Return

      ' Branches are looked up by exact path; a missing path stops with an error rather than
      ' falling back to another branch.
      If (Not tree.PathExists(path.Value)) Then
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Path {0} does not exist within this tree", path.Value))
        Return
      End If

      ' Collect output data
      Dim list As List(Of IGH_Goo) = tree.DataList(path.Value)

      If (wrap.Value = True) Then
        ' With wrap on, any index maps into the branch. For example, -1 on a four-item list
        ' becomes 3.
        index = New GH_Integer(GH_MathUtil.WrapInteger(index.Value, list.Count))
      End If

      ' These checks only fire with wrap off, or when wrapping an empty branch leaves the index
      ' outside the bounds.
      If (index.Value < 0) Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too low, no possible solution")
        Return
      End If
      If (index.Value >= list.Count) Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too high, no possible solution")
        Return
      End If

      DA.SetData(0, list.Item(index.Value))
    End Sub

#Region " Standard Grasshopper Component Members "

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        ' The component is flagged obscure, so it does not appear in the normal panel listing.
        Return (GH_Exposure.obscure Or GH_Exposure.senary)
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.DataTreeItem_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{C1EC65A3-BDA4-4fad-87D0-EDF86ED9D81C}")
      End Get
    End Property

    Protected Overrides ReadOnly Property HelpDescription As String
      Get
        Return (Me.Description & " Elements in a list are identified by their index. The first element is stored at index zero, the second element is stored at index one and so on and so forth. This component allows you to extract a single item from a list by index. " & _
                "<BR><BR> If Wrap equals true, then the index is always remapped (tiled) to be within the valid range of indices.")
      End Get
    End Property


#End Region


  End Class
End Namespace
