' Outputs, for each solve, the first input whose item is not null, together with the position of
' that input, and lets the user add or remove inputs. SolveInstance walks Params.Input in order
' and stops at the first hit, so input order is priority order. The IGH_VariableParameterComponent
' members limit editing to the input side. VariableParameterMaintenance renames and re-flags every
' input so that names follow positions. RegisterInputParams calls it once so the two starting
' inputs are labelled "0" and "1".
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    ''' <summary>
    ''' Helper component that will grab the first non-null element in a list of inputs
    ''' </summary>
    Public Class Component_CombineNonNulls
        Inherits GH_Component
        Implements IGH_VariableParameterComponent

#Region "Constructors"
        Public Sub New()
            MyBase.New("Combine Data",
                       "Combine",
                       "Combine non-null items out of several inputs",
                       "Sets",
                       "List")
        End Sub
#End Region

#Region "Properties"
        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.MergeValid_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.secondary
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{E7C80FF6-0299-4303-BE36-3080977C14A1}")
            End Get
        End Property
#End Region

#Region "Functional"
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            ' Names are left blank here because VariableParameterMaintenance, called right after,
            ' assigns them from each input's index.
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
            pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
            VariableParameterMaintenance()
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "R", "Resulting data with as few nulls as possible", GH_ParamAccess.item)
            pManager.AddIntegerParameter("Index", "I", "Index of input that was copied into result", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            ' Example: if input 0 is empty, input 1 holds 5 and input 2 holds 7, the result is
            ' Result 5 and Index 1. Later inputs are not read once a match is found.
            For i As Integer = 0 To Params.Input.Count - 1
                Dim data As IGH_Goo = Nothing
                ' The success flag is ignored. When an input has no item, data stays Nothing and
                ' the loop moves on to the next input.
                DA.GetData(Of IGH_Goo)(i, data)
                If (data IsNot Nothing) Then
                    DA.SetData(0, data)
                    DA.SetData(1, i)
                    Return
                End If
            Next

            ' Reached only when every input is null or empty. Index -1 then marks that no input
            ' was used.
            DA.SetData(0, Nothing)
            DA.SetData(1, -1)
        End Sub

#End Region

#Region "Variable Parameter Utility"
        Public Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
            Return side = GH_ParameterSide.Input
        End Function

        Public Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
            ' Removal is allowed only while two or more inputs exist, so at least one input always
            ' remains.
            Return side = GH_ParameterSide.Input AndAlso Params.Input.Count >= 2
        End Function

        Public Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
            Return New Parameters.Param_GenericObject
        End Function

        Public Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
            Return True
        End Function

        Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
            Dim i As Integer
            For i = 0 To Params.Input.Count - 1
                Dim param As IGH_Param = Params.Input(i)
                param.MutableNickName = False
                param.NickName = String.Format("{0}", i)
                param.Name = String.Format("Input {0}", i)
                param.Description = "Data to combine"
                ' Marking inputs optional lets the component solve when some inputs carry no data,
                ' which is exactly the case it exists to handle.
                param.Optional = True
            Next
        End Sub
#End Region
    End Class
End Namespace
