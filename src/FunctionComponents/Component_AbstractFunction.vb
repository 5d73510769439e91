' Base class for Grasshopper components that map one number to one number. It registers a single
' number input and a single number output. SolveInstance reads the input, passes it to the
' subclass's PerformOperation and writes the returned value back. Subclasses supply the operation,
' icon and GUID, and may replace the input registration or the exposure.
Imports System.Drawing
Imports System.Windows.Forms

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace FunctionComponents

    Public MustInherit Class Component_AbstractFunction : Inherits GH_Component

#Region "Functions"

        ''' <summary>
        ''' Receives the validated input value and returns the output value. Returning NaN
        ''' suppresses the output for that solution.
        ''' </summary>
        Protected MustOverride Function PerformOperation(x As Double) As Double

#End Region

#Region "Constructor"

        Public Sub New(iName As String, iAbbreviation As String, iDescription As String, sCategory As String, sSubCategory As String)
            MyBase.New(iName, iAbbreviation, iDescription, sCategory, sSubCategory)
        End Sub
#End Region

#Region "Parameters handling"

        Protected Overrides Sub RegisterInputParams(pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Input", "x", "Input value", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Output", "y", "Output value", GH_ParamAccess.item)
        End Sub

#End Region

#Region "Core"

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim t_x As GH_Number = Nothing
            ' A missing input or an invalid number ends the solution without setting the output,
            ' which leaves it empty.
            If (Not DA.GetData(0, t_x)) Then Return
            If (Not t_x.IsValid) Then Return

            Dim t_y As Double = PerformOperation(t_x.Value)
            ' NaN is treated as "no result", so a domain error such as the logarithm of a negative
            ' number leaves the output empty. Infinities are not filtered here.
            If (Double.IsNaN(t_y) = False) Then
                DA.SetData(0, New GH_Number(t_y))
            End If
        End Sub

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                ' Default for subclasses that do not override it, which keeps them out of the
                ' toolbar.
                Return GH_Exposure.hidden
            End Get
        End Property
#End Region

#Region "Icon and ID"

        Protected MustOverride Overrides ReadOnly Property Icon As Bitmap

        Public MustOverride Overrides ReadOnly Property ComponentGuid() As Guid

#End Region

    End Class  ' Class

End Namespace 'End Namespace
