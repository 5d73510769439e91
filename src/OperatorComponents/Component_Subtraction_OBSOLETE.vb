Imports System
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents
    ''' <summary>
    ''' Hidden subtraction operator, kept for loading old documents.
    ''' </summary>
    Public Class Component_Subtraction_OBSOLETE
        Inherits Component_AbstractOperator

#Region " Constructor "

        ''' <summary>Each component needs to have a public constructor without 
        ''' any arguments.
        ''' NOTE: Do not use the default constructor!
        ''' </summary>
        Public Sub New()
            MyBase.New("Subtraction", "Minus", _
                       "Subtract two numbers.", _
                       "Scalar", _
                       "Operators")
        End Sub

#End Region

#Region " Operator "

        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            ' The order matters: A=5, B=3 gives 2, and swapping the inputs gives -2.
            Return A - B
        End Function

#End Region

#Region " Icon "

        ''' <summary>Provides an Icon for every component that will be visible in the User Interface.
        ''' Icons need to be 24x24 pixels.
        ''' </summary>
        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Subtraction_24x24
            End Get
        End Property

#End Region

#Region " GUID "

        ''' <summary>Each component must have a unique Guid to identify it. 
        ''' It is vital this Guid doesn't change otherwise old ghx files 
        ''' that use the old ID will partially fail during loading.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{F4A20A34-97E6-4ff5-9B26-7F7ED7A1E333}")
            End Get
        End Property

#End Region

#Region " Exposure "

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

#End Region

    End Class

End Namespace
