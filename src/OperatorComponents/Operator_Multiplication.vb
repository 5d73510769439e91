' Multiplies two operands through the generic operator base. Integers, numbers and complex numbers
' multiply directly, vectors give their dot product, and points and vectors are scaled by a
' number. Colours are multiplied channel by channel as fractions of 255. Point with point and
' point with vector keep the base error.
Option Explicit On 
Option Strict On
Option Infer Off

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace OperatorComponents
    Public Class Operator_Multiplication
        Inherits AbstractGenericOperator

        ''' <summary>
        ''' Converts a 0–255 colour channel to a 0–1 fraction, so 255 becomes 1.0 and 128 becomes
        ''' about 0.502.
        ''' </summary>
        Private Shared OneOver255 As Double = 1.0 / 255

        Public Sub New()
            MyBase.New("Multiplication", "A×B", "Mathematical multiplication")
        End Sub

#Region " Overrides "

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Multiplication_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{B8963BB1-AA57-476e-A20E-ED6CF635A49C}")
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.primary
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("A", "A", "First item for multiplication", GH_ParamAccess.item)
            pManager.AddGenericParameter("B", "B", "Second item for multiplication", GH_ParamAccess.item)
        End Sub

#End Region

        ''' <summary>
        ''' Even the largest product of two Integers fits in Long, and results beyond the Integer
        ''' range come back as Double: 65536 × 65536 gives 4294967296.0.
        ''' </summary>
        Protected Overrides Function IntInt(A As Integer, B As Integer) As Object
            Dim l As Long = CLng(A) * CLng(B)
            If l > Integer.MaxValue OrElse l < Integer.MinValue Then Return CDbl(l)
            Return CInt(l)
        End Function
        Protected Overrides Function NumNum(A As Double, B As Double) As Object
            Return A * B
        End Function
        ''' <summary>
        ''' RhinoCommon's Vector3d product is the dot product, so two vectors give a Double, not a
        ''' vector: (1,2,0) × (3,4,0) gives 11.
        ''' </summary>
        Protected Overrides Function VecVec(A As Vector3d, B As Vector3d) As Object
            Return A * B
        End Function
        Protected Overrides Function NumVec(A As Double, B As Vector3d) As Object
            Return A * B
        End Function
        Protected Overrides Function VecNum(A As Vector3d, B As Double) As Object
            Return A * B
        End Function
        ''' <summary>
        ''' Scales each coordinate, so (1,2,3) × 2 gives (2,4,6); NumPt is the same with the
        ''' operands swapped.
        ''' </summary>
        Protected Overrides Function PtNum(A As Point3d, B As Double) As Object
            Return A * B
        End Function
        Protected Overrides Function NumPt(A As Double, B As Point3d) As Object
            Return A * B
        End Function
        Protected Overrides Function CpxCpx(A As Types.Complex, B As Types.Complex) As Object
            Return A * B
        End Function
        ''' <summary>
        ''' Each channel pair becomes two fractions multiplied together, so the result lies between
        ''' 0 and 1: red 255 with red 128 gives 1.0 × 0.502 = 0.502. Multiplying by opaque white
        ''' turns each channel into its own fraction.
        ''' </summary>
        Protected Overrides Function ColCol(A As Drawing.Color, B As Drawing.Color) As Object
            Return ColourComponents.ColourUtil.ColourFromARGB(OneOver255 * A.A * (OneOver255 * B.A), _
                                                              OneOver255 * A.R * (OneOver255 * B.R), _
                                                              OneOver255 * A.G * (OneOver255 * B.G), _
                                                              OneOver255 * A.B * (OneOver255 * B.B))
        End Function
        ''' <summary>
        ''' Each channel, alpha included, is multiplied by the number and divided by 255: 0.5 with
        ''' red 204 gives 0.4, while factors above 1 can give values above 1. These Doubles are
        ''' passed to ColourFromARGB as they are, and ColNum below does the same with the operands
        ''' swapped.
        ''' </summary>
        Protected Overrides Function NumCol(A As Double, B As Drawing.Color) As Object
            Return ColourComponents.ColourUtil.ColourFromARGB(B.A * A * OneOver255, _
                                                              B.R * A * OneOver255, _
                                                              B.G * A * OneOver255, _
                                                              B.B * A * OneOver255)
        End Function
        Protected Overrides Function ColNum(A As Drawing.Color, B As Double) As Object
            Return ColourComponents.ColourUtil.ColourFromARGB(A.A * B * OneOver255, _
                                                              A.R * B * OneOver255, _
                                                              A.G * B * OneOver255, _
                                                              A.B * B * OneOver255)
        End Function

    End Class
End Namespace
