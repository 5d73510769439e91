' Exposes the complex exponential as a component that is hidden from the toolbar. The constructor
' passes the name, nickname, description and the Complex/Polynomials category to
' AbstractComplexFunction. The PerformOperation override maps one complex value to its exponential
' through Complex.Exponential.
Namespace ComplexComponents
    Public Class Component_Exponential_OBSOLETE
        Inherits AbstractComplexFunction

#Region "Constructors"
        Public Sub New()
            MyBase.New("Exponential", "Exp", "Compute the exponential of a complex number.",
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
                Return New Guid("{582F96C6-ED0C-4710-9B5E-A05ADDBA9F42}")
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
            Return x.Exponential()
        End Function
#End Region
    End Class
End Namespace
