' Outputs the modulus (magnitude) of a complex input as a plain number. The value is read and
' checked with IsValid, and then Complex.Modulus is written to the single output. A missing or
' invalid value produces nothing.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public Class Component_ComplexModulus
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Complex Modulus", "CMod", "Get the modulus of a Complex number", "Maths", "Util")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.quarternary Or GH_Exposure.obscure
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.ComplexModulus_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
        Get
            Return New Guid("{88FB33F9-F467-452b-A0E3-44BDB78A9B06}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddComplexNumberParameter("Complex", "C", "Complex number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddNumberParameter("Modulus", "M", "Modulus of the Complex number [C]", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        ' The NaN starting value is overwritten by a successful GetData and is never output.
        Dim dC As Complex = Complex.NaN
        If Not DA.GetData(0, dC) Then Return
        If Not dC.IsValid Then Return

        ' Example: 3 + 4i has modulus 5, the square root of 3² + 4².
        DA.SetData(0, dC.Modulus())
    End Sub
End Class
End Namespace
