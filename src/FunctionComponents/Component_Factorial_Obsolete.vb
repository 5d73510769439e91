' Computes n! with a single Int64 loop and outputs it as an integer. The component is hidden. An
' overflow during the loop is reported as an error and produces no value.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_Factorial_OBSOLETE : Inherits GH_Component

#Region "Constructor"

        Public Sub New()
            MyBase.New("Factorial", "Fac", "Returns the factorial of an integer.", "Maths", "Operators")
        End Sub
#End Region

#Region "Parameter handling"

        Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
            pManager.AddIntegerParameter("Number", "N", "Input integer", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
            pManager.AddIntegerParameter("Factorial", "F", "Factorial of {N}", GH_ParamAccess.item)
        End Sub
#End Region

#Region "Core"

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

            ' Get input
            Dim n As Integer = -1
            If (Not DA.GetData(0, n)) Then Return
            ' Negative N is ignored, and 0! is written directly as 1, because for n = 0 the loop
            ' below runs zero times and would leave the product at 0.
            If (n < 0) Then Return
            If (n = 0) Then
                DA.SetData(0, 1)
                Return
            End If

            ' Int64 widens the range: 20! = 2432902008176640000 fits, while 21! overflows the
            ' multiplication and throws, which the Catch turns into an error message.
            Dim product As Int64 = n

            ' Compute
            Try
                If (product > 0) Then
                    ' Multiplies by N-1 down to 1, so N = 4 gives 4·3·2·1 = 24.
                    For i As Int64 = product - 1 To 1 Step -1
                        product *= i
                    Next
                Else
                    For i As Int64 = product + 1 To -1
                        product *= i
                    Next
                End If
            Catch ex As Exception
                ' Returning here leaves the output empty, so no partial product is written.
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Factorial resulted in mathematical overflow ({0}!)", n))
                Return
            End Try

            ' Set output
            DA.SetData(0, product)

        End Sub

#End Region

#Region "Properties"
        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Factorial_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{80DA90E3-3EA9-4cfe-B7CC-2B6019F850E3}")
            End Get
        End Property
#End Region

    End Class

End Namespace
