' Returns the tangent of the input angle, in radians, through Component_AbstractFunction. Infinite
' tangents become the largest finite doubles. Exceptions become NaN, which the base class treats
' as no output.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Tan_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Tangent", "Tan", "Compute the tangent of an angle.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            Dim _tan As Double = 0.0
            Try
                ' x = π/4 gives about 1. Because π/2 is not exactly representable, inputs near it
                ' give very large finite values rather than infinity.
                _tan = Math.Tan(x)

                ' Check for infinites
                If (Double.IsPositiveInfinity(_tan)) Then
                    Return Double.MaxValue
                ElseIf (Double.IsNegativeInfinity(_tan)) Then
                    Return Double.MinValue
                Else
                    Return _tan
                End If

            Catch ex As Exception
                ' NaN makes the base SolveInstance skip the output, so a failure here leaves the
                ' output empty rather than raising an error.
                Return Double.NaN
            End Try
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Tangent_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{002B2FEB-5D1B-41ea-913F-9F203C615792}")
            End Get
        End Property

    End Class

End Namespace
