' Merges any number of input trees into one output tree and adds inputs by itself as they are
' wired. The handler attached in the constructor adds a new input whenever the last input gets a
' source, so an empty input stays at the end for the next wire. VariableParameterMaintenance
' renames every input from its position after each change. SolveInstance merges whatever inputs
' exist, in index order, into a new tree.
Imports Grasshopper.Kernel
Imports Rhino.Geometry
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Data

Namespace MergeComponents
Public Class Component_MergeVariable
    Inherits GH_Component
    Implements IGH_VariableParameterComponent

#Region " Constructors "

    Public Sub New()
        MyBase.New("Merge", "Merge", "Merge a bunch of data streams", "Sets", "Tree")
        ' The handler watches wiring changes so that it can append the trailing empty input.
        AddHandler Me.Params.ParameterSourcesChanged, AddressOf ParamSourcesChanged
    End Sub

#End Region

#Region " Inputs & Outputs "

    ''' <summary>
    ''' Registers all the input parameters for this component (variable version!)
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddGenericParameter("Data 1", "D1", "Data stream 1", GH_ParamAccess.tree)
        pManager.AddGenericParameter("Data 2", "D2", "Data stream 2", GH_ParamAccess.tree)
        ' The two starting inputs get their names and access from the same routine that runs after
        ' every later change.
        VariableParameterMaintenance()
    End Sub

    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Result", "R", "Result of merge", GH_ParamAccess.tree)
    End Sub

#End Region

#Region " Solution "

    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    '''<param name="DA">The DA object is used to retrieve from inputs and store in outputs.</param>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        ' Whole trees are read, so only the first iteration does the work.
        If (DA.Iteration > 0) Then Return
        Dim result As GH_Structure(Of IGH_Goo) = New GH_Structure(Of IGH_Goo)

        For i As Integer = 0 To Params.Input.Count - 1
            Dim tree As GH_Structure(Of IGH_Goo) = Nothing

            If DA.GetDataTree(i, tree) = True Then
                ' Inputs are merged in order, so items that share a path collect in one branch
                ' with earlier inputs' items first.
                If (tree IsNot Nothing) Then result.MergeStructure(tree)
            End If
        Next

        DA.SetDataTree(0, result)
    End Sub

    Private Sub ParamSourcesChanged(ByVal sender As Object, ByVal e As GH_ParamServerEventArgs)
        ' Only a source change on the last input, and only when that input now has at least one
        ' source, adds an input. With inputs D1 and D2, wiring D2 adds D3, while wiring D1 or
        ' disconnecting D2 adds nothing.
        If (e.ParameterSide <> GH_ParameterSide.Input) Then Return
        If (e.ParameterIndex <> Params.Input.Count - 1) Then Return
        If (e.Parameter.SourceCount <= 0) Then Return

        ' The index equals the current count, so the new input goes at the end.
        Dim param As IGH_Param = CreateParameter(GH_ParameterSide.Input, Params.Input.Count)
        Params.RegisterInputParam(param)
        VariableParameterMaintenance()
        ' The names are set before OnParametersChanged reports the new layout.
        Params.OnParametersChanged()
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Gets the exposure of this component on the toolbar.
    ''' </summary>
    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    ''' <summary>
    ''' Gets the unique id of this component.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents and has to stay the same
            ' for those files to load it.
            Return New Guid("{3CADDDEF-1E2B-4c09-9390-0E8F78F7609F}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.Merge_24x24
        End Get
    End Property

    Public Function CanInsertParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanInsertParameter
        ' Inputs can be inserted at any index, while the single output stays fixed.
        Return side = GH_ParameterSide.Input
    End Function

    Public Function CanRemoveParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanRemoveParameter
        If (side = GH_ParameterSide.Output) Then Return False
        ' Removal needs more than one input, so at least one input always remains.
        If (Params.Input.Count > 1) Then Return True
        Return False
    End Function

    Public Function CreateParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Grasshopper.Kernel.IGH_Param Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CreateParameter
        ' The new parameter gets its name and access from VariableParameterMaintenance.
        Return New Param_GenericObject()
    End Function

    Public Overloads Function DestroyParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.DestroyParameter
        Return True
    End Function

    Public Sub VariableParameterMaintenance() Implements Grasshopper.Kernel.IGH_VariableParameterComponent.VariableParameterMaintenance
        For i As Integer = 0 To Params.Input.Count - 1
            ' Numbering starts at one, so index 0 becomes "Data 1" with the nickname "D1".
            Params.Input(i).Name = String.Format("Data {0}", i + 1)
            Params.Input(i).NickName = String.Format("D{0}", i + 1)
            Params.Input(i).Description = String.Format("Data stream {0}", i + 1)
            Params.Input(i).Optional = True
            Params.Input(i).MutableNickName = False
            Params.Input(i).Access = GH_ParamAccess.tree
        Next
    End Sub

#End Region

End Class
End Namespace
