' Defines a list component that interleaves several input streams by repeating an integer pattern
' of stream numbers, and an upgrade object that maps an older component GUID onto it.
' SolveInstance keeps one read cursor per stream and advances the cursor of each stream that the
' pattern names. It repeats whole passes of the pattern until a pass takes no real item. The
' NullGaps flag decides whether a depleted stream or an invalid index leaves a null in the output
' or is skipped. The flag is toggled from the context menu and stored by Write and Read. Input 0
' is the pattern, and inputs 1 onward are streams numbered from 0 by VariableParameterMaintenance.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.Generic

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports GH_IO.Serialization

Namespace ArrayComponents
    Public Class Component_Weave
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

        ''' <summary>
        ''' Backing field for NullGaps. False means depleted streams and bad indices are skipped
        ''' instead of padded with nulls.
        ''' </summary>
        Protected m_null_gaps As Boolean = False

        Public Sub New()
            MyBase.New("Weave", "Weave", "Weave a set of input data using a custom pattern.", "Sets", "List")

        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            pManager.AddIntegerParameter("Pattern", "P", "Weave pattern of input indices", GH_ParamAccess.list)
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.list)
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.list)
            Me.VariableParameterMaintenance()

            ' Default pattern {0, 1}: alternates the two registered streams item by item.
            DirectCast(pManager.Param(0), Kernel.Parameters.Param_Integer).SetPersistentData(0, 1)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Weave", "W", "Weave result", GH_ParamAccess.list)
        End Sub

        Protected Overrides ReadOnly Property HelpDescription() As String
            Get
                Return Description & " The pattern is specified as a list of index values (integers) that define the order in which input data is collected. For example, imagine three input streams: <BR><BR> " +
                       System.Environment.NewLine + "<code>" + System.Environment.NewLine +
                       "(0) = {A;B;C;D;E;F} <BR>" + System.Environment.NewLine +
                       "(1) = {a;b;c;d;e;f} <BR>" + System.Environment.NewLine +
                       "(2) = {X;Y;Z} </code><BR><BR>" + System.Environment.NewLine +
                       "When we weave these three streams using this pattern {0, 1, 0, 1, 2} we'll get the following output stream:<BR><BR>" + System.Environment.NewLine +
                       "<code> {A;a;B;b;X;C;c;D;d;Y;E;e;F;f;Z} </code> <BR><BR> " + System.Environment.NewLine +
                       "The indices {0} and {1} occur twice as often in the pattern as {2} and the length of the first two streams is also twice the length of the third. This means the pattern can be repeated a whole number of times without there being any gaps. <BR><BR> " + System.Environment.NewLine +
                       "When the pattern and the streams do not match perfectly, this component can either insert nulls into the output streams or it can ignore streams which have already been depleted. For example: <BR><BR>" + System.Environment.NewLine +
                       "<code>" + System.Environment.NewLine +
                       "(0) = {A;B;C} <BR>" + System.Environment.NewLine +
                       "(1) = {a;b;c;d;e;f} <BR>" + System.Environment.NewLine +
                       "(2) = {X;Y;Z} </code><BR><BR>" + System.Environment.NewLine +
                       "When we weave these three streams using the same pattern as last time, we'll get the following output if [Insert nulls] is enabled: <BR><BR>" + System.Environment.NewLine +
                       "<code> {A;a;B;b;X;C;c;*;d;Y;*;e;*;f;Z} </code> <BR><BR> " + System.Environment.NewLine +
                       "and when [Insert nulls] is disabled: <BR><BR>" + System.Environment.NewLine +
                       "<code> {A;a;B;b;X;C;c;d;Y;e;f;Z} </code> <BR><BR>" + System.Environment.NewLine +
                       "You can add any number of input streams via the [Input Manager] in the menu."
            End Get
        End Property

        Public Property NullGaps() As Boolean
            Get
                Return Me.m_null_gaps
            End Get
            Set(ByVal value As Boolean)
                Me.m_null_gaps = value
            End Set
        End Property

        Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
            ' The label is set only on the first iteration, so a solution with several iterations
            ' sets it once. Clearing it when the flag is off removes a label left from an earlier
            ' setting.
            If DA.Iteration = 0 AndAlso Me.NullGaps Then
                Me.Message = "Insert Nulls"
            ElseIf DA.Iteration = 0 Then
                Me.Message = Nothing
            End If

            'Weave pattern
            Dim pattern As New List(Of GH_Integer)
            ' Without pattern data, or with an empty pattern, the output is never set.
            If Not DA.GetDataList(0, pattern) Then Return
            If pattern.Count = 0 Then Return

            'Get input streams and set up tracking variable
            Dim input As New List(Of List(Of IGH_Goo))
            ' One cursor per stream, starting at -1 so the first increment points at item 0. The
            ' cursors persist across passes, which lets each pass continue where the last one
            ' stopped.
            Dim indices As New List(Of Integer)
            For i As Integer = 1 To Params.Input.Count - 1
                Dim stream As New List(Of IGH_Goo)
                ' An unwired stream is read as an empty list, so it counts as depleted from the
                ' first pass.
                DA.GetDataList(i, stream)
                input.Add(stream)
                indices.Add(-1)
            Next

            'Result base
            Dim result As New List(Of Grasshopper.Kernel.Types.IGH_Goo)

            'Go through each item in the pattern
            While True
                'Local variables
                Dim local_res As New List(Of Grasshopper.Kernel.Types.IGH_Goo)
                ' Stays True unless this pass takes at least one real item. Nulls added for gaps
                ' don't clear it.
                Dim broke As Boolean = True

                ' One pass over the pattern. Its picks collect in local_res and are kept only if
                ' the pass took something.
                For i As Integer = 0 To pattern.Count - 1
                    'If the value in the pattern is null, set it to zero
                    If pattern(i) Is Nothing Then
                        ' A null pattern entry is rewritten in place as 0, so later passes read
                        ' stream 0 at that position too.
                        pattern(i) = New Kernel.Types.GH_Integer(0)
                    End If

                    'Get index and check bounds
                    Dim index As Integer = pattern(i).Value
                    If index < 0 OrElse index >= input.Count Then
                        ' Reported on every pass, and the bad index never takes an item. A pattern
                        ' made only of bad indices therefore ends after one pass with an empty
                        ' result.
                        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Weave index {0} out of bounds {{0 <= i < {1}}}", index, input.Count))
                        If NullGaps Then local_res.Add(Nothing)
                        Continue For
                    End If

                    'Increment indices for this index
                    indices(index) += 1

                    'Get exact index into stream
                    Dim gindex As Integer = indices(index)

                    'If stream is too short, continue
                    If gindex >= input(index).Count Then
                        ' The cursor was advanced anyway and keeps moving past the end on later
                        ' passes. Trace streams {A;B;C}, {a..f} and {X;Y;Z} with pattern {0, 1, 0,
                        ' 1, 2}, nulls on: pass 2 gives C;c;*;d;Y, pass 3 gives *;e;*;f;Z, and
                        ' pass 4 takes nothing and ends the loop.
                        If NullGaps Then local_res.Add(Nothing)
                        Continue For
                    End If

                    'Set item into result
                    local_res.Add(input(index)(gindex))
                    ' Only a real item marks the pass as productive. The final pass, which takes
                    ' nothing, is dropped whole, so its nulls never reach the output.
                    broke = False
                Next

                'Break if nothing happened
                If broke Then Exit While

                'Push results
                result.AddRange(local_res)
            End While

            'Push data
            DA.SetDataList(0, result)
        End Sub

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Kernel.GH_Exposure.secondary Or Kernel.GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.Weave_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As System.Guid
            Get
                Return New Guid("{50FACCBD-9C92-4175-A5FA-D65E36013DB6}")
            End Get
        End Property

        Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As ToolStripDropDown)
            MyBase.AppendAdditionalComponentMenuItems(menu)
            ' Adds a checkable "Insert nulls" item whose tick shows the current NullGaps value.
            Menu_AppendItem(menu, "Insert nulls", AddressOf Menu_NullGapsClicked, True, Me.NullGaps)
        End Sub

        Private Sub Menu_NullGapsClicked(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.NullGaps = Not Me.NullGaps
            ' Expires the solution so the output and the label are recomputed with the new
            ' setting.
            Me.ExpireSolution(True)
        End Sub

#Region "Serialisation"
        Public Overrides Function Write(ByVal writer As GH_IWriter) As Boolean
            ' Stores the flag next to the base component data.
            writer.SetBoolean("NullGaps", Me.NullGaps)
            Return MyBase.Write(writer)
        End Function
        Public Overrides Function Read(ByVal reader As GH_IReader) As Boolean
            ' Reset first so a file without a NullGaps entry loads with nulls off instead of
            ' keeping the current value.
            Me.NullGaps = False
            If reader.ItemExists("NullGaps") Then Me.NullGaps = reader.GetBoolean("NullGaps")
            Return MyBase.Read(reader)
        End Function
#End Region

#Region "IGH_VariableParameterComponent Implementation"
        Public Function CanInsertParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Kernel.IGH_VariableParameterComponent.CanInsertParameter
            ' Refuses index 0 so the pattern stays the first input.
            Return Not (side = Kernel.GH_ParameterSide.Output OrElse index = 0)
        End Function
        Public Function CanRemoveParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Kernel.IGH_VariableParameterComponent.CanRemoveParameter
            ' Keeps the pattern and at least two streams. The pattern itself is never removable.
            Return Not (side = Kernel.GH_ParameterSide.Output OrElse Params.Input.Count <= 3 OrElse index = 0)
        End Function
        Public Function CreateParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Grasshopper.Kernel.IGH_Param Implements Kernel.IGH_VariableParameterComponent.CreateParameter
            ' New streams are generic objects. VariableParameterMaintenance then names them and
            ' sets list access.
            Return New Kernel.Parameters.Param_GenericObject
        End Function
        Public Function DestroyParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Kernel.IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function
        Public Sub VariableParameterMaintenance() Implements Kernel.IGH_VariableParameterComponent.VariableParameterMaintenance
            ' Input i becomes stream i - 1. For example, input 2 is "Stream 1" with nickname "1",
            ' the pattern value that reads it.
            For i As Integer = 1 To Params.Input.Count - 1
                With Params.Input(i)
                    .Name = String.Format("Stream {0}", i - 1)
                    .NickName = String.Format("{0}", i - 1)
                    .Description = String.Format("Input stream  {0}", i - 1)
                    .Access = GH_ParamAccess.list
                    .MutableNickName = False
                End With
            Next
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Maps an older component GUID to the GUID of Component_Weave.
    ''' </summary>
    Public Class Upgrade_WeaveComponent
        Implements Grasshopper.Kernel.IGH_UpgradeObject

        Public ReadOnly Property UpgradeFrom() As System.Guid Implements Kernel.IGH_UpgradeObject.UpgradeFrom
            Get
                Return New Guid("{160C1DF2-E2E8-48e5-B538-F2D6981007E3}")
            End Get
        End Property

        Public ReadOnly Property UpgradeTo() As System.Guid Implements Kernel.IGH_UpgradeObject.UpgradeTo
            Get
                Return New Guid("{50FACCBD-9C92-4175-A5FA-D65E36013DB6}")
            End Get
        End Property

        Public ReadOnly Property Version() As System.DateTime Implements Kernel.IGH_UpgradeObject.Version
            Get
                Return New DateTime(2011, 12, 5, 21, 0, 0)
            End Get
        End Property

        Public Function Upgrade(ByVal target As Grasshopper.Kernel.IGH_DocumentObject, ByVal document As Grasshopper.Kernel.GH_Document) As Grasshopper.Kernel.IGH_DocumentObject Implements Kernel.IGH_UpgradeObject.Upgrade
            Dim component As IGH_Component = TryCast(target, IGH_Component)
            ' Targets that are not components get Nothing back.
            If component Is Nothing Then Return Nothing
            ' Puts a Component_Weave, found by its GUID, in place of the old component.
            Return GH_UpgradeUtil.SwapComponents(component, Me.UpgradeTo)
        End Function
    End Class
End Namespace
