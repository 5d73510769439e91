' Exposes the complex co-tangent as a component that is hidden from the toolbar. The constructor
' passes the name, nickname, description and the Complex/Trig category to AbstractComplexFunction.
' The PerformOperation override maps one complex value to its co-tangent through Complex.CoTan.
Namespace ComplexComponents
    Public Class Component_CoTangent_OBSOLETE
        Inherits AbstractComplexFunction

#Region "Constructors"
        Public Sub New()
            MyBase.New("CoTangent", "Cotan", "Compute the co-tangent of a complex angle.",
                       "Complex",
                       "Trig")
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
                Return New Guid("{39461433-AC44-4298-94A9-988F983E347C}")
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
            Return x.CoTan()
        End Function
#End Region
    End Class
End Namespace
