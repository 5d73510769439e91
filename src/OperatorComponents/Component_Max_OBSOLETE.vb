Imports System
Imports System.Linq
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types


Namespace OperatorComponents
    ''' <summary>
    ''' Hidden maximum operator, kept for loading old documents. It sits under Util rather than
    ''' Operators.
    ''' </summary>
    Public Class Component_Max_OBSOLETE
        Inherits OperatorComponents.Component_AbstractOperator

        Public Sub New()
            MyBase.New("Maximum", "Max", _
                       "Find the larger of two numbers.", _
                       "Scalar", _
                       "Util")
        End Sub

        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            ' Math.Max returns NaN when either value is NaN. With A=-2 and B=5 the result is 5.
            Return Math.Max(A, B)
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
                Return My.Resources.Maximum_24x24
            End Get
        End Property

        ''' <summary>Each component must have a unique Guid to identify it. 
        ''' It is vital this Guid doesn't change otherwise old ghx files 
        ''' that use the old ID will partially fail during loading.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{E9B807A3-DD48-4c2c-BADA-E4F8E0EDBBDB}")
            End Get
        End Property

    End Class
End Namespace
