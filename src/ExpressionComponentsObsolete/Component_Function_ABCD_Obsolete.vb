' Hidden older component that evaluates a text expression in four numeric variables a, b, c and d
' and outputs a number. Every input is registered with a default, so an unconnected input still
' yields a value. SolveInstance reads all five inputs, binds the numbers as parser variables,
' evaluates the text directly and writes the result only when it is numeric. Evaluation problems
' become runtime errors that list the four values.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_ABCD_OBSOLETE
        Inherits GH_Component

        Public Sub New()
            MyBase.New("F(a,b,c,d) [OBSOLETE]", _
                       "F(a,b,c,d)", _
                       "A function of four variables a, b, c and d", _
                       "Maths", _
                       "Script")
        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            ' The default expression lets the component produce output before any text is
            ' connected.
            pManager.AddTextParameter("Function", _
                                      "F", _
                                      "The function script", _
                                      GH_ParamAccess.item, _
                                      "Sin(a+b) + Cos(c-d)")
            ' The default of 0.0 means an unconnected variable contributes zero instead of
            ' stopping the solution; the same holds for b, c and d.
            pManager.AddNumberParameter("Variable a", _
                                        "a", _
                                        "The first variable", _
                                        GH_ParamAccess.item, 0.0)
            pManager.AddNumberParameter("Variable b", _
                                        "b", _
                                        "The second variable", _
                                        GH_ParamAccess.item, 0.0)
            pManager.AddNumberParameter("Variable c", _
                                        "c", _
                                        "The third variable", _
                                        GH_ParamAccess.item, 0.0)
            pManager.AddNumberParameter("Variable d", _
                                        "d", _
                                        "The fourth variable", _
                                        GH_ParamAccess.item, 0.0)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            ' Output index 0 receives only a numeric result; a non-numeric result leaves it unset.
            pManager.AddNumberParameter("Result R", _
                                        "R", _
                                        "Equation solution", _
                                        GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
            Dim valueA, valueB, valueC, valueD As Double
            Dim sEquation As String = Nothing
            ' Preset to NaN so the check below can detect a value that was never filled in.
            valueA = Double.NaN
            valueB = Double.NaN
            valueC = Double.NaN
            valueD = Double.NaN
            If Not DA.GetData(0, sEquation) Then Return
            If Not DA.GetData(1, valueA) Then Return
            If Not DA.GetData(2, valueB) Then Return
            If Not DA.GetData(3, valueC) Then Return
            If Not DA.GetData(4, valueD) Then Return
            ' A NaN value from any input, or a null expression, ends the method with no output and
            ' no message.
            If Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC) Or Double.IsNaN(valueD) Or sEquation Is Nothing Then Return
            If sEquation.Length = 0 Then Return

            Dim oParser As New GH_ExpressionParser
            Try
                ' These names must match the ones used in the expression text. For the default
                ' Sin(a+b) + Cos(c-d) with all inputs 0, the result is Sin(0) + Cos(0) = 1.
                oParser.AddVariable("a", valueA)
                oParser.AddVariable("b", valueB)
                oParser.AddVariable("c", valueC)
                oParser.AddVariable("d", valueD)
                Dim result As GH_Variant = oParser.Evaluate(sEquation)
                ' Only numeric results are output, as a Double; anything else produces an error
                ' message listing the inputs instead.
                If result.IsNumeric Then
                    DA.SetData(0, result._Double)
                Else
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, _
                        String.Format("Equation failed to return a number for: ({0},{1},{2},{3})", valueA, valueB, valueC, valueD))
                End If
            Catch ex As Exception
                ' Exceptions from adding variables or from parsing and evaluating are caught here
                ' and reported with the four input values and the exception text.
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, _
                    String.Format("Equation generated an error for ({0},{1},{2},{3}): {4}", valueA, valueB, valueC, valueD, ex.Message))
            End Try
        End Sub

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{0F3A13D4-5BB7-499e-9B57-56BB6DCE93FD}")
            End Get
        End Property
    End Class
End Namespace
