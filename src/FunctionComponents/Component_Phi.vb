' Multiplies the factor input by the golden ratio (1 + √5) / 2 through Component_AbstractFunction.
' The factor defaults to 1 and can be set from init code. Overflow is clamped to the largest
' finite doubles.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Phi : Inherits Component_AbstractFunction : Implements Grasshopper.Kernel.IGH_InitCodeAware

        ' Constructor
        Public Sub New()
            MyBase.New("Golden Ratio", "Phi", "Returns a factor of the golden ratio (Phi).", "Maths", "Util")
        End Sub

        ''' <summary>
        ''' Init code supplied when the component is created is assigned to input 0, the factor.
        ''' </summary>
        Public Sub SetInitCode(ByVal code As String) Implements Grasshopper.Kernel.IGH_InitCodeAware.SetInitCode
            AssignInitCodeToInputParameter(0, code)
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            ' With a default of 1.0, an unconnected component outputs the golden ratio itself,
            ' about 1.618.
            pManager.AddNumberParameter("Factor", "N", "Factor to be multiplied by Phi", Grasshopper.Kernel.GH_ParamAccess.item, 1.0)
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double

            Dim result As Double = 0.0
            ' Evaluated left to right as (x · 0.5) · (1 + √5). N = 2 gives 1 · 3.236, about 3.236.
            result = x * 0.5 * (1.0 + Math.Sqrt(5.0))

            ' Check for infinites
            If (Double.IsPositiveInfinity(result)) Then
                Return Double.MaxValue
            ElseIf (Double.IsNegativeInfinity(result)) Then
                Return Double.MinValue
            Else
                Return result
            End If
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.primary Or Grasshopper.Kernel.GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.PhiConstant_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{CB22D3ED-93D8-4629-BDF2-C0C7C25AFD2C}")
            End Get
        End Property

    End Class

End Namespace
