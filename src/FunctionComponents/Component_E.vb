' Multiplies the factor input by Euler's number e through Component_AbstractFunction. It replaces
' the base input with a factor that defaults to 1, so an unconnected component outputs e itself.
' Init code supplied by Grasshopper when the component is created is routed to that factor.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_E : Inherits Component_AbstractFunction : Implements Grasshopper.Kernel.IGH_InitCodeAware

        ' Constructor
        Public Sub New()
            MyBase.New("Natural logarithm", "E", "Returns a factor of the natural number (e).", "Maths", "Util")
        End Sub

        ''' <summary>
        ''' The init code string is assigned to input 0, the factor.
        ''' </summary>
        Public Sub SetInitCode(ByVal code As String) Implements Grasshopper.Kernel.IGH_InitCodeAware.SetInitCode
            AssignInitCodeToInputParameter(0, code)
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            ' Replaces the base input registration so the factor has a default of 1.0. The output
            ' registration is inherited unchanged.
            pManager.AddNumberParameter("Factor", "N", "Factor to be multiplied by e", Grasshopper.Kernel.GH_ParamAccess.item, 1.0)
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' N = 2 gives about 5.4366.
            x *= Math.E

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
                Return My.Resources.eConstant_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{B6CAC37C-21B9-46c6-BD0D-17FF67796578}")
            End Get
        End Property

    End Class

End Namespace
