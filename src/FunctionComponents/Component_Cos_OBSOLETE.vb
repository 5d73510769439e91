' Returns the cosine of the input angle, taken in radians, through Component_AbstractFunction's
' read, compute and write sequence. The component is hidden.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Cos_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("Cosine", "Cos", "Compute the cosine of an angle.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' x = π gives -1. An infinite input makes Math.Cos return NaN, so no output is
            ' written.
            Return Math.Cos(x)
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Cosine_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{12278A4B-C131-4735-A3EE-BCB783083856}")
            End Get
        End Property

    End Class

End Namespace
