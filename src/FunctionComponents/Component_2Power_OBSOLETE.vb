' Raises 2 to the input value. Component_AbstractFunction reads the number input, calls
' PerformOperation and writes its result. Exposure is not overridden, so the component inherits
' the hidden setting.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_2Power_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Power of 2", "2º", "Raise 2 to the power of N.", "Scalar", "Polynomials")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = 10 gives 1024 and x = 0.5 gives about 1.414. Infinite results are not NaN, so
            ' they are still written to the output.
            Return 2.0 ^ x
        End Function

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.TwoPower_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{A8BC9C24-1BCE-4b92-B7BA-ABCED2457C22}")
            End Get
        End Property

    End Class

End Namespace
