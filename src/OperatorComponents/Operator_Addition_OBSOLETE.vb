' Adds two operands through the generic operator base, overriding the handlers for integers,
' numbers, points, vectors, complex numbers and colours. A number paired with a point, vector or
' colour keeps the base error. Its exposure is hidden, so it is not offered on the toolbar.
Option Explicit On 
Option Strict On
Option Infer Off

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace OperatorComponents
    Public Class Operator_Addition_OBSOLETE
        Inherits AbstractGenericOperator

        Public Sub New()
            MyBase.New("Addition", "A+B", "Mathematical addition")
        End Sub

#Region " Overrides "

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Addition_24x24
            End Get
        End Property

        ''' <summary>
        ''' Saved definitions use this fixed identifier to find the component, so changing it breaks
        ''' them.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{D18DB32B-7099-4eea-85C4-8BA675EE8EC3}")
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("A", "A", "First item for addition", GH_ParamAccess.item)
            pManager.AddGenericParameter("B", "B", "Second item for addition", GH_ParamAccess.item)
        End Sub

#End Region

        ''' <summary>
        ''' The sum is taken in Long so it cannot overflow, and a result beyond the Integer range
        ''' comes back as Double: 2147483647 + 1 gives 2147483648.0 instead of wrapping or throwing.
        ''' </summary>
        Protected Overrides Function IntInt(A As Integer, B As Integer) As Object
            Dim l As Long = CLng(A) + CLng(B)
            If l > Integer.MaxValue OrElse l < Integer.MinValue Then Return CDbl(l)
            Return CInt(l)
        End Function
        Protected Overrides Function NumNum(A As Double, B As Double) As Object
            Return A + B
        End Function
        Protected Overrides Function PtPt(A As Point3d, B As Point3d) As Object
            Return A + B
        End Function
        Protected Overrides Function VecVec(A As Vector3d, B As Vector3d) As Object
            Return A + B
        End Function
        ''' <summary>
        ''' Moves the point by the vector and gives a Point3d; VecPt gives the same result with the
        ''' operands swapped.
        ''' </summary>
        Protected Overrides Function PtVec(A As Point3d, B As Vector3d) As Object
            Return A + B
        End Function
        Protected Overrides Function VecPt(A As Vector3d, B As Point3d) As Object
            Return A + B
        End Function
        Protected Overrides Function CpxCpx(A As Types.Complex, B As Types.Complex) As Object
            Return A + B
        End Function
        ''' <summary>
        ''' Channels, alpha included, are added separately as Integers and can exceed 255: red 200 +
        ''' 100 gives 300. ColourFromARGB receives these raw sums.
        ''' </summary>
        Protected Overrides Function ColCol(A As Drawing.Color, B As Drawing.Color) As Object
            Dim aA As Integer = A.A
            Dim aR As Integer = A.R
            Dim aG As Integer = A.G
            Dim aB As Integer = A.B
            Dim bA As Integer = B.A
            Dim bR As Integer = B.R
            Dim bG As Integer = B.G
            Dim bB As Integer = B.B
            Dim sA As Integer = aA + bA
            Dim sR As Integer = aR + bR
            Dim sG As Integer = aG + bG
            Dim sB As Integer = aB + bB
            Return ColourComponents.ColourUtil.ColourFromARGB(sA, sR, sG, sB)
        End Function

    End Class
End Namespace
