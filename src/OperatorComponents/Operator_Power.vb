' Grasshopper operator component that raises A to the power B. It overrides
' AbstractGenericOperator handlers for integer, floating-point, complex, point, vector and colour
' first operands. Points and vectors are raised one coordinate at a time. Colours are raised one
' channel at a time after each channel is scaled to the 0 to 1 range.
Imports System.Drawing
Imports Grasshopper.Kernel

Namespace OperatorComponents

''' <summary>
''' Computes a ^ b.
''' </summary>
''' <remarks></remarks>
Public Class Operator_Power
    Inherits AbstractGenericOperator

#Region "Constructors"
    Public Sub New()
        MyBase.New("Power", "Pow", "Raise a value to a power.")
    End Sub
#End Region

#Region "Properties"
    Protected Overloads Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.Power_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{78FED580-851B-46fe-AF2F-6519A9D378E0}")
        End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.primary Or GH_Exposure.obscure
        End Get
    End Property
#End Region

#Region "Methods"
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddGenericParameter("A", "A", "The item to be raised", GH_ParamAccess.item)
        pManager.AddGenericParameter("B", "B", "The exponent", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Result", "R", "A raised to the B power", GH_ParamAccess.item)
    End Sub

    Protected Overrides Function IntInt(ByVal A As Integer, ByVal B As Integer) As Object
        ' VB ^ always works on Doubles, so even an integer power is computed in floating point: 2
        ' ^ -1 = 0.5.
        Dim result As Double = A ^ B
        ' Results outside the Int32 range stay Double, so Convert.ToInt32 below only ever sees
        ' values it can convert.
        If result < Int32.MinValue Then Return result
        If result > Int32.MaxValue Then Return result
        ' Whole results come back as Integer (2 ^ 3 gives 8), while fractional ones such as 0.5
        ' stay Double.
        If result = Convert.ToInt32(result) Then Return Convert.ToInt32(result)
        Return result
    End Function
    Protected Overrides Function NumNum(ByVal A As Double, ByVal B As Double) As Object
        Return A ^ B
    End Function
    Protected Overrides Function CpxCpx(ByVal A As Grasshopper.Kernel.Types.Complex, ByVal B As Grasshopper.Kernel.Types.Complex) As Object
        Return A.Power(B)
    End Function
    Protected Overrides Function PtNum(ByVal A As Rhino.Geometry.Point3d, ByVal B As Double) As Object
        ' Each coordinate is raised on its own, so (2, 3, -1) ^ 2 gives (4, 9, 1).
        Return New Rhino.Geometry.Point3d(A.X ^ B, A.Y ^ B, A.Z ^ B)
    End Function
    Protected Overrides Function VecNum(ByVal A As Rhino.Geometry.Vector3d, ByVal B As Double) As Object
        Return New Rhino.Geometry.Vector3d(A.X ^ B, A.Y ^ B, A.Z ^ B)
    End Function
    Protected Overrides Function ColNum(ByVal A As System.Drawing.Color, ByVal B As Double) As Object
        ' Dividing by 255 maps each channel to the 0 to 1 range, so a positive B keeps it within
        ' that range: 128 gives about 0.502, and squaring that gives about 0.252.
        Dim a1 As Double = A.A / 255
        Dim r1 As Double = A.R / 255
        Dim g1 As Double = A.G / 255
        Dim b1 As Double = A.B / 255
        a1 ^= B
        r1 ^= B
        g1 ^= B
        b1 ^= B
        Return ColourComponents.ColourUtil.ColourFromARGB(a1, r1, g1, b1)
    End Function
#End Region

End Class
End Namespace
