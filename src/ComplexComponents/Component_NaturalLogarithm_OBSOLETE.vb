' Exposes the complex natural logarithm as a component that is hidden from the toolbar. The
' constructor passes the name, nickname, description and the Complex/Polynomials category to
' AbstractComplexFunction. The PerformOperation override maps one complex value to its logarithm
' through Complex.Log.
Namespace ComplexComponents
    Public Class Component_NaturalLogarithm_OBSOLETE
        Inherits AbstractComplexFunction

#Region "Constructors"
        Public Sub New()
            MyBase.New("Logarithm", "Ln", "Compute the natural logarithm of a complex number.",
                       "Complex",
                       "Polynomials")
        End Sub
#End Region

#Region "Properties"
        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                ' -1 = Hidden
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                ' Returning Nothing leaves the component without an icon.
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                ' Saved definitions find the component by this GUID, so it must not change.
                Return New Guid("{BC4A27FC-CBB9-4802-BD4A-17AB33AD1826}")
            End Get
        End Property
#End Region

#Region "Functionality"

        ''' <summary>
        ''' Performs the actual operation
        ''' </summary>
        ''' <param name="x">Input parameter</param>
        ''' <returns>The complex result</returns>
        ''' <remarks>Should never return invalid items</remarks>
        Protected Overrides Function PerformOperation(x As Grasshopper.Kernel.Types.Complex) As Grasshopper.Kernel.Types.Complex
            Return x.Log()
        End Function
#End Region
    End Class
End Namespace
