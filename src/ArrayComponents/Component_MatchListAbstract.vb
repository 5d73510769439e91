' Base for components that take a variable number of lists and return one adjusted list per input,
' with input i always paired to output i. Users may add or remove inputs only; CreateParameter and
' DestroyParameter add or drop the matching output at the same index so the pairing holds.
' VariableParameterMaintenance then sets optional list access on the inputs and list access on the
' outputs, and copies each input's nickname onto its output. It runs again whenever an input
' nickname changes. Subclasses supply SolveInstance, which reads input i and writes output i.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Rhino
Imports Rhino.Geometry
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Special
 
Namespace ArrayComponents
  Public MustInherit Class Component_MatchListAbstract
    Inherits GH_Component
    Implements IGH_VariableParameterComponent

    Protected Sub New(ByVal name As String, ByVal nickname As String, ByVal description As String, ByVal category As String, ByVal subcategory As String)
      MyBase.New(name, nickname, description, category, subcategory)
      ' Output nicknames are derived from input nicknames, so renaming an input must trigger
      ' maintenance again.
      AddHandler Me.Params.ParameterNickNameChanged, AddressOf ParamNickNameChange
      Me.Hidden = True
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      ' Item access and empty names are only starting values; VariableParameterMaintenance
      ' switches these inputs to optional list access and fills in their names from the nicknames.
      pManager.AddGenericParameter("", "A", "", GH_ParamAccess.item)
      pManager.AddGenericParameter("", "B", "", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
      pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
      ' Runs once both sides exist, because the output loop reads Params.Input(i); there must be
      ' at least as many inputs as outputs.
      VariableParameterMaintenance()
    End Sub

    Public Overloads Function CanInsertParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
      If (side = Grasshopper.Kernel.GH_ParameterSide.Output) Then Return False
      Return True
    End Function
    Public Overloads Function CanRemoveParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
      If (side = Grasshopper.Kernel.GH_ParameterSide.Output) Then Return False
      ' At least one input is always kept: removal is refused once only one remains.
      If (Params.Input.Count < 2) Then Return False

      Return True
    End Function
    ''' <summary>
    ''' Called when the user adds an input at index. The matching output is registered at the same
    ''' index, and the framework inserts the returned input there, so input i and output i stay
    ''' paired.
    ''' </summary>
    Public Overloads Function CreateParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
      Dim Myoutput As New Parameters.Param_GenericObject()
      Params.RegisterOutputParam(Myoutput, index)

      Dim Myinput As New Parameters.Param_GenericObject()
      ' Picks a letter not already used as an input nickname.
      Myinput.NickName = Kernel.GH_ComponentParamServer.InventUniqueNickname("ABCDEFGHIJKLMNOPQRSTUVWXYZ", Params.Input)

      Return Myinput
    End Function
    ''' <summary>
    ''' Removes the output at the same index as the input being removed; returning True lets the
    ''' input itself be removed too.
    ''' </summary>
    Public Overloads Function DestroyParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
      Params.UnregisterOutputParameter(Params.Output(index))
      Return True
    End Function
    ''' <summary>
    ''' Must run after any change in the number or nicknames of inputs, and it assumes the output
    ''' count does not exceed the input count.
    ''' </summary>
    Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
      For i As Integer = 0 To Params.Input.Count - 1
        Dim param As IGH_Param = Params.Input(i)
        param.Name = String.Format("List ({0})", param.NickName)
        param.Description = String.Format("List ({0}) to operate on", param.NickName)
        param.Access = GH_ParamAccess.list
        param.Optional = True
      Next
      For i As Integer = 0 To Params.Output.Count - 1
        Dim Myoutput As IGH_Param = Params.Output(i)
        Myoutput.Access = GH_ParamAccess.list
        ' Output nicknames are locked because they always mirror the paired input's nickname.
        Myoutput.MutableNickName = False
        Myoutput.NickName = Params.Input(i).NickName
        Myoutput.Name = String.Format("List ({0})", Myoutput.NickName)
        Myoutput.Description = String.Format("Adjusted list ({0})", Myoutput.NickName)
      Next
    End Sub

    ''' <summary>
    ''' Output renames are ignored; an input rename re-derives all names so the paired output
    ''' follows.
    ''' </summary>
    Private Sub ParamNickNameChange(ByVal sender As Object, ByVal e As GH_ParamServerEventArgs)
      If (e.ParameterSide = GH_ParameterSide.Output) Then Return
      VariableParameterMaintenance()
    End Sub

  End Class
End Namespace
