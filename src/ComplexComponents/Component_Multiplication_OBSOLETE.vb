' Hidden complex multiplication component. AbstractComplexOperator supplies input reading,
' validity checks and output, and this class multiplies A by B.
Namespace ComplexComponents
Public Class Component_Multiplication_OBSOLETE
    Inherits AbstractComplexOperator

    Public Sub New()
        MyBase.New("Multiplication", "Multiply", "Multiply two complex numbers.", "Complex", "Operators")
    End Sub

    Protected Overrides Function PerformOperation(ByVal A As Grasshopper.Kernel.Types.Complex, ByVal B As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
        ' Multiplication is commutative, so swapping the A and B inputs gives the same product.
        Return A * B
    End Function

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return Grasshopper.Kernel.GH_Exposure.hidden
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            ' Returning Nothing leaves the component without an icon.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Saved documents are matched to this class by this GUID, so it must stay fixed.
            Return New Guid("{2F643AB6-B9A4-4923-B3DA-F9D52B0CBA14}")
        End Get
    End Property
End Class
End Namespace
