' Hidden older component that evaluates a text expression in three numeric variables x, y and z
' and outputs a number. Unlike the four-variable version, only the expression input has a default,
' so each of x, y and z must be supplied or the solution stops with no output. The values are
' bound to a new parser, the text is parsed and evaluated on each run, and non-numeric results or
' exceptions become runtime errors.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_XYZ_OBSOLETE
        Inherits GH_Component

        Public Sub New()
            MyBase.New("F(x,y,z) [OBSOLETE]", _
                       "F(x,y,z)", _
                       "A function of three variables x, y and z", _
                       "Maths", _
                       "Script")
        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            ' This is the default expression; with x = 0, y = 0 and z = 2 it gives Sin(0) + Cos(0)
            ' + 2^2 = 0 + 1 + 4 = 5.
            pManager.AddTextParameter("Function", _
                                      "F", _
                                      "The function script", _
                                      GH_ParamAccess.item, _
                                      "Sin(x) + Cos(y) + z^2")
            ' There is no default value, so an unconnected x, y or z makes its GetData call fail
            ' and the method return.
            pManager.AddNumberParameter("Variable x", _
                                        "x", _
                                        "The first variable", _
                                        GH_ParamAccess.item)
            pManager.AddNumberParameter("Variable y", _
                                        "y", _
                                        "The second variable", _
                                        GH_ParamAccess.item)
            pManager.AddNumberParameter("Variable z", _
                                        "z", _
                                        "The third variable", _
                                        GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Result", _
                                        "r", _
                                        "Expression result", _
                                        GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
            Dim sEquation As String = Nothing
            ' Starts at NaN; unlike the four-variable version, a NaN value read from an input is
            ' not rejected here and is passed on to the parser.
            Dim x As Double = Double.NaN
            Dim y As Double = Double.NaN
            Dim z As Double = Double.NaN
            If Not DA.GetData(0, sEquation) Then Return
            If Not DA.GetData(1, x) Then Return
            If Not DA.GetData(2, y) Then Return
            If Not DA.GetData(3, z) Then Return
            ' A null or empty expression produces no output and no message.
            If sEquation Is Nothing Then Return
            If sEquation.Length = 0 Then Return

            Dim oParser As New GH_ExpressionParser
            Try
                oParser.AddVariable("x", x)
                oParser.AddVariable("y", y)
                oParser.AddVariable("z", z)
                Dim result As GH_Variant = oParser.Evaluate(sEquation)
                ' Only a numeric result is written, converted to Double; other result types give
                ' an error naming the three values.
                If result.IsNumeric Then
                    DA.SetData(0, result._Double)
                Else
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, _
                        String.Format("Equation failed to return a number for: ({0},{1},{2})", x, y, z))
                End If
            Catch ex As Exception
                ' Parse and evaluation exceptions are reported with x, y, z and the exception
                ' message, and the output stays unset.
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, _
                    String.Format("Equation generated an error for ({0},{1},{2}): {3}", x, y, z, ex.Message))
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
                Return New Guid("{E1C4BCCC-4ECF-4f18-885D-DFD8983E572A}")
            End Get
        End Property
    End Class
End Namespace
