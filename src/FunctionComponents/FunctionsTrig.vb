' Trigonometric components: sine, sinc, cosine, tangent, their inverses, secant, cosecant and
' cotangent, plus two plain converters between radians and degrees. The function classes derive
' from AbstractGenericFunction, call the base input registration and then set AngleParameter on
' its first input: true where the input is an angle and false for the inverse functions, whose
' input is a ratio. Where points, vectors and domains are overridden, the scalar function is
' applied to each coordinate or endpoint independently. Several classes do this by calling their
' own Func_Num, so its special cases reach every coordinate. The two converters are ordinary
' GH_Component subclasses with one number input and one number output, handled per item in
' SolveInstance.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Rhino.Geometry

Namespace FunctionComponents
Public Class FuncSin

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Sine", "Sin", "Compute the sine of a value", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        ' The cast relies on the base having registered input 0 as a Param_GenericObject; setting
        ' AngleParameter marks the input as an angle in radians that can be switched to degrees.
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            ' The GUID identifies this component in saved documents and must not change, or
            ' existing files lose their link to it.
            Return New Guid("{7663EFBB-D9B8-4c6a-A0DA-C3750A7BBE77}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Sine_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        ' The integer widens to Double and is read as radians, so 1 gives about 0.8415 and 3 about
        ' 0.1411.
        Return System.Math.Sin(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        Return System.Math.Sin(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.Sin
    End Function

    Protected Overrides Function Func_Pt(p As Point3d) As Object
        ' Each coordinate is treated as a separate angle, so the output is a coordinate-wise map
        ' and not a rotation or other transform of the point.
        Dim x As Double = System.Math.Sin(p.X)
        Dim y As Double = System.Math.Sin(p.Y)
        Dim z As Double = System.Math.Sin(p.Z)
        Return New Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Vector3d) As Object
        Dim x As Double = System.Math.Sin(p.X)
        Dim y As Double = System.Math.Sin(p.Y)
        Dim z As Double = System.Math.Sin(p.Z)
        Return New Vector3d(x, y, z)
    End Function

    Protected Overrides Function Func_Dom(x As Interval) As Object
        Dim t0 As Double
        Dim t1 As Double
        ' Only the two endpoints are mapped, so the result is not the range of sine over the
        ' domain: [0, π] gives roughly [0, 0] even though sine reaches 1 inside, and outputs can
        ' run decreasing.
        t0 = System.Math.Sin(x.T0)
        t1 = System.Math.Sin(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class


Public Class FuncSinc

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Sinc", "Sinc", "Compute the sinc (Sinus Cardinalis) of a value.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{A2D9503D-A83C-4d71-81E0-02AF8D09CD0C}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Sinc_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        ' Abs(x) = 0 is the same as x = 0; at zero the limit value 1 is returned, because dividing
        ' 0 by 0 would give NaN. For 3 the result is sin(3)/3, about 0.047.
        If System.Math.Abs(x) = 0 Then Return 1.0
        Return System.Math.Sin(x) / x
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        ' Magnitudes below 1e-32 return the limit 1.0, since sin(x)/x differs from 1 by about x²/6
        ' there, far below Double precision; 1e-40 gives 1.0 and π gives about 3.9e-17.
        If System.Math.Abs(x) < 0.00000000000000000000000000000001 Then Return 1.0
        Return System.Math.Sin(x) / x
    End Function

    ''' <summary>
    ''' Unlike sine, this class has no complex override; points, vectors and domains send every
    ''' coordinate through Func_Num so the zero guard applies to each.
    ''' </summary>
    Protected Overrides Function Func_Pt(p As Point3d) As Object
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
        ' [0, π] gives roughly [1, 3.9e-17], with the zero endpoint taking the limit value.
        Dim t0 As Double = Func_Num(x.T0)
        Dim t1 As Double = Func_Num(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class

Public Class FuncCos

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Cosine", "Cos", "Compute the cosine of a value", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{D2D2A900-780C-4d58-9A35-1F9D8D35DF6F}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Cosine_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        Return System.Math.Cos(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        Return System.Math.Cos(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.Cos
    End Function

    Protected Overrides Function Func_Pt(p As Point3d) As Object
        Dim x As Double = System.Math.Cos(p.X)
        Dim y As Double = System.Math.Cos(p.Y)
        Dim z As Double = System.Math.Cos(p.Z)
        Return New Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Vector3d) As Object
        ' Same per-coordinate mapping as the point case, so the vector's length and direction are
        ' not preserved.
        Dim x As Double = System.Math.Cos(p.X)
        Dim y As Double = System.Math.Cos(p.Y)
        Dim z As Double = System.Math.Cos(p.Z)
        Return New Vector3d(x, y, z)
    End Function

    Protected Overrides Function Func_Dom(x As Interval) As Object
        ' Cosine decreases on [0, π], so that domain maps to [1, -1], a decreasing interval.
        Dim t0 As Double = System.Math.Cos(x.T0)
        Dim t1 As Double = System.Math.Cos(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class


Public Class FuncTan

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Tangent", "Tan", "Compute the tangent of a value", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{0F31784F-7177-4104-8500-1F4F4A306DF4}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Tangent_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        Return System.Math.Tan(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        ' Math.Tan gives very large finite values near odd multiples of π/2 rather than infinity,
        ' and raises no message; Math.PI / 2 gives about 1.6e16.
        Return System.Math.Tan(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.Tan
    End Function

    Protected Overrides Function Func_Pt(p As Point3d) As Object
        Dim x As Double = System.Math.Tan(p.X)
        Dim y As Double = System.Math.Tan(p.Y)
        Dim z As Double = System.Math.Tan(p.Z)
        Return New Point3d(x, y, z)
    End Function

    Protected Overrides Function Func_Vec(p As Vector3d) As Object
        Dim x As Double = System.Math.Tan(p.X)
        Dim y As Double = System.Math.Tan(p.Y)
        Dim z As Double = System.Math.Tan(p.Z)
        Return New Vector3d(x, y, z)
    End Function

    Protected Overrides Function Func_Dom(x As Interval) As Object
        ' Endpoints are mapped independently, so a domain spanning a pole, such as [1, 2], gives
        ' roughly [1.557, -2.185] and hides the jump through infinity.
        Dim t0 As Double = System.Math.Tan(x.T0)
        Dim t1 As Double = System.Math.Tan(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class

Public Class FuncASin

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("ArcSine", "ASin", "Compute the angle whose sine is the specified value.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        ' The input is a ratio, not an angle, so it has no degrees toggle.
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = False
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{CC15BA56-FAE7-4f05-B599-CB7C43B60E11}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.ArcSine_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        ' Integers go through Func_Num so they get the same range handling; -1, 0 and 1 give -π/2,
        ' 0 and π/2, and every other integer gives NaN.
        Return Func_Num(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        ' Values outside [-1, 1] by less than 0.001 are snapped to the nearest bound to absorb
        ' rounding error: 1.0005 gives π/2 and -1.0004 gives -π/2. Farther values, such as 1.5,
        ' fall through to Math.Asin, which returns NaN.
        If x < -1 Then
            Dim err As Double = System.Math.Abs(-1 - x)
            If err < 0.001 Then Return System.Math.Asin(-1)
        ElseIf x > 1 Then
            Dim err As Double = System.Math.Abs(x - 1)
            If err < 0.001 Then Return System.Math.Asin(1)
        End If
        Return System.Math.Asin(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.ASin
    End Function

    Protected Overrides Function Func_Pt(p As Point3d) As Object
        ' Each coordinate is read as a separate sine ratio, so (0, 1, 2) gives (0, π/2, NaN).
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
        Dim t0 As Double = Func_Num(x.T0)
        ' Both endpoints pass through the tolerance snap, so [-1.0005, 1] becomes [-π/2, π/2].
        Dim t1 As Double = Func_Num(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class


Public Class FuncACos

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("ArcCosine", "ACos", "Compute the angle whose cosine is the specified value.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        ' The input is a ratio, not an angle, so it has no degrees toggle.
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = False
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{49584390-D541-41f7-B5F6-1F9515AC0F73}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.ArcCosine_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        ' Same routing as ArcSine: 1 gives 0, 0 gives π/2, -1 gives π, and other integers give
        ' NaN.
        Return Func_Num(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        ' The tolerance of 0.001 matches ArcSine: 1.0008 snaps to 0 and -1.0002 to π, and beyond
        ' it Math.Acos returns NaN.
        If x < -1 Then
            Dim err As Double = System.Math.Abs(-1 - x)
            If err < 0.001 Then Return System.Math.Acos(-1)
        ElseIf x > 1 Then
            Dim err As Double = System.Math.Abs(x - 1)
            If err < 0.001 Then Return System.Math.Acos(1)
        End If
        Return System.Math.Acos(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.ACos
    End Function

    Protected Overrides Function Func_Pt(p As Point3d) As Object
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
        ' ArcCosine decreases, so [0, 1] maps to [π/2, 0], a decreasing interval.
        Dim t0 As Double = Func_Num(x.T0)
        Dim t1 As Double = Func_Num(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class


Public Class FuncATan

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("ArcTangent", "ATan", "Compute the angle whose tangent is the specified value.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        ' The input is a ratio, not an angle, so it has no degrees toggle.
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = False
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{B4647919-D041-419e-99F5-FA0DC0DDB8B6}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.ArcTangent_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////
    Protected Overrides Function Func_Int(x As Integer) As Object
        Return Func_Num(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        ' Defined for every real input, so no range guard is needed; results lie within [-π/2,
        ' π/2], e.g. 1 gives π/4.
        Return System.Math.Atan(x)
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.ATan
    End Function

    Protected Overrides Function Func_Pt(p As Point3d) As Object
        ' Each coordinate is mapped independently, so (0, 1, -1) gives (0, π/4, -π/4).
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
        ' ArcTangent increases, so an increasing domain stays increasing: [0, 1] gives [0, π/4].
        Dim t0 As Double = Func_Num(x.T0)
        Dim t1 As Double = Func_Num(x.T1)
        Return New Interval(t0, t1)
    End Function

End Class

''' <summary>
''' Secant is computed as 1/cos(x) with a guard against a vanishing cosine; this class overrides
''' only the integer, number and complex hooks.
''' </summary>
Public Class FuncSecant

    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("Secant", "Sec", "Compute the secant (reciprocal of the Cosine) of an angle.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{60103DEF-1BB7-4700-B294-3A89100525C4}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.Secant_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////

    Protected Overrides Function Func_Int(x As Integer) As Object
        ' The integer widens and reuses the number path, so 0 gives 1.
        Return Func_Num(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        Dim d As Double = System.Math.Cos(x)
        ' A denominator below 1e-128 in magnitude returns Double.MinValue or Double.MaxValue, the
        ' most negative or most positive finite Double, chosen by the sign of the cosine. An exact
        ' zero counts as positive and gives MaxValue.
        If System.Math.Abs(d) < 1.0E-128 Then
            If d < 0.0 Then Return [Double].MinValue
            Return [Double].MaxValue
        End If
        Return 1 / d
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.Secant
    End Function
End Class

Public Class FuncCosecant
    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("CoSecant", "Csc", "Compute the co-secant (reciprocal of the Sine) of an angle.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{D222500B-DFD5-45e0-933E-EABEFD07CBFA}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.CoSecant_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////

    Protected Overrides Function Func_Int(x As Integer) As Object
        Return Func_Num(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        Dim d As Double = System.Math.Sin(x)
        ' The guard mirrors Secant with sine as denominator: 0 gives Double.MaxValue because
        ' Math.Sin(0) is exactly 0, and π/2 gives 1.
        If System.Math.Abs(d) < 1.0E-128 Then
            If d < 0.0 Then Return [Double].MinValue
            Return [Double].MaxValue
        End If
        Return 1 / d
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.Cosecant
    End Function
End Class

Public Class FuncCoTangent
    Inherits AbstractGenericFunction

    Public Sub New()
        MyBase.New("CoTangent", "Cot", "Compute the co-tangent (reciprocal of the Tangent) of an angle.", "Maths", "Trig")
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        MyBase.RegisterInputParams(pManager)
        DirectCast(pManager.Param(0), Parameters.Param_GenericObject).AngleParameter = True
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{1F602C33-F38E-4f47-898B-359F0A4DE3C2}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.CoTangent_24x24
        End Get
    End Property

    '/////////////////////////////////////////////////

    Protected Overrides Function Func_Int(x As Integer) As Object
        Return Func_Num(x)
    End Function

    Protected Overrides Function Func_Num(x As Double) As Object
        Dim d As Double = System.Math.Tan(x)
        ' Cotangent is taken as 1/tan(x), so the guard catches tan(0) = 0 and returns
        ' Double.MaxValue, while π/4 gives about 1. Near π/2 the tangent stays finite, so Math.PI
        ' / 2 gives roughly 6.1e-17 instead of 0.
        If System.Math.Abs(d) < 1.0E-128 Then
            If d < 0.0 Then Return [Double].MinValue
            Return [Double].MaxValue
        End If
        Return 1 / d
    End Function

    Protected Overrides Function Func_Cpx(x As Types.Complex) As Object
        Return x.CoTan
    End Function
End Class

''' <summary>
''' A plain GH_Component that converts one number per solve; IGH_InitCodeAware lets initialization
''' text typed for the component set its input.
''' </summary>
Public Class FuncToDegrees
    Inherits GH_Component
    Implements IGH_InitCodeAware

    Public Sub New()
        MyBase.New("Degrees", "Deg", "Convert an angle specified in radians to degrees", "Maths", "Trig")
    End Sub

    ''' <summary>
    ''' Forwards the initialization text to parameter 0, the only input, through the base
    ''' AssignInitCodeToInputParameter.
    ''' </summary>
    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
        AssignInitCodeToInputParameter(0, code)
    End Sub

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.RadiansToDegrees_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{0D77C51E-584F-44e8-AED2-C2DDF4803888}")
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        ' Item access makes SolveInstance run once per incoming value.
        pManager.AddNumberParameter("Radians", "R", "Angle in radians", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
        pManager.AddNumberParameter("Degrees", "D", "Angle in degrees", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' RhinoMath.ToDegrees multiplies by 180/π, so π gives 180 and 1 gives about 57.2958.
    ''' </summary>
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        'Retrieve inputs
        Dim radian As Double
        ' If input 0 yields no usable number, this iteration stops and output 0 receives nothing
        ' for it.
        If Not DA.GetData(0, radian) Then Return

        'Compute script
        DA.SetData(0, Rhino.RhinoMath.ToDegrees(radian))
    End Sub

End Class

Public Class FuncToRadians
    Inherits GH_Component
    Implements IGH_InitCodeAware


    Public Sub New()
        MyBase.New("Radians", "Rad", "Convert an angle specified in degrees to radians", "Maths", "Trig")
    End Sub

    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
        AssignInitCodeToInputParameter(0, code)
    End Sub

    Protected Overrides ReadOnly Property Icon As Bitmap
        Get
            Return My.Resources.DegreesToRadians_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{A4CD2751-414D-42ec-8916-476EBF62D7FE}")
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
        pManager.AddNumberParameter("Degrees", "D", "Angle in degrees", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
        pManager.AddNumberParameter("Radians", "R", "Angle in radians", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' Mirror of the degrees converter: RhinoMath.ToRadians multiplies by π/180, so 180 gives π and
    ''' 90 about 1.5708.
    ''' </summary>
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        'Retrieve inputs
        Dim degree As Double
        If Not DA.GetData(0, degree) Then Return

        'Compute script
        DA.SetData(0, Rhino.RhinoMath.ToRadians(degree))
    End Sub

End Class
End Namespace
