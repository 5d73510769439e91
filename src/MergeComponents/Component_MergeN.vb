' Merges all input trees into one output tree through the IGH_VarParamComponent interface, with
' two fixed inputs and any number of removable extra ones. SolveInstance writes directly into the
' output parameter's volatile data instead of going through DA, merging the inputs in index order.
' When inputs are added or removed, ConstructVariable and ParametersModified both call
' FixParameterFields. That keeps each input's name, nickname and access tied to its position. The
' component is hidden from the toolbar.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Data
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas

Namespace MergeComponents
Public Class Component_MergeN
    Inherits GH_Component
    Implements IGH_VarParamComponent

#Region " Constructors "

    Public Sub New()
        MyBase.New("Merge Multiple", "Merge", "Merge multiple input streams into one", "Sets", "Tree")
    End Sub

#End Region

#Region " Inputs & Outputs "

    ''' <summary>
    ''' Registers all the input parameters for this component (variable version!)
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)

        pManager.AddGenericParameter("Stream 0", "0", "Input stream #1", GH_ParamAccess.tree)
        pManager.AddGenericParameter("Stream 1", "1", "Input stream #2", GH_ParamAccess.tree)
        ' Nicknames are locked because they are rewritten from the index whenever the inputs
        ' change.
        pManager.Param(0).MutableNickName = False
        pManager.Param(1).MutableNickName = False

        ' Marking both streams optional lets either one stay unconnected without an error.
        pManager.Param(0).Optional = True
        pManager.Param(1).Optional = True

    End Sub

    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Stream", "S", "Merged stream", GH_ParamAccess.tree)
    End Sub

#End Region

#Region " Solution "

    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    '''<param name="DA">The DA object is used to retrieve from inputs and store in outputs.</param>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        ' Inputs are read as whole trees, so the work is done once, on the first iteration.
        If (DA.Iteration > 0) Then Return
        DA.DisableGapLogic()

        ' The output parameter's own data is filled directly, and it is cleared first so results
        ' from the previous solution do not pile up.
        Dim res As GH_Structure(Of IGH_Goo) = Params.Output(0).VolatileData
        res.Clear()

        For i As Integer = 0 To Params.Input.Count - 1
            ' Inputs are merged in index order, so where two streams share a path, stream 0's
            ' items come before stream 1's in that branch.
            res.MergeStructure(Params.Input(i).VolatileData)
        Next

    End Sub


#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Gets the exposure of this component on the toolbar.
    ''' </summary>
    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.hidden
        End Get
    End Property

    ''' <summary>
    ''' Gets the unique id of this component.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{0B6C5DAC-6C93-4158-B8D1-CA3187D45F25}")
        End Get
    End Property

    ''' <summary>
    ''' I'll leave this one nice and transparent! This component deserves no Icon.
    ''' </summary>
    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsInputVariable() As Boolean Implements Grasshopper.Kernel.IGH_VarParamComponent.IsInputVariable
        Get
            ' Only the input side allows parameters to be added or removed.
            Return True
        End Get
    End Property

    Public ReadOnly Property IsOutputVariable() As Boolean Implements Grasshopper.Kernel.IGH_VarParamComponent.IsOutputVariable
        Get
            Return False
        End Get
    End Property

    Private Sub FixParameterFields(ByVal param As IGH_Param, ByVal index As Integer)
        ' Example: index 3 gets the nickname "3" and the name "Stream 3".
        param.NickName = String.Format("{0}", index)
        param.Name = String.Format("Stream {0}", index)
        param.Description = String.Format("Input stream #{0}", index)
        param.MutableNickName = False
        param.Optional = True
        param.Access = GH_ParamAccess.tree
    End Sub

    Public Function IsVariableParam(ByVal e As Grasshopper.Kernel.GH_VarParamEventArgs) As Boolean Implements Grasshopper.Kernel.IGH_VarParamComponent.IsVariableParam
        If (e.Side = GH_VarParamSide.Output) Then Return False
        ' Inputs 0 and 1 are never variable, so the two registered streams cannot be removed.
        If (e.Index <= 1) Then Return False
        Return True
    End Function

    Public Function ConstructVariable(ByVal e As Grasshopper.Kernel.GH_VarParamEventArgs) As Grasshopper.Kernel.IGH_Param Implements Grasshopper.Kernel.IGH_VarParamComponent.ConstructVariable
        ' Parameters are built only for the input side, and the output side gets Nothing because
        ' it is not variable.
        If (e.Side = GH_VarParamSide.Input) Then
            Dim param As Grasshopper.Kernel.Parameters.Param_GenericObject = New Grasshopper.Kernel.Parameters.Param_GenericObject()
            FixParameterFields(param, e.Index)
            Return param
        End If

        Return Nothing
    End Function

    Public Sub ParametersModified(ByVal side As Grasshopper.Kernel.GH_VarParamSide) Implements Grasshopper.Kernel.IGH_VarParamComponent.ParametersModified
        If (side = GH_VarParamSide.Input) Then
            For i As Integer = 0 To Params.Input.Count - 1
                ' Every input is renumbered from its current position, so a removal in the middle
                ' closes the gap: after removing stream 2 of four, the former stream 3 becomes
                ' stream 2.
                FixParameterFields(Params.Input(i), i)
            Next
        End If
    End Sub

    Public Sub ManagerConstructed(ByVal side As Grasshopper.Kernel.GH_VarParamSide, ByVal manager As Grasshopper.GUI.GH_VariableParameterManager) Implements Grasshopper.Kernel.IGH_VarParamComponent.ManagerConstructed
    End Sub

#End Region

End Class
End Namespace
