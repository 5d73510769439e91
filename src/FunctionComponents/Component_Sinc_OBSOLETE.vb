' Returns sin(x)/x through Component_AbstractFunction, filling in the value 1 at x = 0 where the
' formula would divide zero by zero. The component is hidden.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Sinc_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Sinc", "Sinc", "Compute the sinc (Sinus Cardinalis) of an angle.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' At x = 0 the division would give NaN, which the base class would turn into an empty
            ' output. Returning the limit value 1 avoids that.
            If (Math.Abs(x) < 1.0E-32) Then Return 1.0
            ' x = π gives about 0, and x = π/2 gives 2/π, about 0.637.
            Return Math.Sin(x) / x
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Sinc_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{DA4BE42B-BA75-4249-A685-69CE78B6EE44}")
            End Get
        End Property

    End Class

End Namespace
