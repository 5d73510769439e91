' Base class for single-input complex components. It registers one complex input x and one complex
' output y. Its SolveInstance reads x, drops missing or invalid values, and writes whatever the
' subclass's PerformOperation returns. A subclass supplies only PerformOperation, Icon and
' ComponentGuid, and the MustOverride declarations force all three.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public MustInherit Class AbstractComplexFunction
    Inherits GH_Component

#Region " Class Variables "

#End Region '/Class Variables

#Region " Constructors "

    Public Sub New(ByVal iName As String, ByVal iAbbreviation As String, ByVal iDescription As String, ByVal sCategory As String, ByVal sSubCategory As String)
        MyBase.New(iName, iAbbreviation, iDescription, sCategory, sSubCategory)
    End Sub

#End Region '/Constructors

#Region " Methods "

    ''' <summary>
    ''' Perform a mathematical operation on a <x>Complex</x> number.
    ''' </summary>
    ''' <param name="x">Complex number.</param>
    ''' <returns>Result of the calculation.</returns>
    Protected MustOverride Function PerformOperation(ByVal x As Complex) As Complex

    ''' <summary>
    ''' Redeclared as MustOverride so each subclass must give its own icon, even if that icon is
    ''' Nothing.
    ''' </summary>
    Protected MustOverride Overrides ReadOnly Property Icon() As System.Drawing.Bitmap

    Public MustOverride Overrides ReadOnly Property ComponentGuid() As System.Guid

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddComplexNumberParameter("Input", "x", "Input value", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddComplexNumberParameter("Output", "y", "Output value", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim valX As New Complex
        ' If the input has no value, the solve ends here with y unset.
        If Not DA.GetData(0, valX) Then Return
        ' Values that fail IsValid are screened out here, so PerformOperation implementations
        ' never receive them.
        If Not valX.IsValid Then Return

        DA.SetData(0, Me.PerformOperation(valX))
    End Sub

#End Region '/Methods

End Class
End Namespace
