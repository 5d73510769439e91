' Hidden complex secant component. AbstractComplexFunction does the reading, screening and output,
' and this class contributes only the Complex.Secant mapping.
Namespace ComplexComponents
Public Class Component_Secant_OBSOLETE
    Inherits AbstractComplexFunction

    Public Sub New()
        MyBase.New("Secant", "Sec", "Compute the secant of a complex angle.", "Complex", "Trig")
    End Sub

    Protected Overrides Function PerformOperation(ByVal x As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
        Return x.Secant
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
            ' Existing documents find this class by this GUID, so it has to stay fixed.
            Return New Guid("{D879E74C-6FE3-4cbf-B3FA-60A7C48B73E7}")
        End Get
    End Property
End Class
End Namespace
