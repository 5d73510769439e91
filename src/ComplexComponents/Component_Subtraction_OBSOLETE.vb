' Hidden complex subtraction component. AbstractComplexOperator reads and validates A and B and
' writes the difference computed here.
Namespace ComplexComponents
Public Class Component_Subtraction_OBSOLETE
    Inherits AbstractComplexOperator

    Public Sub New()
        MyBase.New("Subtraction", "Minus", "Subtract two complex numbers.", "Complex", "Operators")
    End Sub

    Protected Overrides Function PerformOperation(ByVal A As Grasshopper.Kernel.Types.Complex, ByVal B As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
        ' Order matters: A - B is returned, so swapping the inputs negates the result.
        Return A - B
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
            ' This GUID ties saved documents to the class, so it must stay fixed.
            Return New Guid("{BABECCA6-9813-4146-B150-CD72F743E47C}")
        End Get
    End Property
End Class
End Namespace
