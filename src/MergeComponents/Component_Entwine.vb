' Combines every input tree into one output tree, either by flattening each input into its own
' branch {0;i} or by putting the input index in front of every existing branch path. A single
' FlattenInputs flag selects the mode. Its setter updates the canvas message and renames the
' inputs through VariableParameterMaintenance. The constructor, the context menu and Read all
' change the mode through that setter. Inputs can be added or removed on the input side only, and
' SolveInstance reads however many inputs exist at solve time.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Data

Namespace MergeComponents
Public Class Component_Entwine
    Inherits GH_Component
    Implements IGH_VariableParameterComponent


#Region " Constructors "

    Public Sub New()
        MyBase.New("Entwine", "Entwine", "Flatten and combine a collection of data streams", "Sets", "Tree")
        ' The backing field already starts True and the setter ignores unchanged values, so the
        ' flag is set False and then True to make the setter run once, which sets the "Flatten"
        ' message and names the inputs.
        Me.FlattenInputs = False
        Me.FlattenInputs = True
    End Sub

#End Region

#Region " Inputs & Outputs "

    ''' <summary>
    ''' Registers all the input parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        ' Three generic tree inputs are registered with blank names, and the
        ' VariableParameterMaintenance call that follows gives them names that match the current
        ' mode.
        pManager.AddGenericParameter("", "", "", GH_ParamAccess.tree)
        pManager.AddGenericParameter("", "", "", GH_ParamAccess.tree)
        pManager.AddGenericParameter("", "", "", GH_ParamAccess.tree)
        VariableParameterMaintenance()
    End Sub

    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Result", "R", "Entwined result", GH_ParamAccess.tree)
    End Sub


#End Region

#Region " Menu Options "

    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)
        ' The check mark shows FlattenInputs as it is when the menu is built, and a click runs
        ' Menu_FlattenClicked.
        Dim flattenItem As System.Windows.Forms.ToolStripItem = GH_Component.Menu_AppendItem(menu, "Flatten Inputs", New EventHandler(AddressOf Menu_FlattenClicked), True, Me.FlattenInputs)
        flattenItem.ToolTipText = "When checked, all input data will be flattened"
    End Sub

    Private Sub Menu_FlattenClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' The undo record is taken before the flag changes so that undoing restores the previous
        ' mode, and ExpireSolution(True) then recomputes the output in the new mode.
        RecordUndoEvent("Flatten Inputs")
        Me.FlattenInputs = Not Me.FlattenInputs
        ExpireSolution(True)
    End Sub

    Public Overrides Function Write(ByVal writer As GH_IO.Serialization.GH_IWriter) As Boolean
        ' The mode is saved next to the base component data so that Read can restore it.
        writer.SetBoolean("FlattenInputs", Me.FlattenInputs)
        Return MyBase.Write(writer)
    End Function

    Public Overrides Function Read(ByVal reader As GH_IO.Serialization.GH_IReader) As Boolean
        ' A file written without this item falls back to flatten mode, and assigning through the
        ' property also renames the inputs to match the mode that was read.
        Me.FlattenInputs = True
        If (reader.ItemExists("FlattenInputs")) Then Me.FlattenInputs = reader.GetBoolean("FlattenInputs")
        Return MyBase.Read(reader)
    End Function

    Private _flatten As Boolean = True
    Public Property FlattenInputs() As Boolean
        Get
            Return _flatten
        End Get
        Set(ByVal value As Boolean)
            ' Returning on an unchanged value skips the message and renaming work, which is why
            ' the constructor has to toggle the flag to trigger them.
            If (_flatten = value) Then Return
            _flatten = value

            If (_flatten) Then Me.Message = "Flatten" Else Me.Message = "Graft"
            VariableParameterMaintenance()
        End Set
    End Property

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        ' All inputs are read as whole trees, so the first iteration builds the complete output
        ' and later iterations do nothing.
        If (DA.Iteration > 0) Then Return
        Dim result As GH_Structure(Of IGH_Goo) = New GH_Structure(Of IGH_Goo)

        If (Me.FlattenInputs) Then
            For i As Integer = 0 To Params.Input.Count - 1
                Dim tree As GH_Structure(Of IGH_Goo) = Nothing
                If DA.GetDataTree(i, tree) = True Then
                    ' Example: input 2 holding {0}=[a,b] and {1}=[c] becomes a single branch
                    ' {0;2}=[a,b,c]. An input for which GetDataTree returns False adds no branch.
                    result.AppendRange(tree.FlattenData(), New GH_Path(0, i))
                End If
            Next
        Else
            For i As Integer = 0 To Params.Input.Count - 1
                Dim tree As GH_Structure(Of IGH_Goo) = Nothing
                If (Not DA.GetDataTree(i, tree)) Then Continue For

                For z As Integer = 0 To tree.PathCount - 1
                    Dim path As GH_Path = tree.Paths(z)
                    ' Putting the input index first keeps branches from different inputs apart, so
                    ' branch {3;4} of input 1 becomes {1;3;4}.
                    path = path.PrependElement(i)
                    result.AppendRange(tree.Branches(z), path)
                Next
            Next
        End If

        DA.SetDataTree(0, result)
    End Sub


#End Region

#Region " Public Properties "

    Public Function CanInsertParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanInsertParameter
        ' Only inputs may be added, and the single Result output stays fixed.
        If (side = GH_ParameterSide.Output) Then Return False
        Return True
    End Function

    Public Function CanRemoveParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanRemoveParameter
        If (side = GH_ParameterSide.Output) Then Return False
        ' Removal is refused when fewer than two inputs exist, so at least one input always
        ' remains.
        If (Params.Input.Count < 2) Then Return False
        Return True
    End Function

    Public Function CreateParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Grasshopper.Kernel.IGH_Param Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CreateParameter
        ' The new parameter gets its name from VariableParameterMaintenance, which renumbers every
        ' input by its position.
        Return New Grasshopper.Kernel.Parameters.Param_GenericObject()
    End Function

    Public Function DestroyParameter(ByVal side As Grasshopper.Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.DestroyParameter
        Return True
    End Function

    Public Sub VariableParameterMaintenance() Implements Grasshopper.Kernel.IGH_VariableParameterComponent.VariableParameterMaintenance
        For i As Integer = 0 To Params.Input.Count - 1
            If (Me.FlattenInputs) Then
                ' The doubled braces are literal braces in String.Format, so input 2 is named
                ' "Branch {0;2}" with the nickname "{0;2}", which is the branch it lands in when
                ' flattening.
                Params.Input(i).Name = String.Format("Branch {{0;{0}}}", i)
                Params.Input(i).NickName = String.Format("{{0;{0}}}", i)
            Else
                ' In graft mode, input 2 is named "{2;x}", where x stands for the original path
                ' that follows the added index.
                Params.Input(i).Name = String.Format("Branch {{{0};x}}", i)
                Params.Input(i).NickName = String.Format("{{{0};x}}", i)
            End If

            Params.Input(i).Description = "Data to entwine"
            Params.Input(i).Optional = True
            Params.Input(i).MutableNickName = False
            ' Every input is reset to optional tree access, so a newly inserted or loaded
            ' parameter behaves like the registered ones and can be left unconnected.
            Params.Input(i).Access = GH_ParamAccess.tree
        Next

    End Sub


    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.Entwine_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents and has to stay the same
            ' for those files to load it.
            Return New Guid("{C9785B8E-2F30-4f90-8EE3-CCA710F82402}")
        End Get
    End Property

#End Region

End Class
End Namespace
