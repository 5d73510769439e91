' Returns the base-10 logarithm of the input through Component_AbstractFunction. Exposure is not
' overridden, so the component inherits the hidden setting.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Log_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Logarithm", "Log", "Compute the Base-10 logarithm of a number.", "Scalar", "Polynomials")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = 1000 gives 3. x = 0 gives negative infinity, which is still written, while a
            ' negative x gives NaN and leaves the output empty.
            Return Math.Log10(x)
        End Function

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Logarithm_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{D0787F37-D976-48c9-A4B0-29D6C4059CF3}")
            End Get
        End Property

    End Class

End Namespace
