' Hidden component that raises one complex number to a complex power. AbstractComplexOperator
' reads and validates both operands, and this class calls Complex.Power.
Namespace ComplexComponents
Public Class Component_Power_OBSOLETE
    Inherits AbstractComplexOperator

    Public Sub New()
        MyBase.New("Power", "Pow", "Raise a complex number to a complex power.", "Complex", "Polynomials")
    End Sub

    Protected Overrides Function PerformOperation(ByVal A As Grasshopper.Kernel.Types.Complex, ByVal B As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
        ' A is the base and B the exponent, so swapping the inputs changes the result.
        Return A.Power(B)
    End Function

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return Grasshopper.Kernel.GH_Exposure.hidden
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            ' Returning Nothing gives the component no icon.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID ties saved documents to the class, so it must not change.
            Return New Guid("{2D6CB24F-DA89-4fab-BE0F-E5D439E0217A}")
        End Get
    End Property
End Class
End Namespace
