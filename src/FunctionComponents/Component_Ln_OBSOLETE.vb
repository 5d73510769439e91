' Returns the natural logarithm of the input through Component_AbstractFunction. Exposure is not
' overridden, so the component inherits the hidden setting.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Ln_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Natural logarithm", "Ln", "Compute the natural logarithm of a number.", "Scalar", "Polynomials")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = e gives 1. x = 0 gives negative infinity, which is still written, while a
            ' negative x gives NaN and leaves the output empty.
            Return Math.Log(x)
        End Function

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.NaturalLogarithm_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{8B62751F-6FB4-4d03-A238-11AD6DB7483E}")
            End Get
        End Property

    End Class

End Namespace
