' Returns the arcsine of the input, in radians, through Component_AbstractFunction. Inputs a hair
' outside -1 to 1 are snapped back onto the domain instead of producing NaN.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_ASin_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("ArcSine", "ASin", "Compute the angle whose sine is the specified number.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = 1.0004 is treated as 1 and returns π/2. x = 1.002 is outside the tolerance,
            ' falls through to Math.Asin, yields NaN, and the base class then writes no output.
            If x < -1 AndAlso (Math.Abs(-1 - x) < 0.001) Then
                Return Math.Asin(-1)
            ElseIf (x > 1) AndAlso (Math.Abs(x - 1) < 0.001) Then
                Return Math.Asin(1)
            End If
            ' For inputs in [-1, 1] the result lies in [-π/2, π/2].
            Return Math.Asin(x)
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.ArcSine_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{22BBA82D-32E8-448c-A59C-F054C8843EE3}")
            End Get
        End Property

    End Class

End Namespace
