' Builds a complex number from two number inputs, Real and Imaginary. Both inputs default to 0.0,
' so a component with nothing connected outputs zero. With only one input connected, the result is
' purely real or purely imaginary. No validity check is made on either part before the number is
' built.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public Class Component_CreateComplex
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Create Complex", "Complex", "Create a complex number from a Real and an Imaginary component", "Maths", "Util")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.quarternary Or GH_Exposure.obscure
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.ComposeComplex_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
        Get
            Return New Guid("{63D12974-2915-4ccf-AC26-5D566C3BAC92}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        ' These defaults let GetData succeed on an unconnected input instead of ending the solve.
        pManager.AddNumberParameter("Real", "R", "Real component of complex number", GH_ParamAccess.item, 0.0#)
        pManager.AddNumberParameter("Imaginary", "i", "Imaginary component of complex number", GH_ParamAccess.item, 0.0#)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddComplexNumberParameter("Complex", "C", "Complex number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        Dim dReal As Double
        Dim dImaginary As Double
        ' If either part cannot be read, the solve ends with no output; for example, Real 2 with
        ' Imaginary left at its default gives 2 + 0i.
        If Not DA.GetData(0, dReal) Then Return
        If Not DA.GetData(1, dImaginary) Then Return

        ' Create complex number
        DA.SetData(0, New Complex(dReal, dImaginary))
    End Sub
End Class
End Namespace
