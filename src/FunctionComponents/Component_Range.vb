' Divides a numeric interval into equal steps and outputs the value at each step, including both
' ends. SolveInstance reads the domain and step count, and SetInitCode routes init text to the
' step count.
Imports System.Collections.Generic
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports Rhino.Geometry

Namespace FunctionComponents
Public Class Component_Range
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_Range" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Range", "Range", _
               "Create a range of numbers.", _
               "Sets", "Sequence")
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    Me.AssignInitCodeToInputParameter(1, code)
  End Sub 'SetInitCode
#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddIntervalParameter("Domain", "D", _
                                  "Domain of numeric range", GH_ParamAccess.item, _
                                  New Interval(0.0, 1.0))
    ' Steps counts intervals, not values: the output holds Steps + 1 numbers.
    pManager.AddIntegerParameter("Steps", "N", _
                                 "Number of steps", GH_ParamAccess.item, _
                                 10)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddNumberParameter("Range", "R", _
                                "Range of numbers", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    Dim rng As Interval = Nothing
    If Not DA.GetData(0, rng) Then Return

    Dim n As Integer = Nothing
    If Not DA.GetData(1, n) Then Return

    If rng.IsValid Then
      ' A step count of zero or less yields no output, which also keeps the division below from
      ' dividing by zero.
      If n <= 0 Then Return

      Dim output As New List(Of GH_Number)

      ' The loop runs from 0 to n inclusive; with domain 0 to 1 and n = 10 it gives 11 values 0,
      ' 0.1, ... 1.
      For i As Integer = 0 To n
        ' The / operator performs floating-point division in Visual Basic even for two integers,
        ' so i / n is a fraction from 0 to 1 rather than a truncated 0.
        Dim u As Double = i / n
        ' ParameterAt maps the normalized u into the domain, so a domain from 2 to 6 at u = 0.25
        ' gives 3; a decreasing domain yields decreasing values.
        Dim t As Double = rng.ParameterAt(u)

        output.Add(New GH_Number(t))
      Next i

      DA.SetDataList(0, output)
    End If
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
      Return My.Resources.Range_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{9445CA40-CC73-4861-A455-146308676855}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " The numbers are spaced equally inside a numeric domain. Use this component if you need to create numbers between extremes. If you need control over the interval between successive numbers, you should be using the [Series] component."
    End Get
  End Property

#End Region
End Class 'Component_Range
End Namespace
