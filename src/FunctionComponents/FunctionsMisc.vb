' Three single-input math components, for negation, absolute value and reciprocal, each derive
' from AbstractGenericFunction and supply one override per input kind: integer, number, complex,
' point, vector and domain. Every override returns its result as Object and works on its own copy
' of the input, because Point3d, Vector3d and Interval are structures passed by value. Point,
' vector and domain results are built coordinate by coordinate. The reciprocal routes those
' coordinates through its own number override, so zero handling and the error message live in one
' place.
Imports Grasshopper.Kernel
Imports Rhino.Geometry
Imports System.Drawing

Namespace FunctionComponents
Public Class OperatorSign

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Negative", "Neg", "Compute the negative of a value.", "Maths", "Operators")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            ' The GUID identifies this component in saved Grasshopper documents, so it must stay
            ' unchanged or existing files will no longer find it.
            Return New Guid("{A3371040-E552-4bc8-B0FF-10A840258E88}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Negative_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        Return (0 - x)
    End Function
    Protected Overrides Function Func_Num(x As Double) As Object
        Return (-x)
    End Function
    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return New Types.Complex(-x.Real, -x.Imaginary)
    End Function
    Protected Overrides Function Func_Pt(p As Point3d) As Object
        Return New Point3d(-p.X, -p.Y, -p.Z)
    End Function
    Protected Overrides Function Func_Vec(p As Vector3d) As Object
        Return New Vector3d(-p.X, -p.Y, -p.Z)
    End Function
    Protected Overrides Function Func_Dom(x As Interval) As Object
        ' Interval.Reverse turns [T0, T1] into [-T1, -T0], so [2, 5] becomes [-5, -2]; changing x
        ' here leaves the caller's interval untouched because the structure arrived by value.
        x.Reverse()
        Return x
    End Function

End Class

Public Class OperatorAbsolute

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Absolute", "Abs", "Compute the absolute of a value.", "Maths", "Operators")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{28124995-CF99-4298-B6F4-C75A8E379F18}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Absolute_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        ' Math.Abs throws OverflowException for Integer.MinValue, which has no positive Integer
        ' counterpart.
        Return System.Math.Abs(x)
    End Function
    Protected Overrides Function Func_Num(x As Double) As Object
        Return System.Math.Abs(x)
    End Function
    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        ' Each part is made non-negative separately, so -3-4i gives 3+4i rather than the modulus
        ' 5.
        Return New Types.Complex(System.Math.Abs(x.Real), System.Math.Abs(x.Imaginary))
    End Function
    Protected Overrides Function Func_Pt(p As Point3d) As Object
        Return New Point3d(System.Math.Abs(p.X), System.Math.Abs(p.Y), System.Math.Abs(p.Z))
    End Function
    Protected Overrides Function Func_Vec(p As Vector3d) As Object
        Return New Vector3d(System.Math.Abs(p.X), System.Math.Abs(p.Y), System.Math.Abs(p.Z))
    End Function
    Protected Overrides Function Func_Dom(x As Interval) As Object
        ' Endpoints are folded independently, so [-5, 2] becomes [5, 2], a decreasing interval,
        ' and [-3, 3] collapses to [3, 3].
        x.T0 = System.Math.Abs(x.T0)
        x.T1 = System.Math.Abs(x.T1)
        Return x
    End Function

End Class

Public Class FuncOneOverX

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("One Over X", "1/x", "Compute one over x.", "Maths", "Polynomials")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{797D922F-3A1D-46fe-9155-358B009B5997}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.OneOverX_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////

    Protected Overrides Function Func_Int(x As Integer) As Object
        ' Zero gets an error message on the component and Integer.MaxValue as the result, and no
        ' division is attempted.
        If x = 0 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
            Return Integer.MaxValue
        End If
        ' The / operator yields a Double even for integer operands, so 4 gives 0.25 rather than 0.
        Return 1 / x
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object

        ' Negative zero also compares equal to 0 here, so both signs of zero return positive
        ' infinity together with the error.
        If x = 0 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
            Return Double.PositiveInfinity
        End If
        Return 1 / x
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Dim one As New Types.Complex(1, 0)
        ' There is no zero check on this path; what 0+0i produces depends on the Complex division
        ' operator.
        Return one / x
    End Function
    Protected Overrides Function Func_Pt(p As Point3d) As Object
        ' Each coordinate passes through Func_Num, so (2, 0, -4) gives (0.5, +infinity, -0.25)
        ' plus one error message for the zero.
        Dim x As Double = Func_Num(p.X)
        Dim y As Double = Func_Num(p.Y)
        Dim z As Double = Func_Num(p.Z)
        Return New Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Vector3d) As Object
        Dim x As Double = Func_Num(p.X)
        Dim y As Double = Func_Num(p.Y)
        Dim z As Double = Func_Num(p.Z)
        Return New Vector3d(x, y, z)
    End Function

    Protected Overrides Function Func_Dom(x As Interval) As Object
        ' Both endpoints are inverted separately, so [2, 4] becomes [0.5, 0.25]; only endpoints
        ' are checked for zero, so [-1, 1] gives [-1, 1] with no message.
        Dim t0 As Double = Func_Num(x.T0)
        Dim t1 As Double = Func_Num(x.T1)
        Return New Interval(t0, t1)
    End Function
End Class
End Namespace
