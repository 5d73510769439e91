' Outputs the argument (angle) of a complex input as a plain number. The input is read and
' screened with IsValid, and then Complex.Argument is written to the single output. A missing or
' invalid value produces no output.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public Class Component_ComplexArgument
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Complex Argument", "Arg", "Get the argument of a Complex number", "Maths", "Util")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            ' Quarternary places the component in the fourth group of its panel, and obscure is
            ' combined with Or because GH_Exposure values are flags.
            Return GH_Exposure.quarternary Or GH_Exposure.obscure
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.ComplexArgument_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
        Get
            Return New Guid("{BE715E4C-D6D8-447b-A9C3-6FEA700D0B83}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddComplexNumberParameter("Complex", "C", "Complex number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddNumberParameter("Argument", "A", "Argument of the Complex number [C]", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        ' The NaN starting value is replaced by GetData; if the read fails, the method returns
        ' before the value is used.
        Dim dC As Complex = Complex.NaN
        If Not DA.GetData(0, dC) Then Return
        ' An invalid number stops the solve, so no argument is computed for it.
        If Not dC.IsValid Then Return

        DA.SetData(0, dC.Argument)
    End Sub
End Class
End Namespace
