Imports System
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types


Namespace OperatorComponents
    ''' <summary>
    ''' Hidden integer remainder operator, kept for loading old documents.
    ''' </summary>
    Public Class Component_Modulus_OBSOLETE
        Inherits OperatorComponents.Component_AbstractOperator

        Public Sub New()
            MyBase.New("Modulus", "Mod", _
                       "Divide two numbers and return only the remainder.", _
                       "Scalar", _
                       "Operators")
        End Sub

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        ''' <summary>
        ''' Replaces the base inputs with integer ones but keeps indices 0 and 1, which the base
        ''' SolveInstance reads.
        ''' </summary>
        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddIntegerParameter("Base number", "A", _
                                         "The base number", _
                                         GH_ParamAccess.item)
            pManager.AddIntegerParameter("Modulus", "B", _
                                         "The modulus", _
                                         GH_ParamAccess.item)
        End Sub

        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            ' Convert.ToInt32 rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4. The sign
            ' follows A: -7 Mod 3 is -1 and 7 Mod -3 is 1.
            Return Convert.ToInt32(A) Mod Convert.ToInt32(B)
        End Function

        ''' <summary>Provides an Icon for every component that will be visible in the User Interface.
        ''' Icons need to be 24x24 pixels.
        ''' </summary>
        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Each component must have a unique Guid to identify it. 
        ''' It is vital this Guid doesn't change otherwise old ghx files 
        ''' that use the old ID will partially fail during loading.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{481E1F0D-A945-4662-809D-F49D1A8F40BD}")
            End Get
        End Property

    End Class
End Namespace
