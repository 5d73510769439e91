Imports System.Drawing

Namespace FunctionComponents

    ''' <summary>
    ''' Raises e to x; e.g. 0 → 1, 1 → about 2.71828.
    ''' </summary>
    Public Class Component_EPower_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Power of E", "Eº", "Raise e to the power of N.", "Scalar", "Polynomials")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' Exponents above about 709.78 overflow to positive infinity, which is output without
            ' clamping.
            Return Math.E ^ x
        End Function

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.ePower_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{5F212B16-82A0-4699-BE4C-11529A9810AE}")
            End Get
        End Property

    End Class

End Namespace
