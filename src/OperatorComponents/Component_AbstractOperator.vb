' Base for two-input numeric operator components. Inputs A and B are read as numbers, and both
' must be present and valid. The subclass's PerformOperation then turns them into the single
' output R. Init code typed when the component is placed is assigned to input B.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents
    Public MustInherit Class Component_AbstractOperator
        Inherits GH_Component
        Implements IGH_InitCodeAware

        Public Sub New(ByVal iName As String, ByVal iAbbreviation As String, ByVal iDescription As String, ByVal sCategory As String, ByVal sSubCategory As String)
            MyBase.New(iName, iAbbreviation, iDescription, sCategory, sSubCategory)
        End Sub

        ''' <summary>
        ''' Receives A and B in that order from SolveInstance; whatever it returns, including
        ''' infinities or NaN, is wrapped and output unchanged.
        ''' </summary>
        Protected MustOverride Function PerformOperation(ByVal A As Double, ByVal B As Double) As Double

        Protected MustOverride Overrides ReadOnly Property Icon As System.Drawing.Bitmap

        Public MustOverride Overrides ReadOnly Property ComponentGuid As Guid

        Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
            ' Index 1 is the second input, B, so init code sets B and leaves A to be connected.
            AssignInitCodeToInputParameter(1, code)
        End Sub

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("First number", "A", "First number", GH_ParamAccess.item)
            pManager.AddNumberParameter("Second number", "B", "Second number", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Result", "R", "Result", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
            Dim firstNumber As GH_Number = Nothing
            Dim secondNumber As GH_Number = Nothing
            If Not DA.GetData(0, firstNumber) Then Return
            If Not DA.GetData(1, secondNumber) Then Return
            ' An invalid number ends the solution with no output and no message.
            If Not firstNumber.IsValid Then Return
            If Not secondNumber.IsValid Then Return

            Dim result As Double = PerformOperation(firstNumber.Value, secondNumber.Value)
            DA.SetData(0, New GH_Number(result))
        End Sub
    End Class
End Namespace
