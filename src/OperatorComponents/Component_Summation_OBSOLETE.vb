Imports System
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents
    ''' <summary>
    ''' Hidden addition operator, kept for loading old documents.
    ''' </summary>
    Public Class Component_Summation_OBSOLETE
        Inherits OperatorComponents.Component_AbstractOperator

        Public Sub New()
            MyBase.New("Addition", "Add", _
                       "Add two numbers.", _
                       "Scalar", _
                       "Operators")
        End Sub

        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            ' Plain double addition, so 0.1 + 0.2 gives 0.30000000000000004, not exactly 0.3.
            Return A + B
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
                Return My.Resources.Addition_24x24
            End Get
        End Property

        ''' <summary>Each component must have a unique Guid to identify it. 
        ''' It is vital this Guid doesn't change otherwise old ghx files 
        ''' that use the old ID will partially fail during loading.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{CAE37D1C-8146-4e0b-9CF1-14CB3E337B94}")
            End Get
        End Property

    End Class

End Namespace
