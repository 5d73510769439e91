' Returns the arccosine of the input, in radians, through Component_AbstractFunction. Inputs that
' stray just past the domain of -1 to 1 are tolerated, so tiny rounding errors upstream do not
' empty the output.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_ACos_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("ArcCosine", "ACos", "Compute the angle whose cosine is the specified number.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' An input within 0.001 outside [-1, 1] is clamped to the nearest bound. For example,
            ' x = -1.0005 returns Acos(-1) = π instead of NaN.
            If (x < -1.0) AndAlso (Math.Abs(-1.0 - x) < 0.001) Then
                Return Math.Acos(-1.0)
            ElseIf (x > 1.0) AndAlso (Math.Abs(x - 1.0) < 0.001) Then
                Return Math.Acos(1.0)
            End If
            ' Inside [-1, 1] the result lies in [0, π]. Beyond the 0.001 tolerance, such as x =
            ' 1.01, Math.Acos gives NaN and the base class then writes no output.
            Return Math.Acos(x)
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.ArcCosine_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{CFC280BB-332A-4828-BB4E-ACA6D88859AA}")
            End Get
        End Property

    End Class

End Namespace
