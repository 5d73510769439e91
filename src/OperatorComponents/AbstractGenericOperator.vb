' Serves as the shared base for two-input arithmetic components whose inputs may be booleans,
' integers, numbers, complex numbers, points, vectors, colours or text. SolveInstance reads inputs
' 0 and 1 and turns any text into a value by evaluating it as an expression through StringToQC. It
' then picks one typed handler based on the pair of input types. Each handler is overridable and
' by default reports an error and returns Nothing, so a derived operator overrides only the pairs
' it supports and inherits the error for the rest. Derived classes must register the two inputs at
' indices 0 and 1; the single output is registered here.
Option Explicit On
Option Strict On
Option Infer Off

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports Grasshopper.Kernel.Parameters

Namespace OperatorComponents
    ''' <summary>
    ''' Derived operators register the inputs and override the typed handlers below, while the type
    ''' dispatch and text evaluation are shared here.
    ''' </summary>
    Public MustInherit Class AbstractGenericOperator
        Inherits GH_Component
        Implements IGH_InitCodeAware

        ''' <summary>
        ''' Files the component under the Maths category and Operators subcategory; the other
        ''' constructor lets a derived operator choose both.
        ''' </summary>
        Protected Sub New(name As String, abbreviation As String, description As String)
            MyBase.New(name, abbreviation, description, "Maths", "Operators")
        End Sub

        Protected Sub New(name As String, abbreviation As String, description As String, category As String, subcategory As String)
            MyBase.New(name, abbreviation, description, category, subcategory)
        End Sub

        ''' <summary>
        ''' Init code entered when the component is placed is assigned to input index 1, the second
        ''' operand B, not to A.
        ''' </summary>
        Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
            Me.AssignInitCodeToInputParameter(1, code)
        End Sub

        ''' <summary>
        ''' Output 0 is the only output, and every handler result in SolveInstance is written there,
        ''' including Nothing when a handler rejects the types.
        ''' </summary>
        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "R", "The result of the " & Me.Name, GH_ParamAccess.item)
        End Sub

        ''' <summary>
        ''' If either input yields no value, the solution ends here with no output and no message
        ''' from this method.
        ''' </summary>
        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim A As IGH_QuickCast = Nothing
            Dim B As IGH_QuickCast = Nothing
            If Not DA.GetData(0, A) Then Return
            If Not DA.GetData(1, B) Then Return

            ' Text is replaced by the value of the expression it contains, so text such as "0.5"
            ' becomes a GH_Number and takes the same path as a wired number.
            If A.QC_Type = GH_QuickCastType.text Then
                A = StringToQC(A.QC_Text)
                ' StringToQC returns Nothing for text that fails to evaluate or evaluates to an
                ' unsupported type, and the whole solution is abandoned rather than treating the
                ' text as zero.
                If A Is Nothing Then
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Text could not be evaluated as an expression")
                    Exit Sub
                End If
            End If
            ' B is converted after A, so an A that cannot be evaluated stops the solution before B
            ' is looked at.
            If B.QC_Type = GH_QuickCastType.text Then
                B = StringToQC(B.QC_Text)
                If B Is Nothing Then
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Text could not be evaluated as an expression")
                    Exit Sub
                End If
            End If

            ' The outer case is the type of A and the inner case is the type of B, and QC_
            ' accessors convert each value to the parameter type of the chosen handler. A type
            ' pair that matches no case sets no output and adds no message.
            Select Case A.QC_Type
                ' Booleans act as integers: with a boolean or integer B the pair goes to IntInt
                ' through QC_Int, so True with 2 is handled as two integers. Against a point,
                ' vector or colour, the integer value of A is widened to Double for the number
                ' handlers.
                Case GH_QuickCastType.bool
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.IntInt(A.QC_Int, B.QC_Int))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.IntInt(A.QC_Int, B.QC_Int))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.NumNum(A.QC_Num, B.QC_Num))
                        ' Any scalar paired with a complex number is promoted to complex and
                        ' handled by CpxCpx.
                        Case GH_QuickCastType.complex
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.pt
                            DA.SetData(0, Me.NumPt(A.QC_Int, B.QC_Pt))
                        Case GH_QuickCastType.vec
                            DA.SetData(0, Me.NumVec(A.QC_Int, B.QC_Vec))
                        Case GH_QuickCastType.col
                            DA.SetData(0, Me.NumCol(A.QC_Int, B.QC_Col))
                    End Select
                Case GH_QuickCastType.int
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.IntInt(A.QC_Int, B.QC_Int))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.IntInt(A.QC_Int, B.QC_Int))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.NumNum(A.QC_Num, B.QC_Num))
                        Case GH_QuickCastType.complex
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.pt
                            DA.SetData(0, Me.NumPt(A.QC_Int, B.QC_Pt))
                        Case GH_QuickCastType.vec
                            DA.SetData(0, Me.NumVec(A.QC_Int, B.QC_Vec))
                        Case GH_QuickCastType.col
                            DA.SetData(0, Me.NumCol(A.QC_Int, B.QC_Col))
                    End Select
                ' A number paired with a boolean or integer keeps A as a Double and widens B's
                ' integer value, so 2.5 and 3 reach NumNum as 2.5 and 3.0.
                Case GH_QuickCastType.num
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.NumNum(A.QC_Num, B.QC_Int))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.NumNum(A.QC_Num, B.QC_Int))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.NumNum(A.QC_Num, B.QC_Num))
                        Case GH_QuickCastType.complex
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.pt
                            DA.SetData(0, Me.NumPt(A.QC_Num, B.QC_Pt))
                        Case GH_QuickCastType.vec
                            DA.SetData(0, Me.NumVec(A.QC_Num, B.QC_Vec))
                        Case GH_QuickCastType.col
                            DA.SetData(0, Me.NumCol(A.QC_Num, B.QC_Col))
                    End Select
                ' A complex A promotes any scalar B to complex, while point, vector and colour B
                ' are rejected here directly rather than through an overridable handler, so no
                ' derived class can accept those pairs.
                Case GH_QuickCastType.complex
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.complex
                            DA.SetData(0, Me.CpxCpx(A.QC_Complex, B.QC_Complex))
                        Case GH_QuickCastType.pt
                            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " is not defined for [Complex] and [Point]")
                        Case GH_QuickCastType.vec
                            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " is not defined for [Complex] and [Vector]")
                        Case GH_QuickCastType.col
                            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " is not defined for [Complex] and [Colour]")
                    End Select
                ' A point takes the point handlers, except that a colour B converts both operands
                ' with QC_Col and uses ColCol.
                Case GH_QuickCastType.pt
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.PtNum(A.QC_Pt, B.QC_Int))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.PtNum(A.QC_Pt, B.QC_Int))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.PtNum(A.QC_Pt, B.QC_Num))
                        Case GH_QuickCastType.complex
                            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " is not defined for [Point] and [Complex]")
                        Case GH_QuickCastType.pt
                            DA.SetData(0, Me.PtPt(A.QC_Pt, B.QC_Pt))
                        Case GH_QuickCastType.vec
                            DA.SetData(0, Me.PtVec(A.QC_Pt, B.QC_Vec))
                        Case GH_QuickCastType.col
                            DA.SetData(0, Me.ColCol(A.QC_Col, B.QC_Col))
                    End Select
                ' A vector mirrors the point case: scalars go to VecNum, and a colour B sends both
                ' operands through QC_Col to ColCol.
                Case GH_QuickCastType.vec
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.VecNum(A.QC_Vec, B.QC_Int))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.VecNum(A.QC_Vec, B.QC_Int))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.VecNum(A.QC_Vec, B.QC_Num))
                        Case GH_QuickCastType.complex
                            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " is not defined for [Vector] and [Complex]")
                        Case GH_QuickCastType.pt
                            DA.SetData(0, Me.VecPt(A.QC_Vec, B.QC_Pt))
                        Case GH_QuickCastType.vec
                            DA.SetData(0, Me.VecVec(A.QC_Vec, B.QC_Vec))
                        Case GH_QuickCastType.col
                            DA.SetData(0, Me.ColCol(A.QC_Col, B.QC_Col))
                    End Select
                ' A colour with a scalar goes to ColNum, and with a point, vector or colour both
                ' operands are converted by QC_Col and passed to ColCol.
                Case GH_QuickCastType.col
                    Select Case B.QC_Type
                        Case GH_QuickCastType.bool
                            DA.SetData(0, Me.ColNum(A.QC_Col, B.QC_Int))
                        Case GH_QuickCastType.int
                            DA.SetData(0, Me.ColNum(A.QC_Col, B.QC_Int))
                        Case GH_QuickCastType.num
                            DA.SetData(0, Me.ColNum(A.QC_Col, B.QC_Num))
                        Case GH_QuickCastType.complex
                            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " is not defined for [Color] and [Complex]")
                        Case GH_QuickCastType.pt
                            DA.SetData(0, Me.ColCol(A.QC_Col, B.QC_Col))
                        Case GH_QuickCastType.vec
                            DA.SetData(0, Me.ColCol(A.QC_Col, B.QC_Col))
                        Case GH_QuickCastType.col
                            DA.SetData(0, Me.ColCol(A.QC_Col, B.QC_Col))
                    End Select
            End Select
        End Sub

        ''' <summary>
        ''' Evaluates the text with Grasshopper's expression parser after RewriteAll has rewritten
        ''' its syntax, then wraps the resulting variant in the matching goo type. It returns
        ''' Nothing when evaluation gives no variant, gives a null variant, or gives a variant type
        ''' with no case below.
        ''' </summary>
        Friend Shared Function StringToQC(s As String) As IGH_QuickCast
            Dim p As New GH_ExpressionParser(False)
            Dim v As GH_Variant = p.Evaluate(GH_ExpressionSyntaxWriter.RewriteAll(s))
            If v Is Nothing Then Return Nothing
            Select Case v.Type
                Case GH_VariantType.null
                    Return Nothing
                Case GH_VariantType.bool
                    Return New GH_Boolean(v._Bool)
                Case GH_VariantType.int
                    Return New GH_Integer(v._Int)
                Case GH_VariantType.[double]
                    Return New GH_Number(v._Double)
                Case GH_VariantType.complex
                    Return New GH_ComplexNumber(v._Complex)
                ' A string result is evaluated again, so an expression that produces text is
                ' unwrapped until it gives a non-text value or fails.
                Case GH_VariantType.[string]
                    Return StringToQC(v._String)
                Case GH_VariantType.point
                    Return New GH_Point(v._Point)
                ' A plane is reduced to its origin and dispatched as a point, and its orientation
                ' is dropped.
                Case GH_VariantType.plane
                    Return New GH_Point(v._Plane.Origin)
            End Select
            Return Nothing
        End Function

#Region " Overridables "

        ''' <summary>
        ''' This is the default for every typed handler: it posts an error naming the component and
        ''' the operand types and returns Nothing, which SolveInstance writes to output 0. CpxCpx is
        ''' also reached when the other side is a boolean, integer or number promoted to complex.
        ''' </summary>
        Protected Overridable Function CpxCpx(A As Types.Complex, B As Types.Complex) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for two Complex Numbers")
            Return Nothing
        End Function

        ''' <summary>
        ''' Reached for two numbers and for a number with a boolean or integer, with the integer
        ''' side widened to Double.
        ''' </summary>
        Protected Overridable Function NumNum(A As Double, B As Double) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for two Numbers")
            Return Nothing
        End Function

        ''' <summary>
        ''' Reached for any mix of booleans and integers, with booleans arriving as their QC_Int
        ''' value.
        ''' </summary>
        Protected Overridable Function IntInt(A As Integer, B As Integer) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for two Integers")
            Return Nothing
        End Function

        Protected Overridable Function PtPt(A As Point3d, B As Point3d) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for two Points")
            Return Nothing
        End Function

        Protected Overridable Function VecVec(A As Vector3d, B As Vector3d) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for two Vectors")
            Return Nothing
        End Function

        Protected Overridable Function PtVec(A As Point3d, B As Vector3d) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Point and a Vector")
            Return Nothing
        End Function

        Protected Overridable Function VecPt(A As Vector3d, B As Point3d) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Vector and a Point")
            Return Nothing
        End Function

        ''' <summary>
        ''' VecNum, NumVec, PtNum, NumPt, ColNum and NumCol take the number side as Double, widened
        ''' from QC_Int when that input was a boolean or integer.
        ''' </summary>
        Protected Overridable Function VecNum(A As Vector3d, B As Double) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Vector and a Number")
            Return Nothing
        End Function

        Protected Overridable Function NumVec(A As Double, B As Vector3d) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Number and a Vector")
            Return Nothing
        End Function

        Protected Overridable Function PtNum(A As Point3d, B As Double) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Point and a Number")
            Return Nothing
        End Function

        Protected Overridable Function NumPt(A As Double, B As Point3d) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Number and a Point")
            Return Nothing
        End Function

        ''' <summary>
        ''' Also reached when a point or vector meets a colour, with both operands converted by
        ''' QC_Col.
        ''' </summary>
        Protected Overridable Function ColCol(A As Drawing.Color, B As Drawing.Color) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for two Colours")
            Return Nothing
        End Function

        Protected Overridable Function ColNum(A As Drawing.Color, B As Double) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Colour and a Number")
            Return Nothing
        End Function

        Protected Overridable Function NumCol(A As Double, B As Drawing.Color) As Object
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Me.Name & " isn't defined for a Number and a Colour")
            Return Nothing
        End Function

#End Region

#Region " GHPython "

        ''' <summary>
        ''' Derived operators override this to register inputs 0 and 1, which SolveInstance reads;
        ''' with this empty body the component has no inputs.
        ''' </summary>
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        End Sub

#End Region

    End Class
End Namespace
