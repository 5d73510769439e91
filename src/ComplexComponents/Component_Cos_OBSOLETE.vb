' Hidden complex cosine component. AbstractComplexFunction handles the input, validity screening
' and output, and this class only maps the value through Complex.Cos.
Namespace ComplexComponents
Public Class Component_Cos_OBSOLETE
    Inherits AbstractComplexFunction

    Public Sub New()
        MyBase.New("Cosine", "Cos", "Compute the cosine of a complex angle.", "Complex", "Trig")
    End Sub

    Protected Overrides Function PerformOperation(ByVal x As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
        Return x.Cos
    End Function

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return Grasshopper.Kernel.GH_Exposure.hidden
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Saved documents are tied to this class by this GUID, so it has to stay fixed.
            Return New Guid("{7874F26C-6F76-4da8-B527-2D567184B2BD}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            ' Returning Nothing leaves the component without an icon.
            Return Nothing
        End Get
    End Property
End Class
End Namespace
