' Cuts a two-dimensional domain into a grid of equal sub-domains. The grid has U Count columns and
' V Count rows. The outer loop walks U strips and the inner loop walks V cells, so the output list
' is ordered U-major. Each cell's bounds are found by mapping evenly spaced fractions through
' ParameterAt on each axis. Counts below 1 or an invalid domain give no output.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_Divide2DInterval
  Inherits GH_Component
  '****************************************************************************************
  Sub New()
    MyBase.New("Divide Domain²", "Divide", "Divides a two-dimensional domain into equal segments.", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddInterval2DParameter("Domain", "I", "Base domain", GH_ParamAccess.item)
    ' Both counts default to 10, so an unconnected component produces 100 cells.
    pManager.AddIntegerParameter("U Count", "U", "Number of segments in {u} direction", GH_ParamAccess.item, 10)
    pManager.AddIntegerParameter("V Count", "V", "Number of segments in {v} direction", GH_ParamAccess.item, 10)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddInterval2DParameter("Segments", "S", "Individual segments", GH_ParamAccess.list)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim domain As New UVInterval
    ' Start values of -1 are overwritten when GetData succeeds. If a read fails, the method
    ' returns before these values are used.
    Dim stepsU As Integer = -1
    Dim stepsV As Integer = -1
    If Not DA.GetData(0, domain) Then Return
    If Not DA.GetData(1, stepsU) Then Return
    If Not DA.GetData(2, stepsV) Then Return
    If Not domain.IsValid Then Return
    ' Zero or negative counts would give an empty grid, so they end the solve with no output.
    If stepsU < 1 Or stepsV < 1 Then Return

    Dim list As New List(Of UVInterval)
    For i As Integer = 1 To stepsU
      ' t0 and t1 are the fractions for strip i. For a U domain from 0 to 10 and stepsU = 4, i = 2
      ' gives t0 = 0.25 and t1 = 0.5. These map to a = 2.5 and b = 5.
      Dim t0 As Double = CDbl(i - 1) / stepsU
      Dim t1 As Double = CDbl(i) / stepsU
      Dim a As Double = domain.U.ParameterAt(t0)
      Dim b As Double = domain.U.ParameterAt(t1)

      ' Cells are appended V-fastest. The cell for strip i and row j sits at index (i-1)*stepsV +
      ' (j-1). With stepsU = 2 and stepsV = 3, the cell with i = 2 and j = 2 is at index 4.
      For j As Integer = 1 To stepsV
        Dim s0 As Double = CDbl(j - 1) / stepsV
        Dim s1 As Double = CDbl(j) / stepsV
        Dim c As Double = domain.V.ParameterAt(s0)
        Dim d As Double = domain.V.ParameterAt(s1)
        ' Neighbouring cells compute their shared edge from the same fraction. This makes their
        ' boundaries coincide exactly.
        list.Add(New UVInterval(New Interval(a, b), New Interval(c, d)))
      Next
    Next

    ' The whole grid is emitted as one list per solve iteration.
    DA.SetDataList(0, list)
  End Sub
  '****************************************************************************************
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' Fourth group of the panel, flagged obscure.
      Return GH_Exposure.quarternary Or GH_Exposure.obscure
    End Get
  End Property
  '****************************************************************************************
  Protected Overrides ReadOnly Property Icon As Drawing.Bitmap
    Get
      Return My.Resources.Divide2DInterval_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      ' Identifies this component type in saved documents. It must stay unchanged for saved files
      ' to resolve.
      Return New Guid("{75AC008B-1BC2-4edd-B967-667D628B9D24}")
    End Get
  End Property
End Class
End Namespace
