' Distributes the items of a list over several outputs according to a repeating pattern of output
' indices. The user can add and remove outputs. Every output list has the same length as the input
' and holds Nothing at positions whose items went elsewhere, so items stay aligned by position
' across outputs. SolveInstance builds these lists, fills them in one pass while cycling through
' the pattern, and writes one list per output. VariableParameterMaintenance switches each output
' to list access and numbers it.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    Public Class Component_SiftPattern
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

#Region "Constructors"
        Public Sub New()
            MyBase.New("Sift Pattern", "Sift", "Sift elements in a list using a repeating index pattern.", _
                       "Sets", _
                       "List")
        End Sub
#End Region

#Region "Component"
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("List", "L", "List to sift", GH_ParamAccess.list)
            pManager.AddIntegerParameter("Sift Pattern", "P", "Sifting pattern", GH_ParamAccess.list)

            With CType(Params.Input(1), Parameters.Param_Integer)
                ' The default pattern 0, 0, 1, 1 sends two items to output 0, the next two to
                ' output 1, and then repeats.
                .SetPersistentData(New Object() {0, 0, 1, 1})
            End With
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            ' Outputs are registered with item access and blank names.
            ' VariableParameterMaintenance then turns them into numbered list outputs.
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)

            VariableParameterMaintenance()
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim data As New List(Of IGH_Goo)
            Dim pattern As New List(Of Integer)
            If (Not DA.GetDataList(Of IGH_Goo)(0, data)) Then Return
            If (Not DA.GetDataList(Of Integer)(1, pattern)) Then Return
            ' An empty list or an empty pattern ends the solve with no output on any parameter.
            If (data.Count = 0) Then Return
            If (pattern.Count = 0) Then Return

            ' Prepare the data structure
            Dim sortedData As New List(Of List(Of IGH_Goo))
            Dim i, j As Integer
            ' One list is built per current output. Each is pre-filled with Nothing to the input
            ' length so items can be placed by index below.
            For i = 0 To Params.Output.Count - 1
                Dim addList As New List(Of IGH_Goo)
                For j = 0 To data.Count - 1
                    addList.Add(Nothing)
                Next
                sortedData.Add(addList)
            Next

            Dim patternIdx As Integer = 0
            For j = 0 To data.Count - 1
                ' Obtain list index
                Dim listIdx As Integer = pattern(patternIdx)

                ' Increment pattern index
                patternIdx = patternIdx + 1
                If (patternIdx >= pattern.Count) Then patternIdx = 0

                ' Add item to correct list
                If (listIdx < 0) Then
                    Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Filter index must be equal to or higher than zero")
                Else
                    If (listIdx >= sortedData.Count) Then
                        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, String.Format("Filter index {0} is too high, data will be discarded entirely", listIdx))
                    Else
                        sortedData(listIdx)(j) = data(j)
                    End If
                End If
            Next

            For i = 0 To Params.Output.Count - 1
                DA.SetDataList(i, sortedData(i))
            Next
        End Sub

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.SiftPattern_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.secondary
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{3249222F-F536-467a-89F4-F0353FBA455A}")
            End Get
        End Property

#End Region

#Region "Variable Parameter Utility"
        Public Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
            ' Only outputs can be inserted. The list and pattern inputs stay fixed.
            Return side = GH_ParameterSide.Output
        End Function

        Public Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
            ' Removal is only allowed while two or more outputs exist, so at least one output
            ' remains.
            Return side = GH_ParameterSide.Output AndAlso Params.Output.Count >= 2
        End Function

        Public Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
            Return New Parameters.Param_GenericObject
        End Function

        Public Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function

        Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
            Dim i As Integer
            For i = 0 To Params.Output.Count - 1
                Dim param As IGH_Param = Params.Output(i)
                ' List access is required because SolveInstance writes each output with
                ' SetDataList.
                param.Access = GH_ParamAccess.list
                param.MutableNickName = False
                param.NickName = String.Format("{0}", i)
                param.Name = String.Format("Output {0}", i)
                param.Description = String.Format("Output for sift index {0}", i)
            Next
        End Sub
#End Region
    End Class
End Namespace
