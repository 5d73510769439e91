' Multiplies the factor input by π through Component_AbstractFunction. The factor defaults to 1
' and can be set from init code, and an infinite product is clamped to the largest finite doubles.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Pi : Inherits Component_AbstractFunction : Implements Grasshopper.Kernel.IGH_InitCodeAware

        ' Constructor
        Public Sub New()
            MyBase.New("Pi", "Pi", "Returns a factor of Pi.", "Maths", "Util")
        End Sub

        ''' <summary>
        ''' Init code supplied when the component is created is assigned to input 0, the factor.
        ''' </summary>
        Public Sub SetInitCode(ByVal code As String) Implements Grasshopper.Kernel.IGH_InitCodeAware.SetInitCode
            AssignInitCodeToInputParameter(0, code)
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            ' With a default of 1.0, an unconnected component outputs π itself, about 3.14159.
            pManager.AddNumberParameter("Factor", "N", "Factor to be multiplied by Pi", Grasshopper.Kernel.GH_ParamAccess.item, 1.0)
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            Dim result As Double = 0.0
            ' N = 2 gives about 6.2832 and N = 0.5 gives about 1.5708.
            result = x * Math.PI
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
                Return My.Resources.PiConstant_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{0D2CCFB3-9D41-4759-9452-DA6A522C3EAA}")
            End Get
        End Property

    End Class

End Namespace
