' Evaluates a stored expression string against a variable number of inputs, every one of which is
' an expression variable. BeforeSolveInstance runs once per solution: it checks each input
' nickname, fills m_variables in input order, rewrites the expression and parses it into m_parser.
' SolveInstance then binds each iteration's values by index into m_variables and evaluates. The
' expression lives in the Expression property and is saved and loaded through Write and Read. It
' is changed through ShowExpressionEditor, whose live preview swaps the text in temporarily and
' re-solves.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports Rhino.Geometry
Imports Grasshopper.Kernel
Imports System.Drawing
Imports Grasshopper.GUI
Imports System.Drawing.Drawing2D
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.GUI.Canvas.Interaction
Imports Grasshopper
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Expressions
Imports System.Windows.Forms

Namespace ExpressionComponents
    Public Class Component_Expression
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

        Public Sub New()
            MyBase.New("Expression", "Expression", "Evaluate an expression", "Maths", "Script")
            AddHandler Params.ParameterNickNameChanged, AddressOf ParamNameChanged
        End Sub

        Public Overrides Sub CreateAttributes()
            m_attributes = New Component_Expression_Attributes(Me)
        End Sub

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Expression_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure

            Get
                Return GH_Exposure.primary
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{9DF5E896-552D-4c8c-B9CA-4FC147FFA022}")
            End Get
        End Property


        ''' <summary>
        ''' Reset in BeforeSolveInstance and set to False by an invalid name or an empty expression.
        ''' While it is False, SolveInstance returns at once.
        ''' </summary>
        Private m_valid As Boolean = True
        ''' <summary>
        ''' Created once per solution with the expression already parsed. It stays Nothing whenever
        ''' m_valid is False, which is why SolveInstance checks m_valid before touching it.
        ''' </summary>
        Private m_parser As GH_ExpressionParser
        ''' <summary>
        ''' Holds one converted variable name per input, in input order, so SolveInstance can pair
        ''' input i with name i.
        ''' </summary>
        Private m_variables As New List(Of String)

        Protected Overrides Sub BeforeSolveInstance()
            ' All state is rebuilt each solution so that renamed, added or removed inputs are
            ' picked up.
            m_variables = New List(Of String)
            m_parser = Nothing
            m_valid = True

            'Make sure all variable names are ok.
            For i As Integer = 0 To Params.Input.Count - 1
                Dim param As IGH_Param = Params.Input(i)
                Dim name As String = GH_Convert.ToVariableName(param.NickName)
                If GH_ExpressionParser.IsValidVariableName(name) = False Then
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Parameter ""{0}"" has an invalid name. Only use alphanumeric characters and don't start with a number.", name))
                    m_valid = False
                End If

                ' Names are added even when invalid, which keeps the list aligned with the input
                ' indices.
                m_variables.Add(name)
            Next


            'Rewrite expression to the syntax supported by the evaluator
            Dim expr As String = GH_ExpressionSyntaxWriter.RewriteForEvaluator(Expression)
            ' An empty rewritten expression disables evaluation for the whole solution.
            If expr Is Nothing Then
                m_valid = False
            End If
            If expr.Length = 0 Then
                m_valid = False
            End If
            If m_valid = False Then Return


            'Add expression to parser and parse it
            'The parser object will fail silently if given the wrong input
            m_parser = OnPingDocument.CreateExpressionParser()
            ' Parsing happens here once per solution instead of once per iteration. The return
            ' value is not checked, so a parse failure is not reported at this point.
            m_parser.CacheSymbols(expr)

        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            If m_valid = False Then Return

            Try
                'Assign variables to parser
                For i As Integer = 0 To Params.Input.Count - 1
                    Dim value As GH_Variant = Nothing
                    ' An optional input with no value leaves value as Nothing. It is then bound as
                    ' an empty GH_Variant, so the name still exists in the parser.
                    DA.GetData(i, value)

                    If value Is Nothing Then
                        value = New GH_Variant()
                    End If

                    m_parser.AddVariableEx(m_variables(i), value)
                Next

                'Evaluate
                Dim res As GH_Variant = m_parser.Evaluate()

                ' A Null result clears the output and adds a warning naming every variable. Any
                ' other result is wrapped as goo.
                If res.Type = GH_VariantType.Null Then
                    DA.SetData(0, Nothing)
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, String.Format("Expression failed to return a value for: {0}", String.Join(", ", m_variables)))
                Else
                    DA.SetData(0, res.ToGoo())
                End If

            Catch ex As Exception
                ' With no inputs at all, an exception does not produce an error. The expression
                ' text itself goes to the output as a string.
                If Params.Input.Count = 0 Then
                    DA.SetData(0, New GH_String(Expression))
                Else
                    DA.SetData(0, Nothing)
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Expression generated an error for ({0}): {1}", String.Join(", ", m_variables), ex.Message))
                End If

            End Try

        End Sub

        ''' <summary>
        ''' The default uses x and y, matching the two inputs created in RegisterInputParams, so a
        ''' new component evaluates without edits.
        ''' </summary>
        Private m_expression As String = "Format(""{0}, {1}"", x, y)"
        Public Property Expression() As String
            Get
                Return m_expression
            End Get
            Set(value As String)
                ' Null is stored as an empty string, so readers such as the layout code and
                ' BeforeSolveInstance never receive Nothing.
                If value Is Nothing Then value = String.Empty
                m_expression = value
            End Set
        End Property

        ''' <summary>
        ''' Opens a modal editor seeded with the current text. Only OK commits the text and records
        ''' undo, but the solution is expired either way so that any preview result is replaced by
        ''' the stored expression.
        ''' </summary>
        Public Sub ShowExpressionEditor()
            'Make sure we save undo state -before- we change the formula
            TriggerAutoSave()

            Dim editor As New GH_ExpressionEditor()
            ' The editor calls EditorPreview with draft text, which re-solves using that draft.
            editor.PreviewDelegate = New GH_ExpressionEditor.GH_PreviewExpression(AddressOf EditorPreview)
            For Each param As VariantParameter In Params.Input
                ' Each input contributes the first non-null item of its volatile data, or an empty
                ' variant if it has none.
                Dim val As VariantType = CType(param.VolatileData, GH_Structure(Of VariantType)).FirstItem(True)
                If val Is Nothing Then
                    editor.Variables.Add(GH_Convert.ToVariableName(param.NickName), New GH_Variant())
                Else
                    editor.Variables.Add(GH_Convert.ToVariableName(param.NickName), val.Value)
                End If
            Next
            editor.Expression = Expression
            GH_WindowsFormUtil.CenterFormOnCursor(editor, True)

            If editor.ShowDialog(Instances.DocumentEditor) = DialogResult.OK Then
                ' The undo event is recorded before the assignment, so undoing restores the
                ' previous text.
                RecordUndoEvent("Change Expression")
                Expression = editor.Expression
                If Expression Is Nothing Then Expression = String.Empty
            End If
            editor.Dispose()

            ExpireSolution(True)
        End Sub

        ''' <summary>
        ''' Swaps in the draft expression around the ExpireSolution call and then puts the saved
        ''' text back. The stored expression therefore changes only through OK in
        ''' ShowExpressionEditor.
        ''' </summary>
        Protected Sub EditorPreview(newExpression As String)
            TriggerAutoSave()

            Dim lastValue As String = Expression
            Expression = newExpression
            ' Assigning Nothing goes through the setter and is stored as an empty string.
            If Expression.Length = 0 Then Expression = Nothing
            ExpireSolution(True)
            Expression = lastValue
        End Sub

        Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
            ' Saved under the key Expression ahead of the base state. Read uses the same key.
            writer.SetString("Expression", Expression)
            Return MyBase.Write(writer)
        End Function

        Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
            ' A null string from the reader is stored as empty by the setter.
            Expression = reader.GetString("Expression")
            Return MyBase.Read(reader)
        End Function

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
            Dim x As New VariantParameter
            Dim y As New VariantParameter

            ' Unlike Evaluate, this component has no expression input, so index 0 is already a
            ' variable.
            pManager.AddParameter(x, "Variable X", "x", "Expression variable", GH_ParamAccess.item)
            pManager.AddParameter(y, "Variable Y", "y", "Expression variable", GH_ParamAccess.item)

            VariableParameterMaintenance()
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "R", "Result of expression", GH_ParamAccess.item)
        End Sub


        'Implement IGH_VariableParameterComponent
        Public Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
            ' Insertion and removal are allowed at any input index, including 0, since every input
            ' is a variable.
            If side = GH_ParameterSide.Output Then Return False
            Return True
        End Function

        Public Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
            If side = GH_ParameterSide.Output Then Return False
            Return True
        End Function

        Public Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
            ' The nickname is drawn from this letter set and avoids any nickname already used by
            ' an input.
            Dim nickname As String = GH_ComponentParamServer.InventUniqueNickname("xyzuvwabcdefghijklmnopqrst", Params.Input)
            Dim param As New VariantParameter
            param.NickName = nickname
            Return param
        End Function

        Public Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function

        Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
            For Each item As IGH_Param In Params.Input
                item.Optional = True 'Don't alert Grasshopper if nothing is plugged into this parameter.
                item.Access = GH_ParamAccess.item
                ' The name shows the converted form of the nickname, which is the name the parser
                ' binds.
                item.Name = String.Format("Variable {0}", GH_Convert.ToVariableName(item.NickName))
                item.Description = "Expression variable"
            Next
        End Sub

        Private Sub ParamNameChanged(sender As Object, e As GH_ParamServerEventArgs)
            'We do not care about output name changes
            If e.ParameterSide = GH_ParameterSide.Output Then
                Return
            End If

            'Perform solution on nick name changes only
            'Description changes are done entirely in the UI.
            If e.OriginalArguments.Type = GH_ObjectEventType.NickName Then
                ExpireSolution(True) 'Changing names may cause changes of type.
            End If
        End Sub
    End Class
End Namespace
