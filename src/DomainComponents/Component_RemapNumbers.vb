' Three components that remap numbers linearly from a source domain onto a target domain. Each
' uses t = (v − source start) / source length and result = target start + t × target length. Two
' of them are hidden from the toolbar: one maps a whole list and can derive the source from the
' values themselves, and the other maps a single value. The visible one maps a single value and
' also outputs that result clamped to the target. In every form, a zero-length source or target
' sends the value to the target's midpoint.
Imports Grasshopper.Kernel
Imports Rhino.Geometry
Imports System.Collections.Generic

Namespace DomainComponents
  Public Class Component_RemapNumbers_OBSOLETE
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Remap Numbers", "ReMap", "Remap numbers into a new numeric domain", "Maths", "Domain")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.hidden
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{9624AEEB-F2A1-49da-B1C7-8789DB217177}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.RemapNumbers_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Values", "V", "Values to remap", GH_ParamAccess.list)
      pManager.AddIntervalParameter("Source", "S", "Optional source domain. If left blank, the value range will be used.", GH_ParamAccess.item)
      pManager.AddIntervalParameter("Target", "T", "Target domain", GH_ParamAccess.item, New Rhino.Geometry.Interval(0.0, 1.0))

      pManager.Param(1).Optional = True
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Result", "R", "Remapped numbers.", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      ' Set up variables
      Dim L As List(Of Double)
      Dim I0, I1 As Interval
      L = New List(Of Double)
      I0 = Interval.Unset
      I1 = Interval.Unset

      ' Deposit data
      If Not DA.GetDataList(Of Double)(0, L) Then Return
      ' Source is optional, so the success of this call is ignored. When nothing arrives, I0 stays
      ' unset and the range is taken from the values below.
      DA.GetData(Of Interval)(1, I0)
      If Not DA.GetData(Of Interval)(2, I1) Then Return

      ' Weed out rubbish
      If L.Count = 0 Then Return
      If Not I1.IsValid Then Return

      ' Get data range
      If Not I0.IsValid Then
        Dim a, b As Double
        a = Double.MaxValue
        b = Double.MinValue
        ' Without a usable source, the values' own minimum and maximum become the source. For
        ' example, values 2, 4, 10 with target 0 to 1 use source 2 to 10, so 4 maps to 0.25.
        For i As Integer = 0 To L.Count - 1
          a = Math.Min(a, L(i))
          b = Math.Max(b, L(i))
        Next
        I0 = New Interval(a, b)
      End If

      ' Check for singularities
      If I0.IsSingleton OrElse I1.IsSingleton Then
        For i As Integer = 0 To L.Count - 1
          L(i) = I1.Mid
        Next
        DA.SetDataList(0, L)
        Return
      End If

      ' Precompute scalars
      Dim sc0, sc1 As Double
      ' The reciprocal is computed once so the loop multiplies instead of dividing. Length is T1 −
      ' T0 and can be negative, so a target of 1 to 0 reverses the order and 0.25 becomes 0.75.
      sc0 = 1.0 / I0.Length
      sc1 = I1.Length

      ' Remap elements
      For i As Integer = 0 To L.Count - 1
        Dim x As Double
        ' The input list is overwritten in place and then sent out as the result.
        x = (L(i) - I0.T0) * sc0
        L(i) = I1.T0 + x * sc1
      Next

      ' Set output
      DA.SetDataList(0, L)
    End Sub
  End Class

  ''' <summary>
  ''' Maps a single value rather than a list. Source is a required input with a default of 0 to 1,
  ''' so no range is ever inferred from the data.
  ''' </summary>
  Public Class Component_RemapNumbers_OBSOLETE_AS_WELL
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Remap Numbers", "ReMap", "Remap numbers into a new numeric domain", "Maths", "Domain")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.hidden
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{FA314286-867B-41fa-A7F6-3F474197BB81}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.RemapNumbers_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Value", "V", "Value to remap", GH_ParamAccess.item)
      pManager.AddIntervalParameter("Source", "S", "Optional source domain.", GH_ParamAccess.item, New Interval(0, 1))
      pManager.AddIntervalParameter("Target", "T", "Target domain", GH_ParamAccess.item, New Interval(0, 1))
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Result", "R", "Remapped number.", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      ' Set up variables
      Dim I0, I1 As Interval
      Dim v, t As Double

      v = Double.NaN
      I0 = Interval.Unset
      I1 = Interval.Unset

      ' Deposit data
      If Not DA.GetData(Of Double)(0, v) Then Return
      If Not DA.GetData(Of Interval)(1, I0) Then Return
      If Not DA.GetData(Of Interval)(2, I1) Then Return

      ' Weed out rubbish
      If Not Rhino.RhinoMath.IsValidDouble(v) Then Return
      If Not I1.IsValid Then Return
      If Not I0.IsValid Then Return

      ' Check for singularities
      If I0.IsSingleton OrElse I1.IsSingleton Then
        DA.SetData(0, I1.Mid)
        Return
      End If

      ' Precompute scalars
      t = (v - I0.T0) / I0.Length
      v = I1.T0 + t * I1.Length

      ' Set output
      DA.SetData(0, v)
    End Sub
  End Class

  ''' <summary>
  ''' Uses the same single-value mapping as the component above, with a second output that clamps
  ''' the result into the target domain.
  ''' </summary>
  Public Class Component_RemapNumbers
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Remap Numbers", "ReMap", "Remap numbers into a new numeric domain", "Maths", "Domain")
    End Sub

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.secondary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{2FCC2743-8339-4CDF-A046-A1F17439191D}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.RemapNumbers_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Value", "V", "Value to remap", GH_ParamAccess.item)
      pManager.AddIntervalParameter("Source", "S", "Source domain", GH_ParamAccess.item, New Interval(0, 1))
      pManager.AddIntervalParameter("Target", "T", "Target domain", GH_ParamAccess.item, New Interval(0, 1))
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Mapped", "R", "Remapped number", GH_ParamAccess.item)
      pManager.AddNumberParameter("Clipped", "C", "Remapped and clipped number", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      ' Set up variables
      Dim I0, I1 As Interval
      Dim v, t As Double

      v = Double.NaN
      I0 = Interval.Unset
      I1 = Interval.Unset

      ' Deposit data
      If Not DA.GetData(Of Double)(0, v) Then Return
      If Not DA.GetData(Of Interval)(1, I0) Then Return
      If Not DA.GetData(Of Interval)(2, I1) Then Return

      ' Weed out rubbish
      If Not Rhino.RhinoMath.IsValidDouble(v) Then Return
      If Not I1.IsValid Then Return
      If Not I0.IsValid Then Return

      ' Check for singularities
      If I0.IsSingleton OrElse I1.IsSingleton Then
        ' Only Mapped is set on this path, so Clipped stays empty for singleton domains.
        DA.SetData(0, I1.Mid)
        Return
      End If

      ' Precompute scalars
      t = (v - I0.T0) / I0.Length
      v = I1.T0 + t * I1.Length

      ' Set output
      DA.SetData(0, v)
      ' Clamping between Min and Max also works for decreasing targets. For example, v = 15 with
      ' source 0 to 10 and target 0 to 1 maps to 1.5 and clips to 1.
      DA.SetData(1, Math.Min(Math.Max(v, I1.Min), I1.Max))
    End Sub
  End Class
End Namespace
