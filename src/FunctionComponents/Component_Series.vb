' Outputs an arithmetic series of a given length from a start value and a step. SolveInstance
' reads start, step and count by index, rejects negative counts with a warning and builds the list
' by repeated addition. SetInitCode routes init text to the count input.
Imports System.Collections.Generic
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace FunctionComponents
Public Class Component_Series
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_Series" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Series", "Series", _
               "Create a series of numbers.", _
               "Sets", "Sequence")
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    ' Index 2 is the Count input.
    Me.AssignInitCodeToInputParameter(2, code)
  End Sub 'SetInitCode
#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddNumberParameter("Start", "S", _
                                "First number in the series", GH_ParamAccess.item, _
                                0.0)
    pManager.AddNumberParameter("Step", "N", _
                                "Step size for each successive number", _
                                GH_ParamAccess.item, _
                                1.0)
    pManager.AddIntegerParameter("Count", "C", _
                                 "Number of values in the series", GH_ParamAccess.item, _
                                 10)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddNumberParameter("Series", "S", _
                                "Series of numbers", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    Dim start As Double = Nothing
    If Not DA.GetData(0, start) Then Return

    Dim step_ As Double = Nothing
    If Not DA.GetData(1, step_) Then Return

    Dim count As Integer = Nothing
    If Not DA.GetData(2, count) Then Return

    ' A negative count shows a warning on the component, while zero simply sets no output.
    If count < 0 Then
      Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Series with negative count ignored.")
      Return
    ElseIf count = 0 Then
      Return
    End If

    ' t holds the next value to emit; it starts at start, so the first output is the start value
    ' itself.
    Dim t As Double = start
    Dim output As New List(Of GH_Number)

    ' Each pass emits t and then adds the step, so with start 0, step 1.5 and count 4 the output
    ' is 0, 1.5, 3, 4.5; the value computed after the last pass is never output.
    For i As Integer = 1 To count
      output.Add(New GH_Number(t))
      ' Repeated addition means later values can differ slightly from start + i * step through
      ' floating-point rounding.
      t += step_
    Next i

    DA.SetDataList(0, output)
  End Sub

#End Region

#Region " GH_DocumentObject Methods "

  Public Overrides ReadOnly Property Exposure() As GH_Exposure
    Get
      Return GH_Exposure.secondary
    End Get
  End Property

  Protected Overrides ReadOnly Property Icon() As Bitmap
    Get
      Return My.Resources.Series_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{E64C5FB1-845C-4ab1-8911-5F338516BA67}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " The numbers are spaced according to the {Step} value. If you need to distribute numbers inside a fixed numeric range, consider using the [Range] component instead."
    End Get
  End Property

#End Region
End Class 'Component_Series
End Namespace
