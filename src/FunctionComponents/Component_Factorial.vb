' Computes n! for a non-negative integer input. It tries Int32 arithmetic first and, if that
' throws, repeats the work in Double arithmetic. The generic output therefore holds a GH_Integer
' for small n and a GH_Number for larger n. A negative input leaves the output empty, and an
' overflow in Double arithmetic is reported as an error message.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Factorial : Inherits GH_Component : Implements IGH_InitCodeAware

#Region "Constructor"

        Public Sub New()
            MyBase.New("Factorial", "Fac", "Returns the factorial of an integer.", "Maths", "Operators")
        End Sub
#End Region

#Region "Parameter handling"

        ''' <summary>
        ''' Init code supplied when the component is created is assigned to input 0, the integer N.
        ''' </summary>
        Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
            AssignInitCodeToInputParameter(0, code)
        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddIntegerParameter("Number", "N", "Input integer", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            ' The output is generic because the result is either an integer or a floating-point
            ' number, depending on N.
            pManager.AddGenericParameter("Factorial", "F", "Factorial of {N}", GH_ParamAccess.item)
        End Sub
#End Region

#Region "Core"

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

            ' Get input
            Dim tN As Integer = 0
            If (Not DA.GetData(0, tN)) Then Return
            ' Negative N has no factorial, so the output is left unset and no message is raised.
            If (tN < 0) Then Return
            If (tN = 0) Then
                ' 0! is 1 by definition. It is handled here because, for F = 0, both helper loops
                ' run zero times and would return 0.
                DA.SetData(0, 1)
                Return
            End If

            ' Try Int32 factorial first
            Try
                ' N up to 12 fits in Int32, since 12! = 479001600. For 13!, 6227020800 exceeds
                ' Int32.MaxValue, the multiplication throws, and control moves to the Double path.
                DA.SetData(0, New GH_Integer(Int32Factorial(tN)))
            Catch ex As Exception
                ' Try Double
                Try
                    Dim result As Double = DoubleFactorial(tN)
                    ' Double arithmetic does not throw on overflow, so an infinite result is
                    ' turned into an exception to reach the error message. 170! ≈ 7.26e306 is
                    ' returned, while 171! is infinite and reported as an error.
                    If Double.IsInfinity(result) Then Throw New OverflowException()
                    DA.SetData(0, New GH_Number(result))
                Catch ex2 As Exception
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Factorial too big to be computed ({0}!)", tN))
                End Try
            End Try

        End Sub

        ''' <summary>
        ''' Multiplies F in place by every integer from F-1 down to 1. For example, F = 5 gives
        ''' 5·4·3·2·1 = 120. It throws once the product leaves the Int32 range.
        ''' </summary>
        Private Function Int32Factorial(ByVal F As Integer) As Integer
            If (F > 0) Then
                For tCount As Integer = F - 1 To 1 Step -1
                    F *= tCount
                Next
            Else
                For tCount As Integer = F + 1 To -1
                    F *= tCount
                Next
            End If
            Return F
        End Function

        ''' <summary>
        ''' Computes the same descending product as Int32Factorial, starting from F in Double
        ''' precision. It yields infinity instead of throwing, and results above 2^53 may be
        ''' rounded.
        ''' </summary>
        Private Function DoubleFactorial(ByVal F As Integer) As Double
            Dim product As Double = F
            If (F > 0) Then
                For tCount As Integer = F - 1 To 1 Step -1
                    product *= tCount
                Next
            Else
                For tCount As Integer = F + 1 To -1
                    product *= tCount
                Next
            End If

            Return product
        End Function
#End Region

#Region "Properties"
        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.secondary Or GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Factorial_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{A0A38131-C5FC-4984-B05D-34CF57F0C018}")
            End Get
        End Property
#End Region

    End Class

End Namespace
