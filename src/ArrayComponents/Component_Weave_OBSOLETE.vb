Option Strict On

Imports Rhino
Imports Rhino.Geometry

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters

Imports System.Linq
Imports System.Collections.Generic

Namespace ArrayComponents
Public Class Component_Weave_OBSOLETE
  Inherits GH_Component
  Implements IGH_VarParamComponent

  Public Sub New()
    MyBase.New("Weave", _
               "Weave", _
               "Weave a set of input streams using a custom pattern.", _
               "Sets", _
               "List")
  End Sub

#Region "Inputs"
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)

    pManager.AddIntegerParameter("Pattern", "P", "Weave pattern of input indices", GH_ParamAccess.list)
    pManager.AddGenericParameter("Stream 0", "0", "Input stream 0", GH_ParamAccess.list)
    pManager.AddGenericParameter("Stream 1", "1", "Input stream 1", GH_ParamAccess.list)

    ' Fix parameters {1,2} so they cannot be renamed
    pManager(1).MutableNickName = False
    pManager(2).MutableNickName = False

    CType(pManager(0), Param_Integer).SetPersistentData(0, 1)

  End Sub
#End Region

#Region "Outputs"
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddGenericParameter("Weave", "W", "Weave result", GH_ParamAccess.list)
  End Sub
#End Region

#Region "Returns"
  Protected Overrides ReadOnly Property HelpDescription As String
    Get
      Return Me.Description & _
        " The pattern is specified as a list of index values (integers) that define the order in which input data is collected. For example, imagine three input streams: <BR><BR> " & Environment.NewLine & _
        "<code>" & Environment.NewLine & _
        "(0) = {A;B;C;D;E;F} <BR>" & Environment.NewLine & _
        "(1) = {a;b;c;d;e;f} <BR>" & Environment.NewLine & _
        "(2) = {X;Y;Z} </code><BR><BR>" & Environment.NewLine & _
        "When we weave these three streams using this pattern {0, 1, 0, 1, 2} we'll get the following output stream:<BR><BR>" & Environment.NewLine & _
        "<code> {A;a;B;b;X;C;c;D;d;Y;E;e;F;f;Z} </code> <BR><BR> " & Environment.NewLine & _
        "The indices {0} and {1} occur twice as often in the pattern as {2} and the length of the first two streams is also twice the length of the third. This means the pattern can be repeated a whole number of times without there being any gaps. <BR><BR> " & Environment.NewLine & _
        "When the pattern and the streams do not match perfectly, this component can either insert nulls into the output streams or it can ignore streams which have already been depleted. For example: <BR><BR>" & Environment.NewLine & _
        "<code>" & Environment.NewLine & _
        "(0) = {A;B;C} <BR>" & Environment.NewLine & _
        "(1) = {a;b;c;d;e;f} <BR>" & Environment.NewLine & _
        "(2) = {X;Y;Z} </code><BR><BR>" & Environment.NewLine & _
        "When we weave these three streams using the same pattern as last time, we'll get the following output if [Insert nulls] is enabled: <BR><BR>" & Environment.NewLine & _
        "<code> {A;a;B;b;X;C;c;*;d;Y;*;e;*;f;Z} </code> <BR><BR> " & Environment.NewLine & _
        "and when [Insert nulls] is disabled: <BR><BR>" & Environment.NewLine & _
        "<code> {A;a;B;b;X;C;c;d;Y;e;f;Z} </code> <BR><BR>" & Environment.NewLine & _
        "You can add any number of input streams via the [Input Manager] in the menu."
    End Get
  End Property

  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.hidden
    End Get
  End Property

  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.Weave_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{160c1df2-e2e8-48e5-b538-f2d6981007e3}")
    End Get
  End Property
#End Region

  ' If true, inserts nulls where streams are depleted, otherwise skip depleted streams
  Protected m_nullGaps As Boolean = False

#Region "Main solution"
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

#Region "Update messages"
    ' The message is set only on the first iteration of a solution.
    If (DA.Iteration = 0) AndAlso Me.NullGaps Then
      Message = "Insert Nulls"
    ElseIf (DA.Iteration = 0) Then
      Message = Nothing
    End If
#End Region

#Region "Unpack parameters"
    ' (0.3) Retrieve pattern
    Dim P As New List(Of Integer)
    If Not DA.GetDataList(0, P) Then Return
    If P.Count = 0 Then Return

    ' (0.4) Retrieve input streams
    Dim streams As New List(Of List(Of IGH_Goo))
    ' There is one read position per stream, starting at -1 because each use increments before
    ' reading.
    Dim indices As New List(Of Integer)
    Dim j As Integer

    ' Input 0 is the pattern, so streams(k) holds input k + 1, the one nicknamed k.
    For i = 1 To Params.Input.Count - 1
      Dim stream As New List(Of IGH_Goo)
      DA.GetDataList(i, stream)
      streams.Add(stream)
      indices.Add(-1)
    Next
#End Region

#Region "Execute"
    ' (1.2) Execute weave branches
    Dim output As New List(Of IGH_Goo)
    ' Each pass runs the whole pattern. depleted stays True only if a pass harvested nothing, and
    ' that pass is thrown away, so trailing nulls never reach the output. Example: streams
    ' {A,B,C}, {a,b,c,d,e,f} and {X,Y,Z} with pattern {0,1,0,1,2} give the passes A a B b X, then
    ' C c * d Y, then * e * f Z, and then an empty fourth pass that ends the loop.
    While True

      ' (0.4b) Collect one pass of the pattern; stop when all streams are depleted.
      Dim branch As New List(Of IGH_Goo), depleted As Boolean = True
      For Each w In P
        ' An invalid index adds an error on every pass. If no index is valid, nothing is harvested
        ' and the loop ends after the first pass.
        If (w < 0) OrElse (w >= streams.Count) Then
          ' Index out of bounds
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Weave index {0} out of bounds {{0 <= i < {1}}}", w, streams.Count))
          If NullGaps Then branch.Add(Nothing)
          Continue For
        Else
          ' Index is valid. Advance counter and fetch
          indices(w) += 1 : j = indices(w)
          If j >= streams(w).Count Then
            ' Index exhausted
            If NullGaps Then branch.Add(Nothing)
          Else
            ' Index value is not exhausted. Harvest.
            branch.Add(streams(w)(j))
            depleted = False
          End If
        End If
      Next

      ' (1.2b) If weave depleted, stop. Otherwise add to output
      If depleted Then Exit While Else output.AddRange(branch)
    End While
#End Region

#Region "Return"
    ' (2.2) Set output thread
    DA.SetDataList(0, output)
#End Region

  End Sub
#End Region

#Region "Context menu items"
  Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)

    MyBase.AppendAdditionalComponentMenuItems(menu)

#Region "Insert nulls"
    GH_DocumentObject.Menu_AppendItem(menu, "Insert nulls", AddressOf Menu_NullGapsClicked, True, Me.NullGaps)

#End Region

  End Sub
#End Region

#Region "Null gap insert properties"
  Public Property NullGaps() As Boolean
    Get
      Return m_nullGaps
    End Get
    Set(ByVal value As Boolean)
      m_nullGaps = value
    End Set
  End Property
#End Region

#Region "Event Handlers"
  Private Sub Menu_NullGapsClicked(ByVal sender As Object, ByVal e As EventArgs)
    ' Toggling alone does not recompute; ExpireSolution(True) reruns the solution with the new
    ' setting.
    Me.NullGaps = (Not Me.NullGaps) : Me.ExpireSolution(True)
  End Sub
#End Region

#Region "Value Serialization"
  Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
    writer.SetBoolean("NullGaps", Me.NullGaps)
    Return MyBase.Write(writer)
  End Function

  Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
    ' Files written without the NullGaps key load with nulls switched off.
    Me.NullGaps = False ' Set to default
    If reader.ItemExists("NullGaps") Then Me.NullGaps = reader.GetBoolean("NullGaps")
    Return MyBase.Read(reader)
  End Function

#End Region

#Region "IGH_VarParamComponent Implementation"
  ' (proc.0) Allow parameter creation on the input side
  Public ReadOnly Property IsInputVariable As Boolean Implements IGH_VarParamComponent.IsInputVariable
    Get
      Return True
    End Get
  End Property

  ' (proc.0) Disallow parameter creation on the output side
  Public ReadOnly Property IsOutputVariable As Boolean Implements IGH_VarParamComponent.IsOutputVariable
    Get
      Return False
    End Get
  End Property

  ' (proc.1) This method is used by the Grasshopper UI to determine whether or not a parameter can be removed.
  Public Function IsVariableParam(e As GH_VarParamEventArgs) As Boolean Implements IGH_VarParamComponent.IsVariableParam
    If e.Side = GH_VarParamSide.Output Then Return False
    ' Inputs 0 to 2 (the pattern and streams 0 and 1) can never be removed, so at least two
    ' streams remain.
    If e.Index <= 2 Then Return False
    Return True
  End Function

  Private Sub FixParameterFields(param As IGH_Param, index As Integer)
    ' The name uses index - 1 because input 0 is the pattern; the input at index 3 becomes stream
    ' "2".
    param.NickName = String.Format("{0}", index - 1)
    param.Name = String.Format("Stream {0}", index - 1)
    param.Description = String.Format("Input stream {0}", index - 1)
    param.Access = GH_ParamAccess.list
    param.MutableNickName = False
  End Sub

  ' (proc.1) This method is used by the Grasshopper UI to create a new variable
  ' paramter. Since input side sources can handle all Grasshopper types natively,
  ' we ignore the side and return a new Param_GenericObject:
  Public Function ConstructVariable(e As GH_VarParamEventArgs) As IGH_Param Implements IGH_VarParamComponent.ConstructVariable
    Dim param As New Param_GenericObject() : FixParameterFields(param, e.Index) : Return param
  End Function

  ''' <summary>
  ''' Nothing needs setting up when the manager opens.
  ''' </summary>
  Public Sub ManagerConstructed(side As GH_VarParamSide, manager As Grasshopper.GUI.GH_VariableParameterManager) Implements IGH_VarParamComponent.ManagerConstructed
  End Sub

  Public Sub ParametersModified(side As GH_VarParamSide) Implements IGH_VarParamComponent.ParametersModified
    If (side = GH_VarParamSide.Input) Then
      ' Every stream is renumbered after inputs are added or removed, so nicknames keep matching
      ' pattern indices.
      For i = 1 To Params.Input.Count - 1
        FixParameterFields(Params.Input(i), i)
      Next
    End If
  End Sub
#End Region

End Class
End Namespace
