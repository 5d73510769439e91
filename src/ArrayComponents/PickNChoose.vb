' Defines two Grasshopper list components that build one output list from a pattern of stream
' numbers, and an upgrade object that replaces the first component with the second. For each
' pattern position i, SolveInstance takes item i from the stream that the pattern value names, so
' every pattern entry gives at most one output entry. Input 0 is the pattern, and inputs 1 onward
' are generic list streams numbered from 0. Each class has a renaming routine that renumbers the
' streams after inputs change, so nicknames stay equal to the pattern values that select them. The
' two component classes share the same solving code and differ in the variable-parameter interface
' they implement and in their exposure.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.Generic

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    ''' <summary>
    ''' Variant built on IGH_VarParamComponent. Upgrade_PickNChooseComponent swaps its GUID for the
    ''' GUID of Component_PickNChoose.
    ''' </summary>
    Public Class Component_PickNChoose_OBSOLETE
        Inherits GH_Component
        Implements IGH_VarParamComponent

        Public Sub New()
            MyBase.New("Pick'n'Choose", "P'n'C", "Pick and choose from a set of input lists.", "Sets", "List")
        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            pManager.AddIntegerParameter("Pattern", "P", "Pick pattern of input indices", GH_ParamAccess.list)
            pManager.AddGenericParameter("Stream 0", "0", "Input stream 0", GH_ParamAccess.list)
            pManager.AddGenericParameter("Stream 1", "1", "Input stream 1", GH_ParamAccess.list)

            ' Stream nicknames are fixed digits so they keep matching pattern values. Optional
            ' lets a stream stay unwired and be read as an empty list.
            pManager(1).MutableNickName = False
            pManager(2).MutableNickName = False
            pManager(1).Optional = True
            pManager(2).Optional = True

            ' Seeds the pattern with the persistent values 0 and 1, so an unwired pattern takes
            ' item 0 of stream 0 and item 1 of stream 1.
            DirectCast(pManager.Param(0), Kernel.Parameters.Param_Integer).SetPersistentData(0, 1)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "R", "Picked result", GH_ParamAccess.list)
        End Sub

        Protected Overrides ReadOnly Property HelpDescription() As String
            Get
                ' The help example follows SolveInstance: pattern position i reads item i of the
                ' named stream, so {0, 1, 0, 1, 2, 2} takes A, L, C, N, Y, Z.
                Return Description & " The pattern is specified as a list of index values (integers) that define the order in which input data is collected. For example, imagine three input streams: <BR><BR> " +
                       System.Environment.NewLine + "<code>" + System.Environment.NewLine +
                       "(0) = {A;B;C;D;E;F} <BR>" + System.Environment.NewLine +
                       "(1) = {K;L;M;N;O;P} <BR>" + System.Environment.NewLine +
                       "(2) = {U;V;W;X;Y;Z} </code><BR><BR>" + System.Environment.NewLine +
                       "When we pick from these three streams using this pattern {0, 1, 0, 1, 2, 2} we'll get the following output stream:<BR><BR>" + System.Environment.NewLine +
                       "<code> {A;L;C;N;Y;Z} </code>"
            End Get
        End Property

        Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
            'Get pick pattern
            Dim pattern As New List(Of Integer)
            ' Without pattern data the component returns before setting any output. An empty
            ' pattern does the same.
            If Not DA.GetDataList(0, pattern) Then Return
            If pattern.Count = 0 Then Return

            'Set up result base
            Dim result As New List(Of IGH_Goo)

            'Collect input
            Dim input As New List(Of List(Of IGH_Goo))
            ' Params.Input(1) becomes input(0), so a pattern value v reads the input at position v
            ' + 1. The return of GetDataList is ignored, so an unwired optional stream stays an
            ' empty list.
            For i As Integer = 1 To Params.Input.Count - 1
                Dim stream As New List(Of IGH_Goo)
                DA.GetDataList(i, stream)
                input.Add(stream)
            Next

            'Pick it n'choose
            For i As Integer = 0 To pattern.Count - 1
                Dim index As Integer = pattern(i)
                ' An invalid stream number only raises a warning and adds nothing, so the result
                ' gets shorter instead of holding a gap at that position.
                If index < 0 OrElse index >= input.Count Then
                    Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Pattern index is out of range")
                    Continue For
                End If

                Dim stream As List(Of IGH_Goo) = input(index)
                ' The item index is the pattern position i, not a count kept per stream. With
                ' pattern {0, 0}, item 0 and then item 1 of stream 0 are taken. A stream shorter
                ' than i + 1 yields a null entry, which keeps later picks at their pattern
                ' positions.
                If i >= stream.Count Then
                    Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Input stream too short for pattern")
                    result.Add(Nothing)
                    Continue For
                End If

                ' Picked items are added as they are, so the same goo object can appear in several
                ' output positions.
                result.Add(stream(i))
            Next

            'Push data
            DA.SetDataList(0, result)
        End Sub

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                ' Kept out of the component tabs. Placed files still load this class through its
                ' GUID.
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.PickNChoose_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As System.Guid
            Get
                Return New Guid("{4356EF8F-0CA1-4632-9C39-9E6DCD2B9496}")
            End Get
        End Property

#Region "IGH_VarParamComponent Implementation"
        ''' <summary>
        ''' Only the input side can be changed by the user.
        ''' </summary>
        Public ReadOnly Property IsInputVariable() As Boolean Implements Kernel.IGH_VarParamComponent.IsInputVariable
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property IsOutputVariable() As Boolean Implements Kernel.IGH_VarParamComponent.IsOutputVariable
            Get
                Return False
            End Get
        End Property

        Public Function IsVariableParam(ByVal e As Kernel.GH_VarParamEventArgs) As Boolean Implements Kernel.IGH_VarParamComponent.IsVariableParam
            ' Output parameters and inputs 0 to 2 (the pattern plus the two registered streams)
            ' count as fixed. Only inputs at index 3 or higher are variable.
            Return Not (e.Side = Kernel.GH_VarParamSide.Output OrElse e.Index <= 2)
        End Function

        ''' <summary>
        ''' Names the input at position index as stream index - 1. For example, input 3 becomes
        ''' "Stream 2" with nickname "2", the pattern value that selects it.
        ''' </summary>
        Private Sub FixParameterFields(ByVal param As IGH_Param, ByVal index As Integer)
            param.NickName = String.Format("{0}", index - 1)
            param.Name = String.Format("Stream {0}", index - 1)
            param.Description = String.Format("Input stream {0}", index - 1)
            param.Access = GH_ParamAccess.list
            param.MutableNickName = False
            param.Optional = True
        End Sub

        ''' <summary>
        ''' New inputs are generic objects, named from e.Index and given list access and optional
        ''' state like the registered streams.
        ''' </summary>
        Public Function ConstructVariable(ByVal e As Kernel.GH_VarParamEventArgs) As Grasshopper.Kernel.IGH_Param Implements Kernel.IGH_VarParamComponent.ConstructVariable
            Dim param As New Kernel.Parameters.Param_GenericObject
            FixParameterFields(param, e.Index)
            Return param
        End Function

        Public Sub ManagerConstructed(ByVal side As Kernel.GH_VarParamSide, ByVal manager As GUI.GH_VariableParameterManager) Implements Kernel.IGH_VarParamComponent.ManagerConstructed
        End Sub

        Public Sub ParametersModified(ByVal side As Kernel.GH_VarParamSide) Implements Kernel.IGH_VarParamComponent.ParametersModified
            ' Renumbers every stream after inputs are added or removed on the input side, so
            ' numbering stays contiguous and in step with pattern values.
            If side = Kernel.GH_VarParamSide.Input Then
                For i As Integer = 1 To Params.Input.Count - 1
                    FixParameterFields(Params.Input(i), i)
                Next
            End If
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Component built on IGH_VariableParameterComponent, with the same solving logic as the class
    ''' above.
    ''' </summary>
    Public Class Component_PickNChoose
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

        Public Sub New()
            MyBase.New("Pick'n'Choose", "P'n'C", "Pick and choose from a set of input data.", "Sets", "List")
        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            pManager.AddIntegerParameter("Pattern", "P", "Pick pattern of input indices", GH_ParamAccess.list)
            ' Streams are added without names. The maintenance call below gives them names, list
            ' access and optional state.
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.list)
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.list)
            Me.VariableParameterMaintenance()

            ' Default pattern {0, 1}: item 0 of stream 0, then item 1 of stream 1.
            DirectCast(pManager.Param(0), Kernel.Parameters.Param_Integer).SetPersistentData(0, 1)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "R", "Picked result", GH_ParamAccess.list)
        End Sub

        Protected Overrides ReadOnly Property HelpDescription() As String
            Get
                Return Description & " The pattern is specified as a list of index values (integers) that define the order in which input data is collected. For example, imagine three input streams: <BR><BR> " +
                       System.Environment.NewLine + "<code>" + System.Environment.NewLine +
                       "(0) = {A;B;C;D;E;F} <BR>" + System.Environment.NewLine +
                       "(1) = {K;L;M;N;O;P} <BR>" + System.Environment.NewLine +
                       "(2) = {U;V;W;X;Y;Z} </code><BR><BR>" + System.Environment.NewLine +
                       "When we pick from these three streams using this pattern {0, 1, 0, 1, 2, 2} we'll get the following output stream:<BR><BR>" + System.Environment.NewLine +
                       "<code> {A;L;C;N;Y;Z} </code>"
            End Get
        End Property

        Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
            'Get pick pattern
            Dim pattern As New List(Of Integer)
            If Not DA.GetDataList(0, pattern) Then Return
            If pattern.Count = 0 Then Return

            'Set up result base
            Dim result As New List(Of IGH_Goo)

            'Collect input
            Dim input As New List(Of List(Of IGH_Goo))
            ' Stream v of the pattern is Params.Input(v + 1). An unwired stream is read as an
            ' empty list.
            For i As Integer = 1 To Params.Input.Count - 1
                Dim stream As New List(Of IGH_Goo)
                DA.GetDataList(i, stream)
                input.Add(stream)
            Next

            'Pick it n'choose
            For i As Integer = 0 To pattern.Count - 1
                Dim index As Integer = pattern(i)
                ' A bad stream number gives a warning and no entry, so it shortens the output.
                If index < 0 OrElse index >= input.Count Then
                    Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Pattern index is out of range")
                    Continue For
                End If

                Dim stream As List(Of IGH_Goo) = input(index)
                ' The pattern position doubles as the item index. A stream too short for it gives
                ' a null so later picks keep their positions.
                If i >= stream.Count Then
                    Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Input stream too short for pattern")
                    result.Add(Nothing)
                    Continue For
                End If

                result.Add(stream(i))
            Next

            'Push data
            DA.SetDataList(0, result)
        End Sub

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                ' Shown with secondary and obscure exposure.
                Return GH_Exposure.secondary Or GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.PickNChoose_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As System.Guid
            Get
                Return New Guid("{03B801EB-87CD-476a-A591-257FE5D5BF0F}")
            End Get
        End Property

#Region "IGH_VariableParameterComponent Implementation"
        Public Function CanInsertParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Kernel.IGH_VariableParameterComponent.CanInsertParameter
            ' Insertion at index 0 is refused so the pattern stays the first input. Any later
            ' position may take a new stream.
            Return Not (side = Kernel.GH_ParameterSide.Output OrElse index = 0)
        End Function
        Public Function CanRemoveParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Kernel.IGH_VariableParameterComponent.CanRemoveParameter
            ' Removal is refused while there are three inputs or fewer, so the pattern and at
            ' least two streams remain. Index 0, the pattern, can never be removed.
            Return Not (side = Kernel.GH_ParameterSide.Output OrElse Params.Input.Count <= 3 OrElse index = 0)
        End Function
        Public Function CreateParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Grasshopper.Kernel.IGH_Param Implements Kernel.IGH_VariableParameterComponent.CreateParameter
            ' New streams are generic objects. Their names, access and optional state come from
            ' VariableParameterMaintenance.
            Return New Kernel.Parameters.Param_GenericObject
        End Function
        Public Function DestroyParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Kernel.IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function
        Public Sub VariableParameterMaintenance() Implements Kernel.IGH_VariableParameterComponent.VariableParameterMaintenance
            ' Same numbering as the other class: input i is stream i - 1, so nicknames equal the
            ' pattern values that read them.
            For i As Integer = 1 To Params.Input.Count - 1
                With Params.Input(i)
                    .NickName = String.Format("{0}", i - 1)
                    .Name = String.Format("Stream {0}", i - 1)
                    .Description = String.Format("Input stream {0}", i - 1)
                    .Access = GH_ParamAccess.list
                    .MutableNickName = False
                    .Optional = True
                End With
            Next
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Maps the GUID of Component_PickNChoose_OBSOLETE to the GUID of Component_PickNChoose.
    ''' </summary>
    Public Class Upgrade_PickNChooseComponent
        Implements Grasshopper.Kernel.IGH_UpgradeObject

        Public ReadOnly Property UpgradeFrom() As System.Guid Implements Kernel.IGH_UpgradeObject.UpgradeFrom
            Get
                Return New Guid("{4356EF8F-0CA1-4632-9C39-9E6DCD2B9496}")
            End Get
        End Property

        Public ReadOnly Property UpgradeTo() As System.Guid Implements Kernel.IGH_UpgradeObject.UpgradeTo
            Get
                Return New Guid("{03B801EB-87CD-476a-A591-257FE5D5BF0F}")
            End Get
        End Property

        Public ReadOnly Property Version() As System.DateTime Implements Kernel.IGH_UpgradeObject.Version
            Get
                Return New DateTime(2011, 12, 5, 21, 2, 0)
            End Get
        End Property

        Public Function Upgrade(ByVal target As Grasshopper.Kernel.IGH_DocumentObject, ByVal document As Grasshopper.Kernel.GH_Document) As Grasshopper.Kernel.IGH_DocumentObject Implements Kernel.IGH_UpgradeObject.Upgrade
            Dim component As IGH_Component = TryCast(target, IGH_Component)
            ' Targets that are not components get Nothing back.
            If component Is Nothing Then Return Nothing
            ' Puts a component with the UpgradeTo GUID in place of the old component.
            Return GH_UpgradeUtil.SwapComponents(component, Me.UpgradeTo)
        End Function
    End Class
End Namespace
