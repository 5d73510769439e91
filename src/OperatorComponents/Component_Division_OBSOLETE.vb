Imports System
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents
    ''' <summary>
    ''' Hidden division operator, kept for loading old documents. Zero divisors give finite results.
    ''' </summary>
    Public Class Component_Division_OBSOLETE
        Inherits OperatorComponents.Component_AbstractOperator

        Public Sub New()
            MyBase.New("Division", "Div", _
                       "Divide two numbers.", _
                       "Scalar", _
                       "Operators")
        End Sub

        ''' <summary>
        ''' Division by zero gives finite values instead of the IEEE ones. 0/0 gives 0, -4/0 gives
        ''' Double.MinValue and 4/0 gives Double.MaxValue, about ±1.8e308. Any nonzero B divides
        ''' normally.
        ''' </summary>
        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            If A = 0 And B = 0 Then
                Return 0.0
            ElseIf A < 0 And B = 0 Then
                Return Double.MinValue
            ElseIf A > 0 And B = 0 Then
                Return Double.MaxValue
            Else
                Return (A / B)
            End If
        End Function

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                ' Hidden keeps it off the toolbar while documents that use it still load.
                Return GH_Exposure.hidden
            End Get
        End Property

        ''' <summary>Provides an Icon for every component that will be visible in the User Interface.
        ''' Icons need to be 24x24 pixels.
        ''' </summary>
        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Division_24x24
            End Get
        End Property

        ''' <summary>Each component must have a unique Guid to identify it. 
        ''' It is vital this Guid doesn't change otherwise old ghx files 
        ''' that use the old ID will partially fail during loading.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{EC875825-61E4-4c1c-A343-0E0CEE0B321B}")
            End Get
        End Property


    End Class

End Namespace
