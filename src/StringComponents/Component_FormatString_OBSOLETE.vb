' Fills a format template with values from a variable number of generic inputs, using
' String.Format. Input 0 holds the template. VariableParameterMaintenance renumbers every later
' input so that input i is nicknamed i-1, which matches the placeholder it feeds. Each value is
' unwrapped from its Grasshopper wrapper before formatting. A template that does not match the
' data is reported as a runtime error and produces no output.
Imports System.Collections.Generic

Imports Grasshopper
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports Rhino.Geometry

Namespace StringComponents
  ''' <summary>
  ''' The Obsolete attribute makes the compiler warn wherever this type is used in code.
  ''' </summary>
  <System.Obsolete()> _
  Public Class Component_FormatString_OBSOLETE
    Inherits GH_Component
    Implements IGH_VariableParameterComponent

    Public Sub New()
      MyBase.New("Format", "Format", "Format some text using placeholders and formatting tags", "Sets", "Text")
    End Sub

#Region " Component Setup "
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.FormatString_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{C8203C3C-6BCD-4f8c-A906-BEFD92EBF0CB}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Format", "F", "Text format", GH_ParamAccess.item)
      ' The two data inputs are registered with blank names; the maintenance call below fills in
      ' their names, nicknames and descriptions.
      pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
      pManager.AddGenericParameter("", "", "", GH_ParamAccess.item)
      VariableParameterMaintenance()
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Text", "T", "Formatted text", GH_ParamAccess.item)
    End Sub
#End Region

#Region " Solver "
    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      'Collect input data.
      Dim format As String = Nothing
      ' Without a template the component produces nothing, even if data inputs are connected.
      If Not DA.GetData(0, format) Then Return

      'Gather per-parameter data into a single array.
      Dim data As New List(Of Object)
      ' Input i supplies placeholder {i-1}. An input with no data adds a null, so every value
      ' after it keeps its placeholder.
      For i As Integer = 1 To Params.Input.Count - 1
        Dim goo As IGH_Goo = Nothing
        If Not DA.GetData(Of IGH_Goo)(i, goo) Then data.Add(Nothing) : Continue For

        If goo Is Nothing Then
          data.Add(Nothing)
        Else
          ' ScriptVariable unwraps the goo, so String.Format formats the underlying value rather
          ' than the wrapper.
          Dim value As Object = goo.ScriptVariable()
          If value IsNot Nothing Then
            data.Add(value)
          Else
            data.Add(value)
          End If
        End If
      Next

      'Run the string.Format.
      Try
        ' For example, template "{0} of {1}" with 3 and "apples" gives "3 of apples". A
        ' placeholder with no matching input, such as {2} here, throws a FormatException, which is
        ' caught below.
        DA.SetData(0, String.Format(format, data.ToArray()))
      Catch ex As Exception
        ' The exception text is shown on the component and the output stays empty.
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, ex.Message)
      End Try

    End Sub
#End Region

#Region " Variable param interface "

    Public Function CanInsertParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
      If side = GH_ParameterSide.Output Then Return False
      ' Index 0 is the template input, so nothing can be inserted before it and it can never be
      ' removed.
      If index = 0 Then Return False
      Return True
    End Function

    Public Function CanRemoveParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
      If side = GH_ParameterSide.Output Then Return False
      If index = 0 Then Return False
      Return True
    End Function

    Public Function CreateParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Kernel.IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
      Return New Parameters.Param_GenericObject()
    End Function

    Public Function DestroyParameter(ByVal side As Kernel.GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
      Return True
    End Function

    Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
      For i As Integer = 1 To Params.Input.Count - 1
        Dim param As Kernel.IGH_Param = Params.Input(i)
        ' Nicknames are reassigned on every maintenance pass. After "Data 0" is removed, the
        ' former "Data 1" becomes 0 and feeds {0}.
        param.NickName = String.Format("{0}", i - 1)
        param.Name = String.Format("Data {0}", i - 1)
        param.Description = String.Format("Data to insert at {{{0}}} tags", i - 1)
        param.Optional = True
        ' Users cannot edit the nickname, because it must stay equal to the placeholder number.
        param.MutableNickName = False
      Next
    End Sub

#End Region

  End Class
End Namespace
