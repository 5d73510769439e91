' Subtracts operand B from A through the generic operator base, overriding the handlers for
' integers, numbers, points, vectors, complex numbers and colours. A number paired with a point,
' vector or colour keeps the base error.
Option Explicit On 
Option Strict On
Option Infer Off

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace OperatorComponents
    Public Class Operator_Subtraction
        Inherits AbstractGenericOperator

        Public Sub New()
            MyBase.New("Subtraction", "A-B", "Mathematical subtraction")
        End Sub

#Region " Overrides "

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Subtraction_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{2C56AB33-C7CC-4129-886C-D5856B714010}")
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("A", "A", "Item to subtract from (minuend)", GH_ParamAccess.item)
            pManager.AddGenericParameter("B", "B", "Item to subtract (subtrahend)", GH_ParamAccess.item)
        End Sub

#End Region

        ''' <summary>
        ''' The difference is taken in Long, and a result beyond the Integer range comes back as
        ''' Double: -2147483648 - 1 gives -2147483649.0.
        ''' </summary>
        Protected Overrides Function IntInt(A As Integer, B As Integer) As Object
            Dim l As Long = CLng(A) - CLng(B)
            If l > Integer.MaxValue OrElse l < Integer.MinValue Then Return CDbl(l)
            Return CInt(l)
        End Function
        Protected Overrides Function NumNum(A As Double, B As Double) As Object
            Return A - B
        End Function
        ''' <summary>
        ''' Subtracting two points gives the Vector3d from B to A: (5,5,0) - (1,2,0) gives (4,3,0).
        ''' </summary>
        Protected Overrides Function PtPt(A As Point3d, B As Point3d) As Object
            Return A - B
        End Function
        Protected Overrides Function VecVec(A As Vector3d, B As Vector3d) As Object
            Return A - B
        End Function
        ''' <summary>
        ''' Moves the point back along the vector, giving a Point3d.
        ''' </summary>
        Protected Overrides Function PtVec(A As Point3d, B As Vector3d) As Object
            Return A - B
        End Function
        ''' <summary>
        ''' B is converted to its position vector first, so the result is a vector: vector (5,5,0)
        ''' minus point (1,2,0) gives (4,3,0).
        ''' </summary>
        Protected Overrides Function VecPt(A As Vector3d, B As Point3d) As Object
            Return A - New Vector3d(B)
        End Function
        Protected Overrides Function CpxCpx(A As Types.Complex, B As Types.Complex) As Object
            Return A - B
        End Function
        ''' <summary>
        ''' Channels, alpha included, are subtracted as Integers and can go negative: red 100 - 200
        ''' gives -100. ColourFromARGB receives these raw differences.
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
            Dim sA As Integer = aA - bA
            Dim sR As Integer = aR - bR
            Dim sG As Integer = aG - bG
            Dim sB As Integer = aB - bB
            Return ColourComponents.ColourUtil.ColourFromARGB(sA, sR, sG, sB)
        End Function

    End Class
End Namespace
