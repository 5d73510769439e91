' Base class for two-input complex components. It registers complex inputs A and B and one result
' R. Its SolveInstance reads both values, drops the solve if either is missing or invalid, and
' writes PerformOperation(A, B). Subclasses supply only PerformOperation, Icon and ComponentGuid.
' Operand order is kept, which matters for the subtraction, division and power subclasses.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ComplexComponents
Public MustInherit Class AbstractComplexOperator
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
    ''' <param name="A">Complex number.</param>
    ''' <param name="B">Complex number.</param>
    ''' <returns>Result of the calculation.</returns>
    Protected MustOverride Function PerformOperation(ByVal A As Complex, ByVal B As Complex) As Complex

    Protected MustOverride Overrides ReadOnly Property Icon() As System.Drawing.Bitmap

    Public MustOverride Overrides ReadOnly Property ComponentGuid() As System.Guid

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        ' Registration order makes A index 0 and B index 1; SolveInstance reads these indices and
        ' passes the values to PerformOperation in that order.
        pManager.AddComplexNumberParameter("First number", "A", "First number", GH_ParamAccess.item)
        pManager.AddComplexNumberParameter("Second number", "B", "Second number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddComplexNumberParameter("Result", "R", "Result", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        Dim valA As New Complex
        Dim valB As New Complex

        ' Both reads happen before either validity check; if any of the four checks fails, R stays
        ' empty for this solve.
        If Not DA.GetData(0, valA) Then Return
        If Not DA.GetData(1, valB) Then Return
        If Not valA.IsValid Then Return
        If Not valB.IsValid Then Return

        DA.SetData(0, Me.PerformOperation(valA, valB))
    End Sub

#End Region '/Methods

End Class
End Namespace
