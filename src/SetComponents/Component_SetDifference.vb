' Defines five Grasshopper components that compare two lists of generic data as sets: difference,
' symmetric difference, a subset test, a disjointness test and a pairwise product. Each
' SolveInstance reads inputs 0 and 1 as lists and stops without setting output if either cannot be
' read. The first four load one list into an IGH_QuickCastTable, skipping null entries, and then
' walk the other list against it, so the table alone decides when two items count as the same. The
' product uses no table and writes every index pair of the two lists into a data tree.
Imports System.Drawing
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters


Namespace SetComponents


    ''' <summary>
    ''' Outputs the items of A that match no item of B, kept in A's order.
    ''' </summary>
    Public Class Component_SetDifference
        Inherits GH_Component

#Region "Component"
        Public Sub New()
            MyBase.New("Set Difference", "Difference", "Create the difference of two sets (the collection of objects present in A but not in B).", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                ' The GUID identifies the component in saved documents, so changing it stops
                ' existing files from finding this component.
                Return New Guid("{E3B1A10C-4D49-4140-B8E6-0B5732A26C31}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.SetDifference_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "Set to subtract from.", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Substraction set.", GH_ParamAccess.list)

        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Union", "U", "The Set Difference of A minus B", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            Dim setA As New List(Of IGH_QuickCast)
            Dim setB As New List(Of IGH_QuickCast)
            ' If either list cannot be read, the solve ends here and the output stays unset.
            If Not DA.GetDataList(Of IGH_QuickCast)(0, setA) Then Return
            If Not DA.GetDataList(Of IGH_QuickCast)(1, setB) Then Return
            Dim lookup As New IGH_QuickCastTable
            ' The count is only an initial capacity; the list grows past it when more items of A
            ' survive.
            Dim result As New List(Of IGH_QuickCast)(Math.Min(setA.Count, setB.Count))

            ' B is loaded first, with nulls and repeats dropped, so that every item of A can be
            ' tested against all of B.
            For i As Integer = 0 To setB.Count - 1
                If setB(i) Is Nothing Then Continue For
                If lookup.IsDefined(setB(i)) Then Continue For
                lookup.AddItem(setB(i))
            Next
            ' A non-null item of A is kept only if B holds no match. Repeats within A are not
            ' checked against each other, so A={1,1,2,3} and B={2} give {1,1,3}.
            For i As Integer = 0 To setA.Count - 1
                If setA(i) Is Nothing Then Continue For
                If lookup.IsDefined(setA(i)) Then Continue For
                result.Add(setA(i))
            Next

            DA.SetDataList(0, result)

        End Sub


#End Region
    End Class

    ''' <summary>
    ''' Combines both one-way differences: items of A missing from B, followed by items of B missing
    ''' from A.
    ''' </summary>
    Public Class Component_SetSymmetricDifference
        Inherits GH_Component

#Region "Component"
        Public Sub New()
            MyBase.New("Set Difference (S)", "ExDiff", "Create the symmetric difference of two sets (the collection of objects present in A or B but not both).", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary Or GH_Exposure.obscure
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{D2461702-3164-4894-8C10-ED1FC4B52965}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.SymmetricDifference_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "First set for symmetric difference.", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Second set for symmetric difference.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("ExDifference", "X", "The symmetric difference between A and B.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            Dim setA As New List(Of IGH_QuickCast), setB As New List(Of IGH_QuickCast)
            If Not DA.GetDataList(Of IGH_QuickCast)(0, setA) Then Return
            If Not DA.GetDataList(Of IGH_QuickCast)(1, setB) Then Return
            Dim lookup As New IGH_QuickCastTable
            Dim result As New List(Of IGH_QuickCast)(Math.Min(setA.Count, setB.Count))

            ' This first pass is the same as in Component_SetDifference: B fills the table and A
            ' is filtered against it.
            For i As Integer = 0 To setB.Count - 1
                If setB(i) Is Nothing Then Continue For
                If lookup.IsDefined(setB(i)) Then Continue For
                lookup.AddItem(setB(i))
            Next
            For i As Integer = 0 To setA.Count - 1
                If setA(i) Is Nothing Then Continue For
                If lookup.IsDefined(setA(i)) Then Continue For
                result.Add(setA(i))
            Next
            ' A fresh table is required because the old one still holds every non-null item of B,
            ' and reusing it would reject all of B in the second pass.
            lookup = New IGH_QuickCastTable
            For i As Integer = 0 To setA.Count - 1
                If setA(i) Is Nothing Then Continue For
                If lookup.IsDefined(setA(i)) Then Continue For
                lookup.AddItem(setA(i))
            Next
            ' B's survivors are appended after A's, so A={1,2,3} and B={3,4} give {1,2,4}.
            For i As Integer = 0 To setB.Count - 1
                If setB(i) Is Nothing Then Continue For
                If lookup.IsDefined(setB(i)) Then Continue For
                result.Add(setB(i))
            Next

            DA.SetDataList(0, result)

        End Sub


#End Region
    End Class

    ''' <summary>
    ''' Answers whether every non-null item of B matches some item of A; input A is the candidate
    ''' superset.
    ''' </summary>
    Public Class Component_IsSubset
        Inherits GH_Component

#Region "Component"
        Public Sub New()
            MyBase.New("SubSet", "SubSet", "Test two sets for inclusion.", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.secondary
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{4CFC0BB0-0745-4772-A520-39F9BF3D99BC}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.SubSet_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "Super set.", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Sub set.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddBooleanParameter("Result", "R", "True if all items in B are present in A.", GH_ParamAccess.item)
        End Sub


        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            Dim setA As New List(Of IGH_QuickCast), setB As New List(Of IGH_QuickCast)
            If Not DA.GetDataList(Of IGH_QuickCast)(0, setA) Then Return
            If Not DA.GetDataList(Of IGH_QuickCast)(1, setB) Then Return
            Dim lookup As New IGH_QuickCastTable

            ' A fills the table, with nulls and repeats dropped, so that each item of B needs only
            ' one lookup.
            For i As Integer = 0 To setA.Count - 1
                If setA(i) Is Nothing Then Continue For
                If lookup.IsDefined(setA(i)) Then Continue For
                lookup.AddItem(setA(i))
            Next

            For i As Integer = 0 To setB.Count - 1
                If setB(i) Is Nothing Then Continue For
                ' The first unmatched item of B sets False and ends the solve, leaving the rest
                ' unchecked. A={1,2,3} with B={3,1} gives True, while B={3,5} stops at 5 with
                ' False.
                If Not lookup.IsDefined(setB(i)) Then DA.SetData(0, False) : Return
            Next

            ' Reached only when no item of B went unmatched, which includes a B with no non-null
            ' items.
            DA.SetData(0, True)
        End Sub


#End Region
    End Class

    ''' <summary>
    ''' Reports whether no non-null item of B matches any item of A.
    ''' </summary>
    Public Class Component_IsDisjoint
        Inherits GH_Component

#Region "Component"
        Public Sub New()
            MyBase.New("Disjoint", "Disjoint", "Test whether two sets are disjoint.", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.secondary Or GH_Exposure.obscure
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{81800098-1060-4e2b-80D4-17F835CC825F}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.DisjointSets_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "First set.", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Second set.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddBooleanParameter("Result", "R", "True if none of the items in A occur in B.", GH_ParamAccess.item)
        End Sub


        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            Dim setA As New List(Of IGH_QuickCast), setB As New List(Of IGH_QuickCast)
            If Not DA.GetDataList(Of IGH_QuickCast)(0, setA) Then Return
            If Not DA.GetDataList(Of IGH_QuickCast)(1, setB) Then Return
            Dim lookup As New IGH_QuickCastTable

            For i As Integer = 0 To setA.Count - 1
                If setA(i) Is Nothing Then Continue For
                If lookup.IsDefined(setA(i)) Then Continue For
                lookup.AddItem(setA(i))
            Next

            For i As Integer = 0 To setB.Count - 1
                If setB(i) Is Nothing Then Continue For
                ' One shared item is enough: A={1,2} and B={3,2} give False at 2 without reading
                ' further.
                If lookup.IsDefined(setB(i)) Then DA.SetData(0, False) : Return
            Next

            ' Also True when either list has no non-null items, because nothing can then match.
            DA.SetData(0, True)
        End Sub


#End Region
    End Class

    ''' <summary>
    ''' Pairs every item of A with every item of B and writes each pair as its own two-item branch
    ''' of the output tree.
    ''' </summary>
    Public Class Component_SetCarthesianProduct
        Inherits GH_Component

#Region "Component"
        Public Sub New()
            MyBase.New("Carthesian Product", "CProd", "Create the Carthesian product for two sets of identical cardinality.", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.secondary
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{DEFFAF1E-270A-4c15-A693-9216B68AFD4A}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.CarthesianProduct_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "First set for carthesian product.", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Second set for carthesian product.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Product", "P", "Carthesian product of A and B.", GH_ParamAccess.tree)
        End Sub


        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            ' Items are read as IGH_Goo because this component only places them in the tree and
            ' never compares them.
            Dim setA As New List(Of IGH_Goo), setB As New List(Of IGH_Goo)
            If Not DA.GetDataList(Of IGH_Goo)(0, setA) Then Return
            If Not DA.GetDataList(Of IGH_Goo)(1, setB) Then Return

            ' With unequal counts an error is shown and no tree is set. With equal counts n the
            ' tree gets n×n branches, so 3 items each give 9 pairs.
            If setA.Count <> setB.Count Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "A and B must have the same cardinality")
                Return
            End If

            Dim product As New Data.GH_Structure(Of IGH_Goo)
            ' This is the path this iteration would normally write to, and every pair branch is
            ' built beneath it.
            Dim targetPath As Data.GH_Path = DA.ParameterTargetPath(0)

            For i As Integer = 0 To setA.Count - 1
                For j As Integer = 0 To setB.Count - 1
                    ' Pair (i, j) goes to a sub-branch ending in i;j. For example, with target path
                    ' {0}, A={a,b} and B={x,y} give {0;0;0}=(a,x), {0;0;1}=(a,y), {0;1;0}=(b,x) and
                    ' {0;1;1}=(b,y).
                    Dim path As Data.GH_Path = targetPath.AppendElement(i).AppendElement(j)
                    Dim pair As New List(Of IGH_Goo)(2) From {setA(i), setB(j)}
                    ' Each branch receives both items of its pair, with A's item first.
                    product.AppendRange(pair, path)
                Next
            Next

            ' The whole tree is set in one call because the output uses tree access.
            DA.SetDataTree(0, product)

        End Sub

#End Region
    End Class

End Namespace
