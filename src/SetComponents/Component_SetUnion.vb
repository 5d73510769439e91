' Merges any number of list inputs into one list in which each distinct non-null item appears
' once, in the order it is first met. A table records what has already been output, so repeats
' within and across inputs are dropped, and a separate list keeps the order. The
' variable-parameter methods let users add and remove inputs and keep every input an optional
' list, so inputs without data are skipped.
Imports System.Drawing
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters


Namespace SetComponents

    Public Class Component_SetUnion
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

#Region "Component"
        Public Sub New()
            MyBase.New("Set Union", "SUnion", "Creates the union of two sets (the collection of unique objects present in either set).", "Sets", "Sets")
        End Sub
        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary Or GH_Exposure.obscure
            End Get
        End Property
        Public Overrides ReadOnly Property ComponentGuid() As System.Guid
            Get
                Return New Guid("{8EED5D78-7810-4ba1-968E-8A1F1DB98E39}")
            End Get
        End Property
        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.SetUnion_24x24
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Set A", "A", "Data for set Union.", GH_ParamAccess.list)
            pManager.AddGenericParameter("Set B", "B", "Data for set Union.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Union", "U", "The Set Union of A and B.", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            ' The table only answers membership while output keeps insertion order, so both are
            ' updated together for each new item.
            Dim outCache As New IGH_QuickCastTable
            Dim output As New List(Of IGH_QuickCast)

            For inpIndex As Integer = 0 To Params.Input.Count - 1

                Dim input As New List(Of IGH_QuickCast)
                ' An input that yields no data is skipped instead of ending the solve, so one
                ' empty set does not blank the union.
                If Not DA.GetDataList(Of IGH_QuickCast)(inpIndex, input) Then Continue For

                For i As Integer = 0 To input.Count - 1
                    Dim item As IGH_QuickCast = input(i)
                    If item Is Nothing Then Continue For
                    ' A={1,2,2} and B={3,1} give {1,2,3}.
                    If outCache.IsDefined(item) Then Continue For
                    outCache.AddItem(item)
                    output.Add(item)
                Next

            Next

            DA.SetDataList(0, output)

        End Sub

#End Region

#Region "Variable Maintenance"
        Public Function CanInsertParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
            Return side = GH_ParameterSide.Input
        End Function

        Public Function CanRemoveParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
            If side = GH_ParameterSide.Output Then Return False
            ' Refused when only one input is left, so at least one input remains.
            If Params.Input.Count < 2 Then Return False
            Return True
        End Function

        Public Function CreateParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
            Dim names As New Generic.List(Of String)
            For Each param As IGH_Param In Me.Params.Input
                names.Add(param.NickName)
            Next

            Dim p As New Parameters.Param_GenericObject
            ' Picks a letter that is not yet used as a nickname, such as C when A and B exist, and
            ' the name then becomes "Set C".
            p.NickName = GH_ComponentParamServer.InventUniqueNickname("ABCDEFGHIJKLMNOPQRSTUVWXYZ", names)
            p.Name = String.Format("Set {0}", p.NickName)
            p.Description = "Data for set Union."
            p.Access = GH_ParamAccess.list
            Return p
        End Function

        Public Function DestroyParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function

        ''' <summary>
        ''' Runs over every input, including A and B, so all inputs are optional lists and those
        ''' without data reach the Continue For in SolveInstance.
        ''' </summary>
        Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
            For Each param As IGH_Param In Me.Params.Input
                param.Access = GH_ParamAccess.list
                param.Optional = True
            Next
        End Sub

#End Region

    End Class

End Namespace
