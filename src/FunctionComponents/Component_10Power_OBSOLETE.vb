' Raises 10 to the input value. Component_AbstractFunction reads the single number input, calls
' this PerformOperation and writes the result. Exposure is not overridden, so the base class's
' hidden setting applies.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_10Power_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Power of 10", "10º", "Raise 10 to the power of N.", "Scalar", "Polynomials")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = 3 gives 1000 and x = -2 gives 0.01. A very large x yields infinity, which is not
            ' NaN, so the base class still writes it to the output.
            Return 10.0 ^ x
        End Function

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.PowerOfTen_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{ED766861-662D-4462-90F6-29F87F8529CF}")
            End Get
        End Property

    End Class

End Namespace
