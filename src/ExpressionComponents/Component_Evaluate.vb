' Evaluates an expression supplied through input F against a variable number of named inputs and
' outputs one result per iteration. SolveInstance checks every variable nickname once, on the
' first iteration, and keeps the verdict in m_valid for the remaining iterations. The expression
' text is rewritten to parser syntax, and the parsed symbol queue is stored in m_cache under that
' rewritten text, so a repeated expression is not parsed again. The IGH_VariableParameterComponent
' members let users add and remove variable inputs anywhere after F. Nickname changes on those
' inputs trigger a fresh solution.
Imports System.Collections.Generic
Imports System.Linq
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions
Imports Rhino.Geometry

Namespace ExpressionComponents
    Public Class Component_Evaluate
        Inherits GH_Component
        Implements IGH_VariableParameterComponent


        Public Sub New()
            MyBase.New("Evaluate", "Eval", "Evaluate an expression with a flexible number of variables.", "Maths", "Script")
            ' Nickname edits rename the variables bound in the parser, so the component listens
            ' for them to re-solve.
            AddHandler Params.ParameterNickNameChanged, AddressOf ParamNameChanged
        End Sub

        Public Overrides Sub CreateAttributes()
            m_attributes = New Component_Evaluate_Attributes(Me)
        End Sub


        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.EvaluateExpression_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{CC2B626F-6EFF-4d08-9829-2877560693F4}")
            End Get
        End Property

        'Is the component in valid mode? Meaning that all variable params have valid names?
        Private m_valid As Boolean = True

        'Parser symbol cache
        Private m_cache As New SortedDictionary(Of String, Queue(Of GH_ParserSymbol))

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            'Add one expression param, and two variable params
            Dim expr As New ExpressionParameter
            Dim x As New VariantParameter
            Dim y As New VariantParameter
            ' Index 0 is reserved for the expression. The methods below skip it by starting their
            ' loops at 1 and by refusing insertion or removal at index 0.
            pManager.AddParameter(expr, "Expression", "F", "Expression to evaluate", GH_ParamAccess.item)
            pManager.AddParameter(x, "", "x", "", GH_ParamAccess.item)
            pManager.AddParameter(y, "", "y", "", GH_ParamAccess.item)

            ' x and y are registered with blank names and descriptions, which this call replaces
            ' with values derived from their nicknames.
            VariableParameterMaintenance()
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "r", "Expression result", GH_ParamAccess.item)
        End Sub

        ''' <summary>
        ''' Inputs may be inserted anywhere after F. The output list stays fixed at the single
        ''' Result parameter.
        ''' </summary>
        Public Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
            If side = GH_ParameterSide.Output Then Return False
            If index = 0 Then Return False 'Don't allow insertion before F
            Return True
        End Function

        Public Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
            If side = GH_ParameterSide.Output Then Return False
            If index = 0 Then Return False 'Don't allow removal of F
            Return True
        End Function

        ''' <summary>
        ''' The new input gets a nickname drawn from this letter set that no other input already
        ''' uses; the set contains no i or j. Its name and description are left to
        ''' VariableParameterMaintenance.
        ''' </summary>
        Public Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
            Dim param As New VariantParameter
            param.NickName = GH_ComponentParamServer.InventUniqueNickname("xyzuvwabcdefghklmnopqrst", Params.Input)
            Return param
        End Function

        Public Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function

        ''' <summary>
        ''' The loop starts at 1 so that F keeps its own settings. Every variable input becomes
        ''' optional, so an unconnected one is bound as an empty variant instead of holding up the
        ''' solution.
        ''' </summary>
        Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
            'Make sure all variable parameters allow for nulls and only accept single items
            For i As Integer = 1 To Params.Input.Count - 1
                Dim param As IGH_Param = Params.Input(i)
                param.Optional = True
                param.Access = GH_ParamAccess.item
                param.Name = String.Format("Variable {0}", param.NickName)
                param.Description = "Expression variable"
            Next
        End Sub

        ''' <summary>
        ''' Only nickname events on variable inputs expire the solution, because only those change
        ''' the names bound in the parser.
        ''' </summary>
        Private Sub ParamNameChanged(sender As Object, e As GH_ParamServerEventArgs)
            If e.ParameterSide = GH_ParameterSide.Output Then Return
            If e.ParameterIndex = 0 Then Return 'Don't react to changes of F

            If e.OriginalArguments.Type = GH_ObjectEventType.NickName Then ExpireSolution(True)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            ' Names are checked only on the first iteration. m_valid then carries the outcome, so
            ' an invalid name stops every later iteration at the next check without repeating the
            ' error message.
            If DA.Iteration = 0 Then
                m_valid = True

                For i As Integer = 1 To Params.Input.Count - 1
                    Dim param As IGH_Param = Params.Input(i)
                    ' The nickname is converted to variable form before the test. The same
                    ' conversion is used when values are bound below, so the name that is checked
                    ' is the name that is bound.
                    Dim name As String = GH_Convert.ToVariableName(param.NickName)
                    If GH_ExpressionParser.IsValidVariableName(name) = False Then
                        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Parameter ""{0}"" has an invalid name. Only use alphanumeric characters and don't start with a number.", name))
                        m_valid = False
                    End If
                Next
            End If
            If m_valid = False Then Return


            'Get expression
            Dim expr As String = Nothing
            ' A missing, null or empty expression produces no output and no message for this
            ' iteration.
            If DA.GetData(0, expr) = False Then Return
            If expr Is Nothing Then Return
            If expr.Length = 0 Then Return


            'Convert expression syntax
            expr = GH_ExpressionSyntaxWriter.RewriteAll(expr)
            ' Rewriting can leave nothing behind, which is handled like an empty expression.
            If expr.Length = 0 Then Return


            'Create parser
            Dim parser As GH_ExpressionParser = OnPingDocument.CreateExpressionParser()


            'See if we have a cached version of the symbol list
            Dim symbols As Queue(Of GH_ParserSymbol)
            ' The cache key is the rewritten text, so two expressions that rewrite to the same
            ' string share one symbol queue.
            If m_cache.ContainsKey(expr) Then
                symbols = m_cache(expr)
            Else
                'Parse serialized symbols from string but don't evaluate
                'This allows us to immediately locate parsing errors
                If parser.CacheSymbols(expr) = False Then Return

                'Cache symbols for future calls
                symbols = parser.CachedSymbols()
                ' Only expressions that parse reach the cache. When CacheSymbols fails the method
                ' has already returned, so the next call with the same text parses it again.
                m_cache.Add(expr, symbols)
            End If


            'Everything checks out as far as parsing goes, so try and evaluate
            If symbols Is Nothing Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Parser symbol queue could not be constructed")
                Return
            End If

            Try
                ' Each iteration binds every variable input under its converted nickname. A
                ' disconnected or empty input is bound as an empty GH_Variant, so the name still
                ' exists in the parser.
                For i As Integer = 1 To Params.Input.Count - 1
                    Dim varname As String = Params.Input(i).NickName
                    varname = GH_Convert.ToVariableName(varname)

                    Dim value As GH_Variant = Nothing
                    DA.GetData(i, value)
                    If value Is Nothing Then value = New GH_Variant()

                    parser.AddVariableEx(varname, value)
                Next

                ' Evaluation runs on the symbol queue rather than on the text, so a cached
                ' expression is evaluated without reparsing.
                Dim result As GH_Variant = parser.Evaluate(symbols)
                ' A Null variant does not raise an error. It clears the output and adds a warning
                ' that lists every variable name.
                If result.Type = GH_VariantType.Null Then
                    'Evaluate() will return Null when there are errors. However, if we process the symbols from cache
                    'rather than make a new evaluation, creating a cache was successful and there are no parse errors.
                    Dim varnames As New List(Of String)
                    For i As Integer = 1 To Params.Input.Count - 1
                        varnames.Add(GH_Convert.ToVariableName(Params.Input(i).NickName))
                    Next i

                    DA.SetData(0, Nothing)
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, String.Format("Expression failed to return a value for: {0}", String.Join(", ", varnames.ToArray())))
                    Return
                End If
                DA.SetData(0, result.ToGoo())

            Catch ex As Exception
                ' Any exception during binding or evaluation clears the output and reports an
                ' error that names all variables, followed by the exception message.
                Dim varnames As New List(Of String)
                For i As Integer = 1 To Params.Input.Count - 1
                    varnames.Add(GH_Convert.ToVariableName(Params.Input(i).NickName))
                Next i

                DA.SetData(0, Nothing)
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Expression generated an error for ({0}): {1}", String.Join(", ", varnames.ToArray()), ex.Message))
            End Try

        End Sub


    End Class
End Namespace
