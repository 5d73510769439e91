' Returns the sine of the input angle, taken in radians, through Component_AbstractFunction's
' read, compute and write sequence. The component is hidden.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Sin_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Sine", "Sin", "Compute the sine of an angle.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = π/2 gives 1. An infinite input makes Math.Sin return NaN, so no output is
            ' written.
            Return Math.Sin(x)
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Sine_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{ECEE923B-1B93-4cf2-ACD6-680835503437}")
            End Get
        End Property

    End Class

End Namespace
