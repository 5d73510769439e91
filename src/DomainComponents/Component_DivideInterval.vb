' Splits a one-dimensional interval into Count equal consecutive sub-intervals. The domain
' defaults to 0 to 1 and the count to 10. Each segment's ends come from mapping the fractions
' (i-1)/Count and i/Count through ParameterAt. This keeps the original direction of the interval.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_DivideInterval
  Inherits GH_Component
  '****************************************************************************************
  Sub New()
    MyBase.New("Divide Domain", "Div", "Divide a domain into equal segments.", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddIntervalParameter("Domain", "I", "Base domain", GH_ParamAccess.item, New Interval(0.0, 1.0))
    pManager.AddIntegerParameter("Count", "C", "Number of segments", GH_ParamAccess.item, 10)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddIntervalParameter("Segments", "S", "Division segments", GH_ParamAccess.list)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim count As Integer
    ' Interval is a structure, so domain starts as its default value. It is only used after
    ' GetData succeeds.
    Dim domain As Interval : If Not DA.GetData(0, domain) Then Return
    If Not DA.GetData(1, count) Then Return
    If Not domain.IsValid Then Return
    ' A count of zero or less would create no segments, so it ends the solve with no output.
    If count < 1 Then Return

    Dim list = New List(Of GH_Interval)
    For i As Integer = 1 To count
      ' For a domain from 0 to 1 with count 4, the segments are 0 to 0.25, 0.25 to 0.5, and so on.
      ' ParameterAt interpolates from T0 to T1. A decreasing domain from 10 to 0 with count 2
      ' therefore gives 10 to 5, then 5 to 0.
      Dim t0 As Double = CDbl(i - 1) / count
      Dim t1 As Double = CDbl(i) / count
      Dim a As Double = domain.ParameterAt(t0)
      Dim b As Double = domain.ParameterAt(t1)
      ' Each segment is wrapped in GH_Interval to match the list type. Consecutive segments share
      ' ends exactly.
      list.Add(New GH_Interval(New Interval(a, b)))
    Next

    DA.SetDataList(0, list)
  End Sub
  '****************************************************************************************
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' Second group of the panel, flagged obscure.
      Return GH_Exposure.secondary Or GH_Exposure.obscure
    End Get
  End Property
  '****************************************************************************************
  Protected Overrides ReadOnly Property Icon As Drawing.Bitmap
    Get
      Return My.Resources.DivideInterval_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      ' Identifies this component type in saved documents. Keep it unchanged so existing files
      ' keep loading it.
      Return New Guid("{75EF4190-91A2-42d9-A245-32A7162B0384}")
    End Get
  End Property
End Class
End Namespace
