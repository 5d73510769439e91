' Multiplies the factor input by Double.Epsilon, the smallest positive double, through
' Component_AbstractFunction. The factor defaults to 1 and can be set from init code. Infinite
' products are clamped to the largest finite doubles.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Epsilon : Inherits Component_AbstractFunction : Implements Grasshopper.Kernel.IGH_InitCodeAware

        ' Constructor
        Public Sub New()
            MyBase.New("Epsilon", "Eps", "Returns a factor of double precision floating point epsilon.", "Maths", "Util")
        End Sub

        ''' <summary>
        ''' Init code supplied when the component is created is assigned to input 0, the factor.
        ''' </summary>
        Public Sub SetInitCode(ByVal code As String) Implements Grasshopper.Kernel.IGH_InitCodeAware.SetInitCode
            AssignInitCodeToInputParameter(0, code)
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            ' With a default of 1.0, an unconnected component returns Double.Epsilon itself, about
            ' 4.94e-324.
            pManager.AddNumberParameter("Factor", "N", "Factor to be multiplied by epsilon", Grasshopper.Kernel.GH_ParamAccess.item, 1.0)
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double

            ' The product underflows easily. N = 0.4 gives less than half of Epsilon and rounds to
            ' 0, while N = 1e300 gives about 4.94e-24.
            x *= Double.Epsilon

            ' Check for infinites
            If (Double.IsPositiveInfinity(x)) Then
                Return Double.MaxValue
            ElseIf (Double.IsNegativeInfinity(x)) Then
                Return Double.MinValue
            Else
                Return x
            End If
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.primary Or Grasshopper.Kernel.GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Epsilon_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{DEADF87D-99A6-4980-90C3-F98350AA6F0F}")
            End Get
        End Property

    End Class

End Namespace
