' Base for components that evaluate a user-written expression against named variable inputs. Input
' 0 holds the expression, and each name from InputVariableNames adds an optional variant input
' after it, in order. CreateAttributes wires in the double-click editor. SolveInstance collects
' the variable values, rewrites and tokenises the expression only when its text differs from the
' last one seen, then evaluates the stored symbol queue on a fresh parser.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions
Imports Grasshopper.Kernel.Types
Imports MathComponents.ExpressionComponents

Namespace ExpressionComponentsObsolete
    Public MustInherit Class Component_AbstractFunction_OBSOLETE
        Inherits GH_Component

        ''' <summary>
        ''' Holds the last raw expression text that was tokenised; it is Nothing at first, so the
        ''' first run always tokenises.
        ''' </summary>
        Protected m_CachedExpression As String
        ''' <summary>
        ''' Holds the symbols built from the rewritten form of m_CachedExpression, and is reused
        ''' while that text is unchanged.
        ''' </summary>
        Protected m_CachedQueue As Queue(Of GH_ParserSymbol)

        Protected Sub New(ByVal sName As String, ByVal sAbbreviation As String, ByVal sDescription As String)
            MyBase.New(sName, sAbbreviation, sDescription, "Maths", "Script")
            m_CachedExpression = Nothing
        End Sub

        ''' <summary>
        ''' The order of these names sets input indices 1 to n after the expression; Nothing
        ''' registers the expression input alone.
        ''' </summary>
        Protected MustOverride ReadOnly Property InputVariableNames As String()

        Protected MustOverride Overrides ReadOnly Property Icon As System.Drawing.Bitmap

        Public MustOverride Overrides ReadOnly Property ComponentGuid As Guid

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            Dim expressionParam As New ExpressionParameter()
            pManager.AddParameter(expressionParam, "Function", "F", "Expression to solve", GH_ParamAccess.item)

            Dim variableNames As String() = InputVariableNames
            If variableNames IsNot Nothing Then
                Dim index As Integer = 0
                For Each variableName As String In variableNames
                    ' Incremented before use, so the first name is described as Variable #1.
                    index += 1
                    Dim variantParam As New VariantParameter()
                    ' Optional, so an unconnected variable does not stop the solution.
                    variantParam.[Optional] = True
                    pManager.AddParameter(variantParam, variableName, variableName, "Variable #" & CStr(index), GH_ParamAccess.item)
                Next
            End If
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "r", "Expression result", GH_ParamAccess.item)
        End Sub

        Public Overrides Sub CreateAttributes()
            m_attributes = New AbstractFunctionComponentAttributes(Me)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
            Dim expression As GH_String = Nothing
            ' Missing, null or empty expression text gives no output.
            If Not DA.GetData(0, expression) Then Return
            If expression Is Nothing Then Return
            If expression.Value.Length = 0 Then Return

            For Each param As IGH_Param In Params.Input
                ' Nicknames can be edited by the user, so each variable input is checked here; a
                ' bad name adds an error message, but evaluation still goes ahead.
                If TypeOf param Is VariantParameter AndAlso Not GH_ExpressionParser.IsValidVariableName(param.NickName) Then
                    MyBase.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Parameter name {0} is not a valid expression syntax variable name", param.NickName))
                End If
            Next

            Dim variableNames As New List(Of String)
            Dim variableValues As New List(Of GH_Variant)
            For index As Integer = 0 To Params.Input.Count - 1
                ' Only variant inputs become variables, which skips the expression at index 0 and
                ' keeps names and values paired by position.
                If TypeOf Params.Input(index) Is VariantParameter Then
                    Dim inputValue As GH_Variant = Nothing
                    variableNames.Add(Params.Input(index).NickName)
                    DA.GetData(index, inputValue)
                    ' A missing value becomes a default GH_Variant, so both lists stay the same
                    ' length.
                    If inputValue Is Nothing Then
                        inputValue = New GH_Variant()
                    End If
                    variableValues.Add(inputValue)
                End If
            Next

            Dim parser As New GH_ExpressionParser()
            ' The cache key is the raw text, while the queue is built from the rewritten text.
            ' Only the queue carries over between runs, because the parser is new each time.
            If Not expression.Value.Equals(m_CachedExpression) Then
                m_CachedExpression = expression.Value
                expression = New GH_String(GH_ExpressionSyntaxWriter.RewriteAll(expression.Value))
                parser.CacheSymbols(expression.Value)
                m_CachedQueue = parser.CachedSymbols()
            End If

            Try
                For index As Integer = 0 To variableNames.Count - 1
                    parser.AddVariableEx(variableNames(index), variableValues(index))
                Next
                Dim result As GH_Variant = parser.Evaluate(m_CachedQueue)
                ' A null-typed result gives a warning listing the variable values, and no output
                ' is written.
                If result.Type = GH_VariantType.[null] Then
                    Dim valueText As String = ""
                    For Each variableValue As GH_Variant In variableValues
                        valueText &= String.Format(" {0},", variableValue.ToString())
                    Next
                    ' Values are joined as " value," pieces and the trailing comma is then cut, so
                    ' values 1 and 2 give " 1, 2".
                    valueText = valueText.TrimEnd(",".ToCharArray())
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, String.Format("Equation failed to return a value for: {0}", valueText))
                    Return
                End If
                DA.SetData(0, result.ToGoo())
            Catch ex As Exception
                ' Any exception from adding variables or evaluating becomes an error listing the
                ' values, and the output stays unset.
                Dim valueText As String = ""
                For Each variableValue As GH_Variant In variableValues
                    valueText &= String.Format(" {0},", variableValue.ToString())
                Next
                valueText = valueText.TrimEnd(",".ToCharArray())
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Expression generated an error for ({0}): {1}", valueText, ex.Message))
            End Try
        End Sub
    End Class
End Namespace
