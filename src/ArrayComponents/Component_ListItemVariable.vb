' Picks items from lists by index and can place extra outputs that return the items just before or
' after that index; m_baseIndex marks which output holds the item at the index itself. When there
' are at least 50 index values and the input tree shapes match a known pattern,
' BeforeSolveInstance picks a whole-tree strategy. SolveInstance then builds every output tree in
' one pass through SelectItemsFromList and AssignOutputs, instead of solving one list at a time.
' The variable-parameter members and Read/Write keep m_baseIndex in line with output insertions,
' removals and saved files, and renaming always ends in VariableParameterMaintenance.
Imports System.Linq
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Data
Imports System.Collections.Generic
Imports Grasshopper.Kernel.Parameters


Namespace ArrayComponents
  Public Class Component_ListItemVariable
    Inherits GH_Component
    Implements IGH_VariableParameterComponent
    Implements IGH_InitCodeAware

#Region " Optimization Members "

    ''' <summary>
    ''' Describes how data branches are paired with index branches when the whole tree is solved at
    ''' once; None means the ordinary per-iteration solve is used.
    ''' </summary>
    Private Enum ItemOptimization
      None = 0
      OneDataList_ManyIndexLists = 1
      ManyDataLists_OneIndexList = 2
      ManyDataLists_ManyIndexLists = 3
    End Enum

    ''' <summary>
    ''' Describes where the wrap flag for each index comes from during the optimized solve.
    ''' </summary>
    Private Enum WrapOptimization
      None = 0
      SingleValue = 1
      SingleList = 2
      MatchingTree = 3
    End Enum

    Private _itemOptimization As ItemOptimization = ItemOptimization.None
    Private _wrapOptimization As WrapOptimization = WrapOptimization.None
    ''' <summary>
    ''' Holds the wrap values for SingleValue (one entry) and SingleList (one branch); it stays
    ''' empty for MatchingTree, which reads the wrap input tree directly.
    ''' </summary>
    Private ReadOnly _wrapLookup As New List(Of GH_Boolean)

#End Region

    ''' <summary>
    ''' Output position that returns the item at the supplied index; outputs before it return
    ''' index-1, index-2 and so on, and outputs after it return index+1 and so on.
    ''' </summary>
    Private m_baseIndex As Integer = 0

    Public Sub New()
      MyBase.New("List Item", "Item", "Retrieve a specific item from a list.", "Sets", "List")

    End Sub

    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
      ' Init code typed when the component is placed goes to the Index input.
      AssignInitCodeToInputParameter(1, code)
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("List", "L", "Base list", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Index", "i", "Item index", GH_ParamAccess.item, 0)
      pManager.AddBooleanParameter("Wrap", "W", "Wrap index to list bounds", GH_ParamAccess.item, True)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Item", "i", "Item at {i'}", GH_ParamAccess.item)
      ' With a single output, m_baseIndex is 0 here, so this names that output "Item".
      VariableParameterMaintenance()
    End Sub

    ''' <summary>
    ''' Recomputes the optimization on each solution; resetting first means a failed check below
    ''' leaves the normal solve in place.
    ''' </summary>
    Protected Overrides Sub BeforeSolveInstance()
      _itemOptimization = ItemOptimization.None
      _wrapOptimization = WrapOptimization.None
      _wrapLookup.Clear()

      ' Small index sets are not worth the whole-tree path.
      If (Me.Params.Input(1).VolatileData.DataCount < 50) Then
        Return
      End If

      Dim nItems As Integer = Me.Params.Input(0).VolatileData.PathCount
      Dim nIndices As Integer = Me.Params.Input(1).VolatileData.PathCount

      Dim nWrap As Integer = Me.Params.Input(2).VolatileData.PathCount
      Dim wrapData As Integer = Me.Params.Input(2).VolatileData.DataCount

      ' Exactly one wrap value applies to every index, whatever the tree shapes.
      If (wrapData = 1) Then
        Dim singleWrap As GH_Boolean = DirectCast(Me.Params.Input(2).VolatileData.Branch(0)(0), GH_Boolean)
        If (IsNothing(singleWrap)) Then
          Return
        End If

        _wrapLookup.Add(singleWrap)
        _wrapOptimization = WrapOptimization.SingleValue
      ElseIf (nWrap = 1) Then
        _wrapLookup.AddRange(DirectCast(Me.Params.Input(2).VolatileData.Branch(0), List(Of GH_Boolean)))
        _wrapOptimization = WrapOptimization.SingleList
      ElseIf (nWrap = nIndices) Then
        _wrapOptimization = WrapOptimization.MatchingTree
      Else
        Return
      End If

      ' A single data branch is used against every index branch; otherwise the data and index
      ' branch counts must pair up. Any other shape drops the wrap setup as well, so the two enums
      ' never disagree.
      If (nItems = 1) Then
        ' One Item List; Many Index Lists
        _itemOptimization = ItemOptimization.OneDataList_ManyIndexLists
      ElseIf (nItems > 1 AndAlso nIndices = 1) Then
        ' Many items list; one index list
        _itemOptimization = ItemOptimization.ManyDataLists_OneIndexList
      ElseIf (nItems = nIndices) Then
        ' Many items list; Many Index Lists
        _itemOptimization = ItemOptimization.ManyDataLists_ManyIndexLists
      Else
        _itemOptimization = ItemOptimization.None
        _wrapOptimization = WrapOptimization.None
        _wrapLookup.Clear()
      End If

    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      ' Gap logic is disabled because this path writes complete output trees itself.
      If (_itemOptimization <> ItemOptimization.None) Then
        DA.DisableGapLogic()
        If (DA.Iteration > 1) Then
          Return
        End If

        Select Case Me._itemOptimization
          Case ItemOptimization.OneDataList_ManyIndexLists
            Solve_OneDataList_ManyIndexLists()

          Case ItemOptimization.ManyDataLists_OneIndexList
            Solve_ManyDataLists_OneIndexList()

          Case ItemOptimization.ManyDataLists_ManyIndexLists
            Solve_ManyDataLists_ManyIndexLists()

        End Select

        ' Every output tree is already filled by AssignOutputs, so the remaining iterations are
        ' stopped.
        DA.AbortComponentSolution()

      Else

        Dim index As Integer = 0
        Dim wrap As Boolean = False
        If (Not DA.GetData(1, index)) Then Return
        If (Not DA.GetData(2, wrap)) Then Return

        Dim list As New List(Of IGH_Goo)()
        If (Not DA.GetDataList(0, list)) Then Return
        If (list.Count = 0) Then Return

        'At this point, we've collected a list and index value
        'Let's run the result through the output control
        For i As Integer = 0 To Me.Params.Output.Count - 1

          ' Each output is offset from the base output. For example, with m_baseIndex 1, three
          ' outputs and index 5, the outputs ask for 4, 5 and 6. With wrap on and 5 items, 6
          ' becomes 1.
          Dim ii As Integer = index + (i - Me.m_baseIndex)
          If (wrap) Then ii = GH_MathUtil.WrapInteger(ii, list.Count)

          ' Only the base output raises a warning; neighbouring outputs that fall outside the list
          ' are simply left unset.
          If (ii < 0) Then
            If (i = Me.m_baseIndex) Then
              AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too low.")
            End If
          ElseIf (ii >= list.Count) Then
            If (i = Me.m_baseIndex) Then
              AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too high.")
            End If
          Else
            DA.SetData(i, list(ii))
          End If
        Next


      End If

    End Sub

#Region " Optimized Solving Procedures "

    ''' <summary>
    ''' Returns False when no usable wrap flag exists, and the caller then writes null to every
    ''' output. For list and tree sources, an index position beyond the wrap branch reuses its last
    ''' value. For example, wrap values {True, False} with five indices give True, False, False,
    ''' False, False.
    ''' </summary>
    Private Function ResolveWrapValue(ByVal pathIndex As Integer, ByVal itemIndex As Integer, ByRef wrapValue As Boolean) As Boolean

      Select Case _wrapOptimization

        Case WrapOptimization.SingleValue
          wrapValue = _wrapLookup(0).Value
          Return (True)

        Case WrapOptimization.SingleList

          If (itemIndex < 0) Then Return (False)
          If (itemIndex >= _wrapLookup.Count) Then itemIndex = _wrapLookup.Count - 1
          If (_wrapLookup(itemIndex) Is Nothing) Then Return (False)

          wrapValue = _wrapLookup(itemIndex).Value
          Return (True)


        Case WrapOptimization.MatchingTree
          Dim src As Grasshopper.Kernel.Data.IGH_Structure = Me.Params.Input(2).VolatileData

          If (pathIndex < 0) Then Return (False)
          If (pathIndex >= src.PathCount) Then Return (False)
          If (itemIndex < 0) Then Return (False)
          ' An empty wrap branch has no value to reuse.
          If (src.Branch(pathIndex).Count = 0) Then Return (False)
          If (itemIndex >= src.Branch(pathIndex).Count) Then itemIndex = src.Branch(pathIndex).Count - 1

          Dim obj As Object = src.Branch(pathIndex)(itemIndex)
          If (obj Is Nothing) Then Return (False)
          wrapValue = DirectCast(obj, GH_Boolean).Value
          Return (True)

        Case Else
          Return (False)
      End Select


    End Function

    ''' <summary>
    ''' Appends exactly one entry per index to every output tree, null if it cannot resolve, so all
    ''' outputs stay aligned item for item under the same path.
    ''' </summary>
    Private Sub SelectItemsFromList(ByVal list As List(Of IGH_Goo), ByVal indices As List(Of GH_Integer), ByVal path As GH_Path, ByVal pathIndex As Integer, ByVal trees As List(Of Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo)))

      For Each tree As Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo) In trees
        ' Creating the path first means an empty index branch still produces an empty output
        ' branch.
        tree.EnsurePath(path)
      Next

      For i As Integer = 0 To indices.Count - 1

        If (indices(i) Is Nothing) Then
          ' If the index input is NULL, propagate a NULL output
          For Each tree As Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo) In trees
            tree.Append(Nothing, path)
          Next
        Else

          Dim index As Integer = indices(i).Value
          Dim wrap As Boolean = False

          If (Not Me.ResolveWrapValue(pathIndex, i, wrap)) Then
            For Each tree As Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo) In trees
              tree.Append(Nothing, path)
            Next
          Else
            For o As Integer = 0 To trees.Count - 1
              Dim ii As Integer = index + (o - Me.m_baseIndex)
              ' An empty list is not wrapped, as in SolveInstance, so every index gives null.
              If (wrap AndAlso list.Count > 0) Then ii = GH_MathUtil.WrapInteger(ii, list.Count)

              If (ii < 0) Then
                trees(o).Append(Nothing, path)
              ElseIf (ii >= list.Count) Then
                trees(o).Append(Nothing, path)
              Else
                trees(o).Append(list(ii), path)
              End If
            Next

          End If

        End If

      Next

    End Sub

    ''' <summary>
    ''' Clearing before merging replaces, rather than adds to, whatever the output already held.
    ''' </summary>
    Private Sub AssignOutputs(ByVal outTrees As List(Of Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo)))
      For j As Integer = 0 To outTrees.Count - 1
        Dim tree As Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo) = Me.Params.Output(j).VolatileData
        tree.Clear()
        tree.MergeStructure(outTrees(j))
      Next
    End Sub


    ''' <summary>
    ''' Output branches follow the index tree's paths, and k selects the matching wrap branch in
    ''' MatchingTree mode.
    ''' </summary>
    Private Sub Solve_OneDataList_ManyIndexLists()

      Dim indices As Grasshopper.Kernel.Data.GH_Structure(Of GH_Integer) = Me.Params.Input(1).VolatileData

      Dim trees As New List(Of Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo))(Me.Params.Output.Count)
      For i As Integer = 0 To Me.Params.Output.Count - 1
        trees.Add(New Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo)())
      Next

      Dim list As List(Of IGH_Goo) = Me.Params.Input(0).VolatileData.Branch(0)
      For k As Integer = 0 To indices.PathCount - 1
        Dim path As GH_Path = indices.Path(k)
        Dim indicesList As List(Of GH_Integer) = indices.Branches(k)
        Me.SelectItemsFromList(list, indicesList, path, k, trees)
      Next

      Me.AssignOutputs(trees)

    End Sub

    ''' <summary>
    ''' Output branches follow the data tree's paths; every branch shares index branch 0, so the
    ''' wrap position is always 0.
    ''' </summary>
    Private Sub Solve_ManyDataLists_OneIndexList()

      Dim lists As Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo) = Me.Params.Input(0).VolatileData

      Dim trees As New List(Of Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo))(Me.Params.Output.Count)
      For i As Integer = 0 To Me.Params.Output.Count - 1
        trees.Add(New Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo)())
      Next

      Dim indexList As List(Of GH_Integer) = Me.Params.Input(1).VolatileData.Branch(0)

      For i As Integer = 0 To lists.PathCount - 1
        Dim list As List(Of IGH_Goo) = lists.Branches(i)
        Dim myPath As GH_Path = lists.Path(i)
        Me.SelectItemsFromList(list, indexList, myPath, 0, trees)
      Next
      Me.AssignOutputs(trees)

    End Sub

    ''' <summary>
    ''' Data and index branches are paired by position, not by path, and the output uses the data
    ''' branch's path.
    ''' </summary>
    Private Sub Solve_ManyDataLists_ManyIndexLists()

      Dim lists As Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo) = Me.Params.Input(0).VolatileData
      Dim indices As Grasshopper.Kernel.Data.GH_Structure(Of GH_Integer) = Me.Params.Input(1).VolatileData

      Dim trees As New List(Of Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo))(Me.Params.Output.Count)
      For i As Integer = 0 To Me.Params.Output.Count - 1
        trees.Add(New Grasshopper.Kernel.Data.GH_Structure(Of IGH_Goo)())
      Next

      For i As Integer = 0 To lists.PathCount - 1
        Dim list As List(Of IGH_Goo) = lists.Branches(i)
        Dim inds As List(Of GH_Integer) = indices.Branches(i)
        Dim myPath As GH_Path = lists.Path(i)
        Me.SelectItemsFromList(list, inds, myPath, i, trees)
      Next
      Me.AssignOutputs(trees)

    End Sub

#End Region

    ''' <summary>
    ''' Outputs may only be added at the top or bottom end; inputs are fixed.
    ''' </summary>
    Public Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
      If (side = GH_ParameterSide.Input) Then Return (False)
      If (index = 0) Then Return (True)
      If (index = Me.Params.Output.Count) Then Return (True)
      Return (False)
    End Function

    Public Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
      If (side = GH_ParameterSide.Input) Then Return (False)
      ' The base output can never be removed, only the outermost neighbours.
      If (index = Me.m_baseIndex) Then Return (False)
      If (index = 0) Then Return (True)
      If (index = Me.Params.Output.Count - 1) Then Return (True)
      Return (False)
    End Function

    Public Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
      ' Inserting at or above the base pushes it down. For example, with base 0, inserting at 0
      ' makes the base 1.
      If (index <= Me.m_baseIndex) Then Me.m_baseIndex += 1
      Return (New Param_GenericObject())
    End Function

    Public Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
      If (index = Me.m_baseIndex) Then Return (False)
      ' Removing an output above the base shifts the base up by one, so it keeps pointing at the
      ' same output.
      If (index < Me.m_baseIndex) Then Me.m_baseIndex -= 1
      Return (True)
    End Function

    Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
      For Each outputParam As IGH_Param In Me.Params.Output
        outputParam.MutableNickName = False
        outputParam.Access = GH_ParamAccess.item
      Next

      Me.Params.Output.Item(m_baseIndex).Name = "Item"
      Me.Params.Output.Item(m_baseIndex).NickName = "i"
      Me.Params.Output.Item(m_baseIndex).Description = "Item at {i'}"

      Dim k As Integer = 0
      ' Counts outward from the base in both directions. For example, with base 2 of four outputs
      ' the names are "Item -2", "Item -1", "Item", "Item +1".
      For i As Integer = Me.m_baseIndex - 1 To 0 Step -1
        k += 1
        Dim outputParam As IGH_Param = Me.Params.Output.Item(i)
        outputParam.Name = String.Format("Item -{0}", k)
        outputParam.NickName = String.Format("-{0}", k)
        ' The doubled braces emit literal braces, giving for example "Item at {-1'}".
        outputParam.Description = String.Format("Item at {{-{0}'}}", k)
      Next

      k = 0
      For i As Integer = Me.m_baseIndex + 1 To Me.Params.Output.Count - 1
        k += 1
        Dim outputParam As IGH_Param = Me.Params.Output.Item(i)
        outputParam.Name = String.Format("Item +{0}", k)
        outputParam.NickName = String.Format("+{0}", k)
        outputParam.Description = String.Format("Item at {{+{0}'}}", k)
      Next

    End Sub

    Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
      ' The base index is stored because the output names alone do not have to match it.
      writer.SetInt32("BaseOutputIndex", Me.m_baseIndex)
      Return (MyBase.Write(writer))
    End Function
    Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
      If (Not MyBase.Read(reader)) Then Return (False)

      ' -1 marks the value as missing if the key is absent.
      Me.m_baseIndex = -1
      reader.TryGetInt32("BaseOutputIndex", Me.m_baseIndex)

      ' A missing or out-of-range stored index falls back to the output named "Item" or nicknamed
      ' "i".
      If (Me.m_baseIndex < 0 OrElse Me.m_baseIndex >= Me.Params.Output.Count) Then
        For i As Integer = 0 To Me.Params.Output.Count - 1
          Dim op As IGH_Param = Me.Params.Output.Item(i)
          If (op.Name = "Item" OrElse op.NickName = "i") Then
            Me.m_baseIndex = i
            Exit For
          End If
        Next

      End If

      If (Me.m_baseIndex < 0) OrElse (Me.m_baseIndex >= Me.Params.Output.Count) Then
        ' As a last resort the middle output is used. Convert.ToInt32 rounds halves to even, so
        ' four outputs give 1.5, which becomes 2, and two outputs give 0.5, which becomes 0.
        Me.m_baseIndex = Convert.ToInt32(0.5 * (Me.Params.Output.Count - 1))
      End If

      Me.VariableParameterMaintenance()
      Return (True)
    End Function

#Region " Standard Grasshopper Component Members "

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return (GH_Exposure.primary)
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.ListIndex_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        ' Must equal Upgrader_ListItem.UpgradeTo so that upgraded documents resolve to this
        ' component.
        Return New Guid("{59DAF374-BC21-4A5E-8282-5504FB7AE9AE}")
      End Get
    End Property

#End Region


  End Class

  ''' <summary>
  ''' Swaps the older list item component in a document for Component_ListItemVariable, which starts
  ''' with one output and base index 0.
  ''' </summary>
  Public Class Upgrader_ListItem
    Implements IGH_UpgradeObject

    Public ReadOnly Property UpgradeFrom As System.Guid Implements IGH_UpgradeObject.UpgradeFrom
      Get
        Return (New Guid("{285DDD8A-5398-4a3e-B3C2-361025711A51}"))
      End Get
    End Property

    Public ReadOnly Property UpgradeTo As System.Guid Implements IGH_UpgradeObject.UpgradeTo
      Get
        Return (New Guid("{59DAF374-BC21-4A5E-8282-5504FB7AE9AE}"))
      End Get
    End Property

    Public ReadOnly Property Version As Date Implements IGH_UpgradeObject.Version
      Get
        Return (New DateTime(2013, 3, 28, 17, 43, 0))
      End Get
    End Property

    Public Function Upgrade(target As IGH_DocumentObject, document As GH_Document) As IGH_DocumentObject Implements IGH_UpgradeObject.Upgrade

      Dim old As IGH_Component = TryCast(target, IGH_Component)
      ' Targets that are not components cannot be swapped and return Nothing.
      If (old Is Nothing) Then Return (Nothing)

      Dim cmp As New Component_ListItemVariable()
      GH_UpgradeUtil.SwapComponents(old, cmp)
      Return (cmp)
    End Function
  End Class

End Namespace
