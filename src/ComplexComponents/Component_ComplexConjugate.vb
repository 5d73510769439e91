' Outputs the complex conjugate of its input by keeping the real part and negating the imaginary
' part. The input is read and checked with IsValid first. The result is then wrapped in
' GH_ComplexNumber before it is set on the single output.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public Class Component_ComplexConjugate
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Complex Conjugate", "z*", "Create the conjugate of a Complex number", "Maths", "Util")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.quarternary Or GH_Exposure.obscure
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.ComplexConjugate_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
        Get
            Return New Guid("{7D2A6064-51F0-45b2-ADC4-F417B30DCD15}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddComplexNumberParameter("Complex", "C", "Complex number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddComplexNumberParameter("Conjugate", "C", "Conjugate of the Complex number [C]", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        Dim dC As Complex = Complex.NaN
        If Not DA.GetData(0, dC) Then Return
        ' An invalid value ends the solve with the output unset.
        If Not dC.IsValid Then Return

        ' Example: 3 + 4i becomes 3 - 4i, while a purely real input such as 2 + 0i comes back with
        ' the same value.
        DA.SetData(0, New GH_ComplexNumber(New Complex(dC.Real, -dC.Imaginary)))
    End Sub
End Class
End Namespace
