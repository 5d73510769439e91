' Hidden complex division component. AbstractComplexOperator reads and validates A and B and
' writes the quotient computed here.
Namespace ComplexComponents
Public Class Component_Division_OBSOLETE
    Inherits AbstractComplexOperator

    Public Sub New()
        MyBase.New("Division", "Divide", "Divide two complex numbers.", "Complex", "Operators")
    End Sub

    Protected Overrides Function PerformOperation(ByVal A As Grasshopper.Kernel.Types.Complex, ByVal B As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
        ' Order matters: A is the dividend and B the divisor, so swapping the inputs gives the
        ' reciprocal of this result.
        Return A / B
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
            ' Existing documents locate this class by this GUID, so it must remain constant.
            Return New Guid("{CB4EC4A1-F48E-4685-B58C-72ED27B53681}")
        End Get
    End Property
End Class
End Namespace
