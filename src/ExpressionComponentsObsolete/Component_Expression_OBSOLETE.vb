' Provides expression-evaluation canvas components that are marked Obsolete and hidden from the
' toolbar. One keeps its expression on the component, lets the user edit it in a dialog, and
' supports a variable number of inputs; the other four read the expression from a text input. In
' each, SolveInstance builds a fresh GH_ExpressionParser, binds input values to variable names,
' evaluates, and reports failures as runtime messages instead of throwing. The variable-input
' component shares its expression string and a cached symbol queue among the editor, the solver
' and file read/write, and clearing the queue forces the next solve to re-parse.
Imports Grasshopper.Kernel
Imports System.Collections.Generic
Imports Grasshopper.Kernel.Expressions
Imports Grasshopper.Kernel.Attributes
Imports System.Linq
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports GH_IO.Serialization
Imports MathComponents.ExpressionComponents
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas

Namespace ExpressionComponentsObsolete
  ''' <summary>
  ''' Canvas attributes that open the owning component's expression editor on a double-click. The
  ''' constructor accepts only Component_Expression_N_OBSOLETE, which is what lets the handler cast
  ''' Owner to that type.
  ''' </summary>
  <Obsolete()> _
  Public Class ExpressionComponentAttributes_OBSOLETE
    Inherits GH_ComponentAttributes

    Public Sub New(comp As Component_Expression_N_OBSOLETE)

      MyBase.New(comp)

    End Sub

    Public Overrides Function RespondToMouseDoubleClick(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse

      ' Only a click inside the component bounds opens the editor and returns Handled. Clicks
      ' elsewhere return Ignore so other handlers can respond.
      If Me.Bounds.Contains(e.CanvasLocation) Then
        DirectCast(Owner, Component_Expression_N_OBSOLETE).DisplayExpressionEditor()
        Return GH_ObjectResponse.Handled
      End If

      Return GH_ObjectResponse.Ignore

    End Function

  End Class

  ''' <summary>
  ''' The expression text lives in a field rather than an input, and the user can add or remove
  ''' input variables. The single output is whatever value the expression produces, wrapped as goo.
  ''' </summary>
  <Obsolete()> _
  Public Class Component_Expression_N_OBSOLETE
    Inherits GH_Component
    Implements IGH_VarParamComponent

    ''' <summary>
    ''' Nothing or an empty string means there is no expression, and SolveInstance then exits
    ''' without setting any output.
    ''' </summary>
    Protected m_expression As String = Nothing
    ''' <summary>
    ''' Holds the parsed symbols of m_expression, built on the first solve and reused by later
    ''' iterations and solutions. Any code that changes m_expression must set this to Nothing, or
    ''' stale symbols get evaluated.
    ''' </summary>
    Protected m_queue As Queue(Of GH_ParserSymbol)

    Public Sub New()
      MyBase.New("Variable Expression", "Exp", "Expression component with a variable amount of input parameters.", "Maths", "Script")
    End Sub
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      ' The component starts with two variables, a and b. ConstructVariable creates any further
      ' inputs.
      Dim ipa = New VariantParameter
      Dim ipb = New VariantParameter
      pManager.AddParameter(ipa, "Variable a", "a", "Input expression variable", GH_ParamAccess.item)
      pManager.AddParameter(ipb, "Variable b", "b", "Input expression variable", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "r", "Expression result", GH_ParamAccess.item)
    End Sub

    Public Overrides Sub CreateAttributes()
      m_attributes = New ExpressionComponentAttributes_OBSOLETE(Me)
    End Sub

    ' Variant input parameters
    Public ReadOnly Property IsInputVariable() As Boolean Implements IGH_VarParamComponent.IsInputVariable
      Get
        ' Inputs may be added and removed on the canvas, but the output list is fixed.
        Return True
      End Get
    End Property
    Public ReadOnly Property IsOutputVariable() As Boolean Implements IGH_VarParamComponent.IsOutputVariable
      Get
        Return False
      End Get
    End Property
    ''' <summary>
    ''' Every input slot counts as variable, so any input can be removed; the output side never can.
    ''' </summary>
    Public Function IsVariableParam(e As GH_VarParamEventArgs) As Boolean Implements IGH_VarParamComponent.IsVariableParam
      If e.Side = GH_VarParamSide.Input Then
        Return True
      End If
      Return False
    End Function
    ''' <summary>
    ''' Keeps the display fields in step with the nickname, e.g. nickname x gives name "Variable x".
    ''' This matters because the solver binds values by nickname.
    ''' </summary>
    Private Sub FixParameterFields(param As IGH_Param)
      param.Name = String.Format("Variable {0}", param.NickName)
      param.Description = String.Format("Expression input variable {0}", param.NickName)
    End Sub
    ''' <summary>
    ''' Returns Nothing on the output side, which IsVariableParam never permits anyway.
    ''' </summary>
    Public Function ConstructVariable(e As GH_VarParamEventArgs) As IGH_Param Implements IGH_VarParamComponent.ConstructVariable
      If e.Side = GH_VarParamSide.Input Then
        Dim p = New VariantParameter
        FixParameterFields(p)
        Return p
      End If
      Return Nothing
    End Function

    Public Sub ManagerConstructed(side As GH_VarParamSide, manager As GH_VariableParameterManager) Implements IGH_VarParamComponent.ManagerConstructed
      ' New inputs get their nicknames from this string pattern, and those nicknames become the
      ' expression's variable names.
      manager.NameConstructor = New GH_StringPattern("abcdxyz")
    End Sub
    Public Sub ParametersModified(side As GH_VarParamSide) Implements IGH_VarParamComponent.ParametersModified
      If side = GH_VarParamSide.Input Then
        ' Re-derives the name and description of every input, because adding, removing or renaming
        ' inputs can change nicknames.
        For Each p As IGH_Param In Me.Params.Input
          FixParameterFields(p)
        Next
      End If
    End Sub

    ''' <summary>
    ''' Casts every input to VariantParameter, which holds as long as inputs only come from
    ''' RegisterInputParams and ConstructVariable, since both create VariantParameter. An input of
    ''' any other type would throw InvalidCastException.
    ''' </summary>
    Public Function VariantInputParameters() As List(Of VariantParameter)
      Dim vars = New List(Of VariantParameter)
      For Each p As IGH_Param In Me.Params.Input
        vars.Add(CType(p, VariantParameter))
      Next
      Return vars
    End Function

    Public Property Expression As String
      Get
        Return Me.m_expression
      End Get
      Set(value As String)
        ' Aa. It's the same.
        If value Is Nothing AndAlso String.IsNullOrEmpty(Me.m_expression) Then
          Me.m_expression = Nothing
          Return
        End If

        ' An unchanged value returns early so the cached queue survives. Under VB's string =
        ' operator, Nothing and an empty string compare equal, so switching between them does not
        ' clear the queue.
        If (Me.m_expression = value) Then
          Return
        End If

        Me.m_expression = value
        ' Remove cached queue of symbols.
        Me.m_queue = Nothing
      End Set
    End Property
    ''' <summary>
    ''' Opens a modal editor seeded with each input's nickname and its first volatile item as a
    ''' preview value. Accepting assigns through the Expression property, which clears the queue.
    ''' The solution is expired whether or not the dialog was accepted.
    ''' </summary>
    Public Sub DisplayExpressionEditor()
      Dim editor = New GH_ExpressionEditor
      editor.PreviewDelegate = AddressOf ExpressionEditorPreviewButtonClicked
      ' Local variables.
      For Each p As VariantParameter In VariantInputParameters()
        Dim firstItem = p.VolatileData.FirstItem(True)
        If firstItem Is Nothing Then
          ' An input without data still registers its name, as an empty variant, so the editor
          ' knows the variable exists.
          editor.Variables.Add(p.NickName, New GH_Variant())
        Else
          editor.Variables.Add(p.NickName, firstItem.Value)
        End If
      Next
      ' Input data.
      editor.Expression = Me.m_expression
      ' Show the dialog. If accepted, update expression and recompute.
      GH_WindowsFormUtil.CenterFormOnCursor(editor, True)
      If (editor.ShowDialog(Grasshopper.Instances.DocumentEditor) = System.Windows.Forms.DialogResult.OK) Then
        Me.Expression = editor.Expression
      End If
      ' The accepted expression has already been copied out, so the form can be disposed here.
      editor.Dispose()

      ExpireSolution(True)
    End Sub

    ''' <summary>
    ''' Preview callback from the editor that runs a full solution with the edited text, then
    ''' restores the stored expression. Text that is not accepted never stays in m_expression.
    ''' </summary>
    Protected Sub ExpressionEditorPreviewButtonClicked(ByVal sExpression As System.String)
      Dim storedExpression As System.String = Me.m_expression
      Me.m_expression = sExpression

      ' Empty preview text becomes Nothing so the solver's early exit applies to it.
      If (Me.m_expression.Length = 0) Then
        Me.m_expression = Nothing
      End If

      ' The queue is cleared before the solve so the preview text gets parsed rather than the old
      ' symbols reused.
      Me.m_queue = Nothing
      Me.ExpireSolution(True)
      Me.m_expression = storedExpression
      ' The queue is cleared again after restoring, so the next solve parses the stored expression
      ' instead of reusing the preview's symbols.
      Me.m_queue = Nothing
    End Sub

    Protected Overrides Sub AppendAdditionalComponentMenuItems(menu As ToolStripDropDown)
      ' Adds a bold menu item that opens the same editor as a double-click.
      Dim item As ToolStripMenuItem = Menu_AppendItem(menu, "Edit Expression…", New EventHandler(AddressOf Me.Menu_EditClicked))
      item.Font = GH_FontServer.NewFont(item.Font, FontStyle.Bold)
    End Sub
    Private Sub Menu_EditClicked(sender As Object, e As EventArgs)
      Me.DisplayExpressionEditor()
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      ' Just get out.
      If String.IsNullOrEmpty(Me.m_expression) Then
        ' With no expression, no output is set for this iteration.
        Return
      End If

      ' Pre flight on first iteration.
      If DA.Iteration = 0 Then
        ' Nicknames are the same for every iteration, so they are checked once. An invalid name
        ' adds an error, but evaluation still goes ahead.
        For Each p As IGH_Param In Me.Params.Input
          If GH_ExpressionParser.IsValidVariableName(p.NickName) = False Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Parameter name {0} is not a valid expression syntax variable name", p.NickName))
          End If
        Next
      End If

      ' Collect input values.
      Dim values = New List(Of GH_Variant)
      ' A missing or unconnected input becomes an empty variant so values stay index-aligned with
      ' inputs. For example, inputs a, b, c with b unconnected give [a, empty, c].
      For i As Integer = 0 To Me.Params.Input.Count - 1
        Dim v As GH_Variant = Nothing
        DA.GetData(i, v)
        If (v Is Nothing) Then
          v = New GH_Variant
        End If
        values.Add(v)
      Next

      ' Create parser.
      Dim parser = New GH_ExpressionParser
      ' Create the queue.
      If Me.m_queue Is Nothing Then
        ' Symbols are built only when no queue is cached. The expression is first passed through
        ' GH_ExpressionSyntaxWriter.RewriteAll, then cached and taken out as the queue.
        parser.CacheSymbols(GH_ExpressionSyntaxWriter.RewriteAll(Me.m_expression))
        Me.m_queue = parser.CachedSymbols()
      End If

      Try
        ' Assign values.
        For i As Integer = 0 To Me.Params.Input.Count - 1
          ' Variables are bound afresh on every iteration because each iteration carries new input
          ' values.
          parser.AddVariableEx(Me.Params.Input(i).NickName, values(i))
        Next
        ' Evaluates the cached queue rather than the text, so parsing is not repeated for each
        ' iteration.
        Dim output = parser.Evaluate(Me.m_queue)
        ' Handle output.
        If (output.Type = GH_VariantType.[null]) Then
          ' Lists the inputs for the message; values 1 and 2 build " 1, 2," and the trailing comma
          ' is trimmed to " 1, 2".
          Dim valueText = ""
          For Each v In values
            valueText += String.Format(" {0},", v.ToString())
          Next
          valueText = valueText.TrimEnd(",".ToCharArray())
          ' A null result clears this iteration's output explicitly and adds a warning rather than
          ' an error.
          DA.SetData(0, Nothing)
          Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, String.Format("Equation failed to return a value for: {0}", valueText))
          Return
        End If
        DA.SetData(0, output.ToGoo())
      Catch ex As Exception
        ' Handle the exception.
        Dim valueText = ""
        ' Any exception from binding or evaluating is reported with the same value listing, and
        ' the output is left unset.
        For Each v In values
          valueText += String.Format(" {0},", v.ToString())
        Next
        valueText = valueText.TrimEnd(",".ToCharArray())
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Expression generated an error for ({0}): {1}", valueText, ex.Message))
      End Try
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        ' Hidden keeps the component out of the toolbar, while its GUID still lets saved files
        ' load it.
        Return GH_Exposure.hidden
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        ' The GUID identifies this component in saved files, so changing it would stop existing
        ' files from finding it.
        Return New Guid("{EF4EAD41-6762-4adf-8A20-12B973BDF008}")
      End Get
    End Property

    Public Overrides Function Write(writer As GH_IWriter) As Boolean
      Dim expr = Me.m_expression
      ' A Nothing expression is saved as an empty string, which Read restores as empty and
      ' SolveInstance treats like Nothing.
      If expr Is Nothing Then expr = String.Empty
      writer.SetString("Expression", expr)
      Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(reader As GH_IReader) As Boolean
      ' Both fields are reset first, so a file without the key yields no expression and the loaded
      ' text is parsed on the next solve.
      Me.m_expression = Nothing
      Me.m_queue = Nothing
      If (reader.ItemExists("Expression")) Then
        Me.m_expression = reader.GetString("Expression")
      End If
      Return MyBase.Read(reader)
    End Function

  End Class

  ''' <summary>
  ''' Evaluates the text from its single input with no variables. The default expression lets it
  ''' produce a value even when nothing is connected.
  ''' </summary>
  <Obsolete()> _
  Public Class Component_Function_Eval_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Eval [OBSOLETE]", "Eval", "Evaluate an expression", "Maths", "Script")
    End Sub
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Expression", "E", "The expression to evaluate", GH_ParamAccess.item, "Sin(0.5*pi) * e")
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Value", "V", "Expression value", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim strExpression As System.String = Nothing
      ' No data, a null string or an empty string all end the iteration with no output and no
      ' message.
      If Not DA.GetData(0, strExpression) Then Return
      If (strExpression Is Nothing) Then Return
      If (strExpression.Length = 0) Then Return

      Dim parser = New GH_ExpressionParser

      Try
        ' The text is parsed on every call, because nothing is cached in this component.
        Dim output = parser.Evaluate(strExpression)
        If output Is Nothing Then
          Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Expression could not be evaluated")
          Return
        End If

        ' Only the listed types reach the output. Null and unknown results become errors, and any
        ' other type falls through with no output and no message.
        Select Case output.Type
          Case GH_VariantType.[bool], GH_VariantType.[int], GH_VariantType.[double], GH_VariantType.[string], GH_VariantType.complex, GH_VariantType.point, GH_VariantType.vector
            DA.SetData(0, output.ToGoo())
          Case GH_VariantType.[null]
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Expression returned a NULL value")
          Case GH_VariantType.unknown
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Expression returned an UNKNOWN value")
        End Select

      Catch ex As Exception
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Expression generated an error: {0}", ex.Message))
      End Try

    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{579C9F8C-6FB6-419b-8086-523A2DC99E8A}")
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Evaluates the text from input 0 with six fixed generic variables, a, b, c, x, y and z, read
  ''' from inputs 1 to 6.
  ''' </summary>
  <Obsolete()> _
  Public Class Component_Function_MassEval_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Evaluate Expression [OBSOLETE]", "Eval", "Evaluate an expression", "Maths", "Script")
    End Sub
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Expression", "E", "The expression to evaluate", GH_ParamAccess.item)
      pManager.AddGenericParameter("Variable a", "a", "The first variable", GH_ParamAccess.item)
      pManager.AddGenericParameter("Variable b", "b", "The second variable", GH_ParamAccess.item)
      pManager.AddGenericParameter("Variable c", "c", "The third variable", GH_ParamAccess.item)
      pManager.AddGenericParameter("Variable x", "x", "The fourth variable", GH_ParamAccess.item)
      pManager.AddGenericParameter("Variable y", "y", "The fifth variable", GH_ParamAccess.item)
      pManager.AddGenericParameter("Variable z", "z", "The sixth variable", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Value", "V", "Expression result", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim strExpression As System.String = Nothing
      If Not DA.GetData(0, strExpression) Then Return
      If (strExpression Is Nothing) Then Return
      If (strExpression.Length = 0) Then Return

      ' Collect input variables.
      Dim Variables As List(Of GH_Variant) = Nothing
      ' Character i names input i + 1, since input 0 is the expression, so this order must match
      ' RegisterInputParams.
      Dim chars As Char() = "abcxyz".ToCharArray()
      Variables = New List(Of GH_Variant)
      For i As Integer = 0 To chars.GetUpperBound(0)
        Dim v = Nothing
        ' An unconnected input leaves v as Nothing, which ObjectToVariant turns into an empty
        ' variant.
        DA.GetData(i + 1, v)
        ' A generic input hands out its data wrapped; ObjectToVariant takes the value inside.
        If TypeOf v Is Types.IGH_Goo Then v = DirectCast(v, Types.IGH_Goo).ScriptVariable()
        Variables.Add(ObjectToVariant(v))
      Next

      Dim parser = New GH_ExpressionParser
      ' Assign input variables.
      For i As Integer = 0 To chars.GetUpperBound(0)
        ' All six variables are always bound, including unconnected ones, so an expression may
        ' name any of them.
        parser.AddVariableEx(chars(i), Variables(i))
      Next

      Try
        Dim output = parser.Evaluate(strExpression)
        If (output Is Nothing) Then
          Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Expression could not be evaluated")
          Return
        End If

        Select Case output.Type
          ' The output rules are the same as Eval's: listed types are set, null and unknown are
          ' errors, and anything else is silent.
          Case GH_VariantType.[bool], GH_VariantType.[int], GH_VariantType.[double], GH_VariantType.[string], GH_VariantType.complex, GH_VariantType.point, GH_VariantType.vector
            DA.SetData(0, output.ToGoo())
          Case GH_VariantType.[null]
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Expression returned a NULL value")
          Case GH_VariantType.unknown
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Expression returned an UNKNOWN value")
        End Select
      Catch ex As Exception
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Expression generated an error: {0}", ex.Message))
      End Try

    End Sub

    ''' <summary>
    ''' Converts only String, Double, Integer and Boolean to typed variants. Nothing and any other
    ''' type, such as a point, become an empty GH_Variant, so those inputs reach the expression as
    ''' empty values.
    ''' </summary>
    Protected Function ObjectToVariant(ByVal [in] As Object) As GH_Variant
      If ([in] Is Nothing) Then
        Return New GH_Variant
      End If

      If (TypeOf [in] Is String) Then
        Return New GH_Variant((CType([in], String)))
      End If

      If (TypeOf [in] Is Double) Then
        Return New GH_Variant((CType([in], Double)))
      End If

      If (TypeOf [in] Is Integer) Then
        Return New GH_Variant((CType([in], Integer)))
      End If

      If (TypeOf [in] Is Boolean) Then
        Return New GH_Variant((CType([in], Boolean)))
      End If

      Return New GH_Variant
    End Function

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{655C5F2F-1E40-42b8-A93A-F05032794449}")
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Evaluates a function of one number x and outputs a number.
  ''' </summary>
  <Obsolete()> _
  Public Class Component_Function_X_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("F(x) [OBSOLETE]", "F(x)", "A function of a single variable x (OBSOLETE)", "Maths", "Script")
    End Sub
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Function", "F", "The function script", GH_ParamAccess.item, "Sin(x) + 2")
      pManager.AddNumberParameter("Variable X", "x", "The variable to solve", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Result Y", "y", "Equation solution", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim strFunction As System.String = Nothing
      Dim dblX As System.Double = System.Double.NaN

      If Not DA.GetData(0, strFunction) Then Return
      ' Both inputs are required, so a missing x ends the iteration without output.
      If Not DA.GetData(1, dblX) Then Return

      If (strFunction Is Nothing) Then Return
      If (strFunction.Length = 0) Then Return

      Dim parser = New GH_ExpressionParser
      Try
        parser.AddVariable("x", dblX)
        Dim result = parser.Evaluate(strFunction)
        ' Only numeric results are output, as doubles; the default "Sin(x) + 2" with x = 0 gives
        ' 2.
        If (result.IsNumeric) Then
          DA.SetData(0, result._Double)
        Else
          Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Equation failed to return a number for: " & CType(dblX, String))
        End If
      Catch ex As Exception
        ' Parse and evaluation errors are reported together with the x that caused them, and no
        ' output is set.
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Equation generated an error for ({0}): {1}", dblX, ex.Message))
      End Try

    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{D3E721B4-F5EA-4e40-85FC-B68616939E47}")
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Evaluates a function of two numbers, x and y, and outputs a number.
  ''' </summary>
  <Obsolete()> _
  Public Class Component_Function_XY_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("F(x,y) [OBSOLETE]", "F(x,y)", "A function of two variables x and y", "Maths", "Script")
    End Sub
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Function", "F", "The function script", GH_ParamAccess.item, "Sin(x) + Cos(y)")
      pManager.AddNumberParameter("Variable x", "x", "The first variable", GH_ParamAccess.item)
      pManager.AddNumberParameter("Variable y", "y", "The second variable", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Result", "r", "Expression result", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim strFunction As System.String = Nothing
      Dim x As System.Double = System.Double.NaN
      Dim y As System.Double = System.Double.NaN

      If Not DA.GetData(0, strFunction) Then Return
      If Not DA.GetData(1, x) Then Return
      ' All three inputs are required, so if any is missing the iteration produces no output.
      If Not DA.GetData(2, y) Then Return

      If (strFunction Is Nothing) Then Return
      If (strFunction.Length = 0) Then Return

      Dim expressionParser = New GH_ExpressionParser
      Dim result As GH_Variant = Nothing

      Try
        expressionParser.AddVariable("x", x)
        expressionParser.AddVariable("y", y)
        result = expressionParser.Evaluate(strFunction)
        If (result.IsNumeric) Then
          ' Only numeric results are output, as doubles; the default "Sin(x) + Cos(y)" with x = 0
          ' and y = 0 gives 1.
          DA.SetData(0, result._Double)
        Else
          Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Equation failed to return a number for: ({0},{1})", x, y))
        End If
      Catch ex As Exception
        ' The error message includes both inputs, e.g. "(1,2)", so the failing pair can be traced.
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Equation generated an error for ({0},{1}): {2}", x, y, ex.Message))
      End Try

    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{D2B10B82-F612-4763-91CA-0CBDBE276171}")
      End Get
    End Property
  End Class

End Namespace
