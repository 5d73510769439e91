Imports System
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents
    ''' <summary>
    ''' Hidden multiplication operator, kept for loading old documents.
    ''' </summary>
    Public Class Component_Multiplication_OBSOLETE
        Inherits OperatorComponents.Component_AbstractOperator

        Public Sub New()
            MyBase.New("Multiplication", "Mult", _
                       "Multiply two numbers.", _
                       "Scalar", _
                       "Operators")
        End Sub

        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            ' Plain double product with no range check. 1e200 * 1e200 exceeds Double.MaxValue and
            ' gives Infinity.
            Return A * B
        End Function

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        ''' <summary>Provides an Icon for every component that will be visible in the User Interface.
        ''' Icons need to be 24x24 pixels.
        ''' </summary>
        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Multiplication_24x24
            End Get
        End Property

        ''' <summary>Each component must have a unique Guid to identify it. 
        ''' It is vital this Guid doesn't change otherwise old ghx files 
        ''' that use the old ID will partially fail during loading.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{3E6383E9-AF39-427b-801A-19CA916160FA}")
            End Get
        End Property


    End Class

End Namespace
