' Provides two set-intersection components. The hidden one compares exactly two list inputs and
' keeps the items of B that match something in A. The current one accepts a variable number of
' list inputs. The first input that yields data seeds a table, and each later input that yields a
' non-empty list narrows the table to the items the two share. Its variable-parameter methods let
' users add and remove inputs, and they keep every input at list access and optional, so inputs
' without data fall into the Continue For branches.
Imports System.Drawing
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters


Namespace SetComponents


    ''' <summary>
    ''' Its hidden exposure keeps it off the ribbon, while its GUID lets documents that already
    ''' contain it still resolve it.
    ''' </summary>
    Public Class Component_SetIntersection_OBSOLETE
        Inherits GH_Component

#Region "Component"
        Public Sub New()
            MyBase.New("Set Intersection", "Intersection", "Creates the intersection of two sets (the collection of unique objects present in both sets).", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{8A55F680-CF53-4634-A486-B828DE92B71D}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.SetIntersection_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "First set for Intersection", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Second set for Intersection", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Union", "U", "The Set Union of A and B", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            Dim setA As New List(Of IGH_QuickCast), setB As New List(Of IGH_QuickCast)
            If Not DA.GetDataList(Of IGH_QuickCast)(0, setA) Then Return
            If Not DA.GetDataList(Of IGH_QuickCast)(1, setB) Then Return
            Dim lookup As New IGH_QuickCastTable
            Dim result As New List(Of IGH_QuickCast)(Math.Min(setA.Count, setB.Count))

            ' A fills the table, with nulls and repeats dropped.
            For i As Integer = 0 To setA.Count - 1
                If setA(i) Is Nothing Then Continue For
                If lookup.IsDefined(setA(i)) Then Continue For
                lookup.AddItem(setA(i))
            Next
            ' Each non-null item of B that matches A is added in B's order. Repeats in B are not
            ' filtered, so A={1,2} and B={2,2,3} give {2,2}.
            For i As Integer = 0 To setB.Count - 1
                If setB(i) Is Nothing Then Continue For
                If Not lookup.IsDefined(setB(i)) Then Continue For
                result.Add(setB(i))
            Next

            DA.SetDataList(0, result)

        End Sub

#End Region
    End Class

    ''' <summary>
    ''' Intersects any number of list inputs, which are managed through
    ''' IGH_VariableParameterComponent.
    ''' </summary>
    Public Class Component_SetIntersection
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

#Region "Component"
        Public Sub New()
            MyBase.New("Set Intersection", "Intersection", "Creates the intersection of two sets (the collection of unique objects present in both sets).", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary Or GH_Exposure.obscure
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{82F19C48-9E73-43a4-AE6C-3A8368099B08}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.SetIntersection_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "Data for set Intersection", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Data for set Intersection", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Union", "U", "The Set Union of all input sets", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            Dim result As IGH_QuickCastTable = New IGH_QuickCastTable()

            ' Declared outside the seeding loop because the narrowing loop starts from the value
            ' this loop ends on.
            Dim seedIndex As Integer = 0

            'If there are any instances of the first input, add them to the result set.
            For seedIndex = 0 To Me.Params.Input.Count - 1
                Dim input As New List(Of IGH_QuickCast)
                ' An input that gives no data is passed over, so a later input can become the
                ' seed.
                If Not DA.GetDataList(Of IGH_QuickCast)(seedIndex, input) Then Continue For
                For i As Integer = 0 To input.Count - 1
                    Dim item As IGH_QuickCast = input(i)
                    If item Is Nothing Then Continue For
                    If result.IsDefined(item) Then Continue For
                    result.AddItem(item)
                Next
                ' Exit For leaves seedIndex on the seeding input, so the narrowing loop starts
                ' just after it. If no input delivers data, seedIndex ends at Params.Input.Count,
                ' the narrowing loop does not run, and the output is empty.
                Exit For
            Next

            'Go through the input list. If an item exists in both result and the current input set, copy it over to the next result set.
            For j As Integer = seedIndex + 1 To Me.Params.Input.Count - 1
                Dim input As New List(Of IGH_QuickCast)
                If Not DA.GetDataList(Of IGH_QuickCast)(j, input) Then Continue For
                ' Skipping an empty list keeps it from clearing the result. With A={1,2,3},
                ' B={2,3,4} and an empty C, the seed {1,2,3} narrows to {2,3} at B and stays
                ' {2,3}.
                If input Is Nothing OrElse input.Count = 0 Then Continue For
                ' A new table for each input means the result can only shrink. An item survives
                ' only if it is in the previous result and also in this input, and the IsDefined
                ' check on tempResult drops repeats within the input.
                Dim tempResult As New IGH_QuickCastTable
                For i As Integer = 0 To input.Count - 1
                    Dim item As IGH_QuickCast = input(i)
                    If item Is Nothing Then Continue For
                    If result.IsDefined(item) AndAlso Not tempResult.IsDefined(item) Then
                        tempResult.AddItem(item)
                    End If
                Next
                result = tempResult
            Next

            'Set output
            DA.SetDataList(0, result.Items)

        End Sub
#End Region


#Region "Variable Maintenance"
        Public Function CanInsertParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
            Return side = GH_ParameterSide.Input
        End Function

        Public Function CanRemoveParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
            If side = GH_ParameterSide.Output Then Return False
            ' Removal is refused once only one input is left, so removals allowed by this check
            ' never take the last input.
            If Params.Input.Count < 2 Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Builds a new list-access generic input whose nickname is a capital letter that no other
        ''' input already uses.
        ''' </summary>
        Public Function CreateParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
            Dim names As New Generic.List(Of String)
            For Each param As IGH_Param In Me.Params.Input
                names.Add(param.NickName)
            Next

            Dim p As New Parameters.Param_GenericObject
            p.NickName = GH_ComponentParamServer.InventUniqueNickname("ABCDEFGHIJKLMNOPQRSTUVWXYZ", names)
            p.Name = String.Format("Set {0}", p.NickName)
            p.Description = "Data for set Intersection"
            p.Access = GH_ParamAccess.list
            Return p
        End Function

        Public Function DestroyParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
            ' The class keeps no per-input state, so removing an input needs no cleanup.
            Return True
        End Function

        Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
            ' Reapplied to every input, including the two registered in RegisterInputParams, so
            ' all inputs are optional lists and missing data reaches the Continue For branches in
            ' SolveInstance.
            For Each param As IGH_Param In Me.Params.Input
                param.Access = GH_ParamAccess.list
                param.Optional = True
            Next
        End Sub


#End Region
    End Class

End Namespace
