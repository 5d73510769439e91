' Formats text by passing a format string, a culture and any number of data inputs to
' String.Format, and writes the result to the single output. Inputs 0 and 1 (format and culture)
' stay at fixed positions. Every input from index 2 on is a generic data slot whose placeholder
' number is its index minus 2, so the third input fills {0}. The variable-parameter methods keep
' the two fixed inputs in place, create generic slots on demand and renumber all slots after each
' change, so the slot names stay in step with the placeholder numbers.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System.Globalization

Namespace StringComponents
Public Class Component_FormatText
    Inherits GH_Component
    Implements IGH_VariableParameterComponent

    Public Sub New()
        MyBase.New("Format", "Format", "Format some data using placeholders and formatting tags", "Sets", "Text")
    End Sub

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.FormatString_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
        Get
            Return New Guid("{758D91A0-4AEC-47F8-9671-16739A8A2C5D}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddTextParameter("Format", "F", "Text format", GH_ParamAccess.item)
        pManager.AddCultureParameter("Culture", "C", "Formatting culture", GH_ParamAccess.item, CultureInfo.InvariantCulture)
        pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
        pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
        ' Names the two default data inputs at once, so a fresh component already shows them as 0
        ' and 1.
        VariableParameterMaintenance()
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddTextParameter("Text", "T", "Formatted text", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)

        Dim format As String = Nothing
        Dim culture As CultureInfo = Nothing

        ' A missing format or culture leaves the output empty for this iteration.
        If Not DA.GetData(0, format) Then Return
        If Not DA.GetData(1, culture) Then Return

        Dim values As New List(Of Object)
        ' An input that yields no data adds a null, so each later value keeps its slot in the
        ' argument array.
        For i As Integer = 2 To Params.Input.Count - 1

            Dim goo As IGH_Goo = Nothing
            If DA.GetData(i, goo) Then
                If goo Is Nothing Then
                    values.Add(Nothing)
                Else
                    ' The plain value the goo exposes is passed on instead of the goo itself, so
                    ' numeric format specifiers such as {0:F2} act on the underlying value.
                    Dim value = goo.ScriptVariable
                    If value IsNot Nothing Then
                        values.Add(value)
                    Else
                        values.Add(value)
                    End If
                End If
            Else
                values.Add(Nothing)
            End If

        Next

        ' String.Format throws when a placeholder index exceeds the argument count, for example
        ' format "{2}" with two data inputs. The message then becomes a runtime error and no text
        ' is output. With culture de-DE, format "{0}" and a value of 2.5 give "2,5".
        Try
            DA.SetData(0, String.Format(culture, format, values.ToArray))
        Catch ex As Exception
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, ex.Message)
        End Try


    End Sub

    Public Function CanInsertParameter(side As Grasshopper.Kernel.GH_ParameterSide, index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanInsertParameter
        If side = GH_ParameterSide.Output Then Return False
        ' Blocking index 0 and 1 keeps format and culture at the fixed positions that
        ' SolveInstance reads directly.
        If (index = 0) Then Return False
        If (index = 1) Then Return False
        Return True
    End Function

    Public Function CanRemoveParameter(side As Grasshopper.Kernel.GH_ParameterSide, index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanRemoveParameter
        If side = GH_ParameterSide.Output Then Return False
        If (index = 0) Then Return False
        If (index = 1) Then Return False
        Return True
    End Function

    Public Function CreateParameter(side As Grasshopper.Kernel.GH_ParameterSide, index As Integer) As Grasshopper.Kernel.IGH_Param Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CreateParameter
        ' Every new slot is a generic object parameter, and VariableParameterMaintenance sets its
        ' name, nickname and optional flag.
        Return New Grasshopper.Kernel.Parameters.Param_GenericObject
    End Function

    Public Function DestroyParameter(side As Grasshopper.Kernel.GH_ParameterSide, index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.DestroyParameter
        Return True
    End Function

    Public Sub VariableParameterMaintenance() Implements Grasshopper.Kernel.IGH_VariableParameterComponent.VariableParameterMaintenance
        For i As Integer = 2 To Params.Input.Count - 1
            Dim p As IGH_Param = Params.Input(i)
            ' Names are derived from position on each pass, so inserting or removing a slot
            ' renumbers every slot after it to match its placeholder.
            p.NickName = String.Format("{0}", i - 2)
            p.Name = String.Format("Data {0}", i - 2)
            p.Description = String.Format("Data to insert at {{{0}}} tags", i - 2)
            ' Optional lets an unconnected slot through, and SolveInstance then supplies null for
            ' it.
            p.Optional = True
            p.MutableNickName = False
        Next
    End Sub
End Class
End Namespace
