' Splits a complex input into its real and imaginary parts on two number outputs. After the read
' and the IsValid check, Real is written to index 0 and Imaginary to index 1. These indices match
' the registration order in RegisterOutputParams. A missing or invalid input sets neither output.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public Class Component_ComplexComponent
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Complex Components", "Complex", "Extract the Real and Imaginary components from a complex number", "Maths", "Util")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.quarternary Or GH_Exposure.obscure
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.DecomposeComplex_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
        Get
            Return New Guid("{1F384257-B26B-4160-A6D3-1DCD89B64ACD}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddComplexNumberParameter("Complex", "C", "Complex number to disembowel", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        ' The order of these two registrations fixes indices 0 and 1, which SolveInstance writes.
        pManager.AddNumberParameter("Real", "R", "Real component of complex number", GH_ParamAccess.item)
        pManager.AddNumberParameter("Imaginary", "i", "Imaginary component of complex number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        Dim dComplex As Complex = Complex.NaN
        If Not DA.GetData(0, dComplex) Then Return
        ' An invalid value stops the solve before either SetData, so the two outputs are always
        ' empty together rather than one being set alone.
        If Not dComplex.IsValid Then Return

        ' Set the Real and Imaginary components
        DA.SetData(0, dComplex.Real)
        ' Example: 3 + 4i gives R = 3 and i = 4.
        DA.SetData(1, dComplex.Imaginary)
    End Sub
End Class
End Namespace
