' Components that glue text fragments into one result. The hidden first class joins exactly two
' required inputs with nothing between them. The second class takes any number of optional
' fragment inputs and joins them with a separator held in m_join. That separator is edited through
' a context-menu text box, stored with the component under "JoinSeparator" and shown as the
' component's message. The variable-parameter members let the user add and remove fragment inputs,
' and VariableParameterMaintenance then resets descriptions by position.
Imports System
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.GUI


Namespace StringComponents
  ''' <summary>
  ''' Obsolete concatenation component, replaced by more flexible version.
  ''' </summary>
  Public Class Component_Concatenate_OBSOLETE
    Inherits GH_Component
    Implements IGH_InitCodeAware

    Public Sub New()
      MyBase.New("Concatenate", "Concat", "Concatenate two fragments of text", "Sets", "Text")
    End Sub

    Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
      ' Whatever init code the component receives is assigned to the second input (B).
      AssignInitCodeToInputParameter(1, code)
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringConcatenation_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{01CBD6E3-CCBE-4c24-BAEB-46E10553E18B}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Start", "A", "Text to append to.", GH_ParamAccess.item)
      pManager.AddTextParameter("End", "B", "Text to append.", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Result", "R", "Resulting text consisting of A+B", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
      Dim start As String = Nothing
      Dim ending As String = Nothing

      ' Both inputs are required; if either has no data, the component produces no result.
      If Not DA.GetData(0, start) Then Return
      If Not DA.GetData(1, ending) Then Return

      ' String.Format treats a null argument as empty text, so the result is simply A followed by
      ' B.
      DA.SetData(0, String.Format("{0}{1}", start, ending))
    End Sub
  End Class

  ''' <summary>
  ''' Concatenates string fragments
  ''' </summary>
  Public Class Component_Concatenate
    Inherits GH_Component
    Implements IGH_InitCodeAware, IGH_VariableParameterComponent

    ''' <summary>
    ''' Separator placed between fragments. Empty means plain concatenation. SolveInstance,
    ''' Write/Read and the menu handler all read or set it.
    ''' </summary>
    Private m_join As String = String.Empty
    Public Sub New()
      MyBase.New("Concatenate", "Concat", _
            "Concatenate some fragments of text", _
            "Sets", "Text")
    End Sub

    Public Overloads Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
      ' If the code is not accepted as it stands, the component retries with the code wrapped in
      ' double quotes.
      If Not AssignInitCodeToInputParameter(1, code) Then
        AssignInitCodeToInputParameter(1, """" & code & """")
      End If
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringConcatenation_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New System.Guid("{2013E425-8713-42e2-A661-B57E78840337}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Fragment A", "A", "First text fragment", GH_ParamAccess.item)
      pManager.AddTextParameter("Fragment B", "B", "Second text fragment", GH_ParamAccess.item)
      ' Both inputs are optional, so a missing fragment does not block the solve; SolveInstance
      ' simply leaves it out.
      pManager.Param(0).Optional = True
      pManager.Param(1).Optional = True
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Result", "R", _
               "Resulting text consisting of all the fragments", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
      Dim fragments As New List(Of String)
      ' Skipped inputs add no separator. For example, A="x", B empty and C="z" with separator "-"
      ' give "x-z", not "x--z".
      For i As Integer = 0 To Params.Input.Count - 1
        Dim x As String = Nothing
        If Not DA.GetData(i, x) Then Continue For
        If x Is Nothing Then Continue For
        fragments.Add(x)
      Next

      ' Guarantees a non-null value before String.Join and the Length checks below.
      If m_join Is Nothing Then m_join = String.Empty
      DA.SetData(0, String.Join(m_join, fragments.ToArray()))

      ' With no separator the message is cleared, so only a non-empty separator appears on the
      ' component.
      If m_join.Length = 0 Then
        Me.Message = Nothing
      Else
        Dim label As String = m_join
        ' A separator longer than 8 characters is shortened to its first four and last four
        ' characters around an ellipsis; for example, "abcdefghij" is shown as "abcd…ghij".
        If m_join.Length > 8 Then label = m_join.Substring(0, 4) & "…" & m_join.Substring(m_join.Length - 4)
        Me.Message = """" & label & """"
      End If
    End Sub

    Public Overrides Function Write(ByVal writer As GH_IO.Serialization.GH_IWriter) As Boolean
      ' The key is written only for a non-empty separator, so the default state adds nothing to
      ' the file.
      If Not String.IsNullOrEmpty(m_join) Then
        writer.SetString("JoinSeparator", m_join)
      End If
      Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(ByVal reader As GH_IO.Serialization.GH_IReader) As Boolean
      ' Resetting first ensures that a file without the key cannot leave an earlier separator in
      ' place.
      m_join = String.Empty
      reader.TryGetString("JoinSeparator", m_join)
      Return MyBase.Read(reader)
    End Function
    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As ToolStripDropDown)
      Dim menu_item As ToolStripMenuItem = Menu_AppendItem(menu, "Seperator")
      ' The text box starts with the current separator, and Menu_SeparatorKeyDown runs on each key
      ' press.
      Dim menu_textbox As ToolStripTextBox = _
        Menu_AppendTextItem(menu_item.DropDown, _
                      m_join, _
                      AddressOf Menu_SeparatorKeyDown, _
                      Nothing, _
                      True)
      menu_textbox.ToolTipText = "This text will be inserted in between the fragments"
    End Sub
    Private Sub Menu_SeparatorKeyDown(ByVal sender As GH_MenuTextBox, ByVal e As KeyEventArgs)
      ' If the text is unchanged, the handler returns early, so keys that change nothing record no
      ' undo step and trigger no recompute.
      If sender.Text = m_join Then Return

      ' The undo record is taken before m_join changes, so undo restores the previous separator.
      RecordUndoEvent("Join Separator")
      m_join = sender.Text
      ' Expiring the solution makes SolveInstance run again with the new separator.
      ExpireSolution(True)
    End Sub

    Public Function CanInsertParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
      ' Inputs can be inserted at any position; outputs can never be inserted.
      Return side = GH_ParameterSide.Input
    End Function
    Public Function CanRemoveParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
      If side = GH_ParameterSide.Output Then Return False
      ' The last remaining input cannot be removed, so at least one fragment input always exists.
      If Me.Params.Input.Count < 2 Then Return False
      Return True
    End Function
    Public Function CreateParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Kernel.IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
      Dim p As New Parameters.Param_String
      ' The new input gets a letter no existing input uses; for example, with A and B present, the
      ' new input becomes C.
      p.NickName = GH_ComponentParamServer.InventUniqueNickname("ABCDEFGHIJKLMNOPQRSTUVWXYZ", Params.Input)
      p.Name = "Fragment " & p.NickName
      p.Optional = True
      Return p
    End Function
    Public Function DestroyParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
      ' Inputs keep no per-parameter state here, so removing one needs no cleanup.
      Return True
    End Function
    Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
      For i As Integer = 0 To Me.Params.Input.Count - 1
        Dim param As Kernel.IGH_Param = Me.Params.Input(i)
        param.Optional = True
        ' Descriptions follow position, because inserting or removing an input shifts every input
        ' after it.
        Select Case i
          Case 0 : param.Description = "First text fragment"
          Case 1 : param.Description = "Second text fragment"
          Case 2 : param.Description = "Third text fragment"
          Case Else : param.Description = "Additional text fragment"
        End Select
      Next
    End Sub
  End Class
End Namespace
