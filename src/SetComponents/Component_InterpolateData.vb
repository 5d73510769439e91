' Returns a value sampled from a list of data at a normalised parameter, using one of four schemes
' picked from the component's context menu. SolveInstance drops null items and settles on one
' common type for the list: booleans, integers and numbers merge upward, and points and vectors
' mix. It then converts each item to that type and passes the typed list to the matching
' Interpolate overload. Each overload maps the parameter onto a segment and a local fraction,
' gathers neighbouring samples and runs the scalar Sample functions on every coordinate or
' channel. The scheme lives in m_algorithm, which the menu handlers change, UpdateMessage
' displays, and Write and Read persist.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System.Windows.Forms

Namespace SetComponents
''' <summary>
''' Implements an interpolation algorithm
''' </summary>
Public Class Component_InterpolateData
  Inherits GH_Component


  ''' <summary>
  ''' UpdateMessage runs here so a new component already shows the default scheme's name before any
  ''' file is read or menu item is clicked.
  ''' </summary>
  Public Sub New()
    MyBase.New("Interpolate data", "Interp", "Interpolate a collection of data.", "Maths", "Util")
    UpdateMessage()
  End Sub


  ''' <summary>
  ''' The numeric values are what Write stores and Read matches, so renumbering them changes how
  ''' saved documents load.
  ''' </summary>
  Private Enum Interpolation
    Block = 1
    Linear = 2
    Cubic = 3
    Catmull = 4
  End Enum

  ''' <summary>
  ''' Read falls back to this value when the stored number is not one of the other three schemes.
  ''' </summary>
  Private m_algorithm As Interpolation = Interpolation.Linear


  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.tertiary
    End Get
  End Property
  Public Overrides ReadOnly Property ComponentGuid() As System.Guid
    Get
      ' Grasshopper uses this GUID to identify the component in saved documents, so it must stay
      ' fixed.
      Return New Guid("{E168FF6B-E5C0-48f1-B831-F6996BF3B459}")
    End Get
  End Property
  Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
    Get
      Return My.Resources.InterpolateData_24x24
    End Get
  End Property
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    ' Items arrive as IGH_QuickCast so SolveInstance can ask each one for its type and convert it
    ' through the QC_ methods.
    pManager.AddGenericParameter("Data", "D", "Data to interpolate (simple data types only).", GH_ParamAccess.list)
    ' Zero maps to the first item and one to the last; Interpolate clamps values outside that
    ' range to the end items.
    pManager.AddNumberParameter("Parameter", "t", "Normalised interpolation parameter.", GH_ParamAccess.item)
  End Sub
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddGenericParameter("Value", "V", "Interpolated value.", GH_ParamAccess.item)
  End Sub
  Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)
    '--- get input ---
    Dim values As New List(Of IGH_QuickCast)
    If Not DA.GetDataList(0, values) Then Return
    Dim parm As Double = Nothing
    If Not DA.GetData(1, parm) Then Return

    '--- clean up missing values ---
    For i As Integer = values.Count - 1 To 0 Step -1
      ' Walking the list from its end means RemoveAt only shifts items that were already checked.
      If values(i) Is Nothing Then values.RemoveAt(i)
    Next
    ' An empty list, or one made up only of nulls, ends here with no output.
    If values.Count = 0 Then
      Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Interpolation data must consist of at least one value")
      Return
    End If
    ' A lone value is passed out as it came in, without the type check or conversion below.
    If values.Count = 1 Then
      Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "A single value cannot be interpolated")
      DA.SetData(0, values(0))
      Return
    End If

    '--- determine data type ---
    Dim vType As GH_QuickCastType = values(0).QC_Type()
    ' A leading boolean is treated as an integer at once, so a list starting with True and later
    ' holding 2.5 still merges through int to num.
    If vType = GH_QuickCastType.bool Then vType = GH_QuickCastType.int
    ' Merging example: [1, 2.5, True] starts as int, 2.5 raises it to num, and True is accepted
    ' under num, so all three are later converted with QC_Num.
    For i As Integer = 1 To values.Count - 1
      Dim t As GH_QuickCastType = values(i).QC_Type
      ' A matching type needs no merge. Intervals, colours and any other type only combine with
      ' themselves, because a differing item reaches Case Else and then the error below.
      If t = vType Then Continue For

      ' Each branch either widens vType or accepts t as it is and moves on; any pair not listed
      ' drops out of the Select to the error message.
      Select Case vType
        Case GH_QuickCastType.bool
          Select Case t
            Case GH_QuickCastType.int
              vType = GH_QuickCastType.int
              Continue For
            Case GH_QuickCastType.num
              vType = GH_QuickCastType.num
              Continue For
            Case Else
              '--- fall through to failure below ---
          End Select
        Case GH_QuickCastType.int
          Select Case t
            Case GH_QuickCastType.bool
              '--- OK ---
              Continue For
            ' An integer list meeting a number becomes a number list, so the earlier integers are
            ' read back with QC_Num in the second pass.
            Case GH_QuickCastType.num
              vType = GH_QuickCastType.num
              Continue For
            Case Else
              '--- fall through to failure below ---
          End Select
        Case GH_QuickCastType.num
          Select Case t
            Case GH_QuickCastType.bool
              '--- OK ---
              Continue For
            Case GH_QuickCastType.int
              '--- OK ---
              Continue For
            Case Else
              '--- fall through to failure below ---
          End Select
        ' Points accept vectors and vectors accept points, so the list keeps the first item's kind
        ' and the rest are converted with QC_Pt or QC_Vec.
        Case GH_QuickCastType.pt
          Select Case t
            Case GH_QuickCastType.vec
              '--- OK ---
              Continue For
            Case Else
              '--- fall through to failure below ---
          End Select
        Case GH_QuickCastType.vec
          Select Case t
            Case GH_QuickCastType.pt
              '--- OK ---
              Continue For
            Case Else
              '--- fall through to failure below ---
          End Select
        Case Else
          '--- fall through to failure below ---
      End Select

      '--- not a valid value ---
      Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Only lists of similar data types can be interpolated")
      ' Return ends the whole solve at the first incompatible item, so no value is output.
      Return
    Next

    '--- perform interpolation based on data type ---
    Select Case vType
      ' Boolean-only lists also land here, because vType is never left as bool after the first
      ' item.
      Case GH_QuickCastType.int
        Dim tmp As New List(Of Integer)
        For Each v As IGH_QuickCast In values
          tmp.Add(v.QC_Int())
        Next
        DA.SetData(0, Interpolate(tmp, parm))

      Case GH_QuickCastType.num
        Dim tmp As New List(Of Double)
        For Each v As IGH_QuickCast In values
          tmp.Add(v.QC_Num())
        Next
        DA.SetData(0, Interpolate(tmp, parm))

      Case GH_QuickCastType.interval
        Dim tmp As New List(Of Rhino.Geometry.Interval)
        For Each v As IGH_QuickCast In values
          tmp.Add(v.QC_Interval())
        Next
        DA.SetData(0, Interpolate(tmp, parm))

      Case GH_QuickCastType.pt
        Dim tmp As New List(Of Rhino.Geometry.Point3d)
        For Each v As IGH_QuickCast In values
          tmp.Add(v.QC_Pt())
        Next
        DA.SetData(0, Interpolate(tmp, parm))

      Case GH_QuickCastType.vec
        Dim tmp As New List(Of Rhino.Geometry.Vector3d)
        For Each v As IGH_QuickCast In values
          tmp.Add(v.QC_Vec())
        Next
        DA.SetData(0, Interpolate(tmp, parm))

      Case GH_QuickCastType.col
        Dim tmp As New List(Of System.Drawing.Color)
        For Each v As IGH_QuickCast In values
          tmp.Add(v.QC_Col())
        Next
        DA.SetData(0, Interpolate(tmp, parm))
    End Select
  End Sub

  ''' <summary>
  ''' Nearest-sample rule: fractions up to and including 0.5 give v0 and larger ones give v1, so
  ''' with samples 10 and 20 a fraction of 0.5 returns 10 and 0.51 returns 20.
  ''' </summary>
  Private Function SampleBlock(v0 As Double, v1 As Double, t As Double) As Double
    If t <= 0.5 Then Return v0
    Return v1
  End Function
  ''' <summary>
  ''' Straight blend of the two samples; t = 0.25 between 10 and 20 gives 10*0.75 + 20*0.25 = 12.5.
  ''' </summary>
  Private Function SampleLinear(v0 As Double, v1 As Double, t As Double) As Double
    Return (v0 * (1 - t)) + (v1 * t)
  End Function
  ''' <summary>
  ''' A cubic that passes through v0 at t = 0 and v1 at t = 1 (a+b+c+d reduces to v1), shaped by the
  ''' outer samples v00 and v11. With evenly spaced samples 0, 10, 20, 30 the coefficients are a =
  ''' 20, b = -30, c = 20, d = 10, and t = 0.5 gives 2.5 - 7.5 + 10 + 10 = 15, the midpoint.
  ''' </summary>
  Private Function SampleCubic(v00 As Double, v0 As Double, v1 As Double, v11 As Double, t As Double) As Double
    Dim a = v11 - v1 - v00 + v0
    Dim b = v00 - v0 - a
    Dim c = v1 - v00
    Dim d = v0

    Return a * t * t * t + b * t * t + c * t + d
  End Function
  ''' <summary>
  ''' Catmull–Rom form: it also runs from v0 at t = 0 to v1 at t = 1, with each end's slope set to
  ''' half the difference of that sample's neighbours, (v1 - v00) / 2 at the start and (v11 - v0) /
  ''' 2 at the end. For 0, 10, 20, 30 the cubic and quadratic terms cancel (a = 0, b = 0, c = 10)
  ''' and t = 0.5 gives 15.
  ''' </summary>
  Private Function SampleCatmull(v00 As Double, v0 As Double, v1 As Double, v11 As Double, t As Double) As Double
    Dim a = (-0.5 * v00) + (1.5 * v0) - (1.5 * v1) + (0.5 * v11)
    Dim b = (v00) - (2.5 * v0) + (2.0 * v1) - (0.5 * v11)
    Dim c = (-0.5 * v00) + (0.5 * v1)
    Dim d = v0

    Return a * t * t * t + b * t * t + c * t + d
  End Function

  ''' <summary>
  ''' All overloads share this mapping: length is the last index, scaled places the parameter along
  ''' it, its floor i picks the segment and scaled - i is the fraction inside it. With five values
  ''' and parameter 0.6, scaled is 2.4, i is 2, and 0.4 blends values(2) toward values(3).
  ''' </summary>
  Private Function Interpolate(values As List(Of Double), parameter As Double) As Double
    Dim length As Integer = values.Count - 1
    Dim scaled As Double = parameter * length
    Dim i As Integer = Convert.ToInt32(Math.Floor(scaled))
    ' Negative parameters give the first value. A parameter of 1 or more lands on i = length and
    ' gives the last value, which also keeps values(i + 1) in range below.
    If i < 0 Then Return values(0)
    If i >= length Then Return values(length)

    Select Case m_algorithm
      Case Interpolation.Block
        Dim v0 As Double = values(i)
        Dim v1 As Double = values(i + 1)

        Return SampleBlock(v0, v1, scaled - i)
      Case Interpolation.Linear
        Dim v0 As Double = values(i)
        Dim v1 As Double = values(i + 1)

        Return SampleLinear(v0, v1, scaled - i)
      Case Interpolation.Cubic
        Dim v0 As Double = values(i)
        Dim vm As Double
        ' With no sample before the first segment, vm mirrors v1 through v0: for 10 then 20, vm is
        ' 0, extending the first step backwards.
        If i <= 0 Then
          vm = v0 - (values(i + 1) - v0)
        Else
          vm = values(i - 1)
        End If
        Dim v1 As Double = values(i + 1)
        Dim vp As Double
        ' i = length - 1 is the last segment, where values(i + 2) would run past the end, so vp
        ' mirrors v0 through v1 instead.
        If i >= length - 1 Then
          vp = v1 - (v0 - v1)
        Else
          vp = values(i + 2)
        End If
        Return SampleCubic(vm, v0, v1, vp, scaled - i)
      Case Interpolation.Catmull
        Dim v0 As Double = values(i)
        Dim vm As Double
        If i <= 0 Then
          vm = v0 - (values(i + 1) - v0)
        Else
          vm = values(i - 1)
        End If
        Dim v1 As Double = values(i + 1)
        Dim vp As Double
        If i >= length - 1 Then
          vp = v1 - (v0 - v1)
        Else
          vp = values(i + 2)
        End If
        Return SampleCatmull(vm, v0, v1, vp, scaled - i)
      Case Else
        '--- control should not get here ---
        Return 0
    End Select
  End Function
  ''' <summary>
  ''' Samples are computed as doubles and rounded back with Convert.ToInt32, which rounds halves to
  ''' the even integer: linear between 1 and 2 at 0.5 gives 2, and between 2 and 3 at 0.5 also gives
  ''' 2.
  ''' </summary>
  Private Function Interpolate(values As List(Of Integer), parameter As Double) As Integer
    Dim length As Integer = values.Count - 1
    Dim scaled As Double = parameter * length
    Dim i As Integer = Convert.ToInt32(Math.Floor(scaled))
    If i < 0 Then Return values(0)
    If i >= length Then Return values(length)

    Select Case m_algorithm
      Case Interpolation.Block
        Dim v0 As Double = values(i)
        Dim v1 As Double = values(i + 1)

        Return Convert.ToInt32(SampleBlock(v0, v1, scaled - i))
      Case Interpolation.Linear
        Dim v0 As Double = values(i)
        Dim v1 As Double = values(i + 1)

        Return Convert.ToInt32(SampleLinear(v0, v1, scaled - i))
      Case Interpolation.Cubic
        Dim v0 As Double = values(i)
        Dim vm As Double
        If i <= 0 Then
          vm = v0 - (values(i + 1) - v0)
        Else
          vm = values(i - 1)
        End If
        Dim v1 As Double = values(i + 1)
        Dim vp As Double
        If i >= length - 1 Then
          vp = v1 - (v0 - v1)
        Else
          vp = values(i + 2)
        End If
        Return Convert.ToInt32(SampleCubic(vm, v0, v1, vp, scaled - i))
      Case Interpolation.Catmull
        Dim v0 As Double = values(i)
        Dim vm As Double
        If i <= 0 Then
          vm = v0 - (values(i + 1) - v0)
        Else
          vm = values(i - 1)
        End If
        Dim v1 As Double = values(i + 1)
        Dim vp As Double
        If i >= length - 1 Then
          vp = v1 - (v0 - v1)
        Else
          vp = values(i + 2)
        End If
        Return Convert.ToInt32(SampleCatmull(vm, v0, v1, vp, scaled - i))
      Case Else
        '--- control should not get here ---
        Return 0
    End Select
  End Function
  ''' <summary>
  ''' Each coordinate is sampled on its own with the same fraction. In RhinoCommon, point minus
  ''' point gives a Vector3d and point minus vector gives a Point3d, which is how the mirrored end
  ''' neighbours are built.
  ''' </summary>
  Private Function Interpolate(values As List(Of Rhino.Geometry.Point3d), parameter As Double) As Rhino.Geometry.Point3d
    Dim length As Integer = values.Count - 1
    Dim scaled As Double = parameter * length
    Dim i As Integer = Convert.ToInt32(Math.Floor(scaled))
    If i < 0 Then Return values(0)
    If i >= length Then Return values(length)

    Select Case m_algorithm
      Case Interpolation.Block
        Dim v0 As Rhino.Geometry.Point3d = values(i)
        Dim v1 As Rhino.Geometry.Point3d = values(i + 1)

        Dim x As Double = SampleBlock(v0.X, v1.X, scaled - i)
        Dim y As Double = SampleBlock(v0.Y, v1.Y, scaled - i)
        Dim z As Double = SampleBlock(v0.Z, v1.Z, scaled - i)
        Return New Rhino.Geometry.Point3d(x, y, z)
      Case Interpolation.Linear
        Dim v0 As Rhino.Geometry.Point3d = values(i)
        Dim v1 As Rhino.Geometry.Point3d = values(i + 1)

        Dim x As Double = SampleLinear(v0.X, v1.X, scaled - i)
        Dim y As Double = SampleLinear(v0.Y, v1.Y, scaled - i)
        Dim z As Double = SampleLinear(v0.Z, v1.Z, scaled - i)
        Return New Rhino.Geometry.Point3d(x, y, z)
      Case Interpolation.Cubic
        Dim v00 As Rhino.Geometry.Point3d
        Dim v0 As Rhino.Geometry.Point3d = values(i)
        Dim v1 As Rhino.Geometry.Point3d = values(i + 1)
        Dim v11 As Rhino.Geometry.Point3d
        If i <= 0 Then
          v00 = v0 - (v1 - v0)
        Else
          v00 = values(i - 1)
        End If
        If i >= length - 1 Then
          v11 = v1 - (v0 - v1)
        Else
          v11 = values(i + 2)
        End If

        Dim x As Double = SampleCubic(v00.X, v0.X, v1.X, v11.X, scaled - i)
        Dim y As Double = SampleCubic(v00.Y, v0.Y, v1.Y, v11.Y, scaled - i)
        Dim z As Double = SampleCubic(v00.Z, v0.Z, v1.Z, v11.Z, scaled - i)
        Return New Rhino.Geometry.Point3d(x, y, z)
      Case Interpolation.Catmull
        Dim v00 As Rhino.Geometry.Point3d
        Dim v0 As Rhino.Geometry.Point3d = values(i)
        Dim v1 As Rhino.Geometry.Point3d = values(i + 1)
        Dim v11 As Rhino.Geometry.Point3d
        If i <= 0 Then
          v00 = v0 - (v1 - v0)
        Else
          v00 = values(i - 1)
        End If
        If i >= length - 1 Then
          v11 = v1 - (v0 - v1)
        Else
          v11 = values(i + 2)
        End If

        Dim x As Double = SampleCatmull(v00.X, v0.X, v1.X, v11.X, scaled - i)
        Dim y As Double = SampleCatmull(v00.Y, v0.Y, v1.Y, v11.Y, scaled - i)
        Dim z As Double = SampleCatmull(v00.Z, v0.Z, v1.Z, v11.Z, scaled - i)
        Return New Rhino.Geometry.Point3d(x, y, z)
      Case Else
        '--- control should not get here ---
        Return Rhino.Geometry.Point3d.Origin
    End Select
  End Function
  ''' <summary>
  ''' Same steps as the point overload on X, Y and Z; here the mirrored neighbours come from plain
  ''' vector subtraction.
  ''' </summary>
  Private Function Interpolate(values As List(Of Rhino.Geometry.Vector3d), parameter As Double) As Rhino.Geometry.Vector3d
    Dim length As Integer = values.Count - 1
    Dim scaled As Double = parameter * length
    Dim i As Integer = Convert.ToInt32(Math.Floor(scaled))
    If i < 0 Then Return values(0)
    If i >= length Then Return values(length)

    Select Case m_algorithm
      Case Interpolation.Block
        Dim v0 As Rhino.Geometry.Vector3d = values(i)
        Dim v1 As Rhino.Geometry.Vector3d = values(i + 1)

        Dim x As Double = SampleBlock(v0.X, v1.X, scaled - i)
        Dim y As Double = SampleBlock(v0.Y, v1.Y, scaled - i)
        Dim z As Double = SampleBlock(v0.Z, v1.Z, scaled - i)
        Return New Rhino.Geometry.Vector3d(x, y, z)
      Case Interpolation.Linear
        Dim v0 As Rhino.Geometry.Vector3d = values(i)
        Dim v1 As Rhino.Geometry.Vector3d = values(i + 1)

        Dim x As Double = SampleLinear(v0.X, v1.X, scaled - i)
        Dim y As Double = SampleLinear(v0.Y, v1.Y, scaled - i)
        Dim z As Double = SampleLinear(v0.Z, v1.Z, scaled - i)
        Return New Rhino.Geometry.Vector3d(x, y, z)
      Case Interpolation.Cubic
        Dim v00 As Rhino.Geometry.Vector3d
        Dim v0 As Rhino.Geometry.Vector3d = values(i)
        Dim v1 As Rhino.Geometry.Vector3d = values(i + 1)
        Dim v11 As Rhino.Geometry.Vector3d
        If i <= 0 Then
          v00 = v0 - (v1 - v0)
        Else
          v00 = values(i - 1)
        End If
        If i >= length - 1 Then
          v11 = v1 - (v0 - v1)
        Else
          v11 = values(i + 2)
        End If

        Dim x As Double = SampleCubic(v00.X, v0.X, v1.X, v11.X, scaled - i)
        Dim y As Double = SampleCubic(v00.Y, v0.Y, v1.Y, v11.Y, scaled - i)
        Dim z As Double = SampleCubic(v00.Z, v0.Z, v1.Z, v11.Z, scaled - i)
        Return New Rhino.Geometry.Vector3d(x, y, z)
      Case Interpolation.Catmull
        Dim v00 As Rhino.Geometry.Vector3d
        Dim v0 As Rhino.Geometry.Vector3d = values(i)
        Dim v1 As Rhino.Geometry.Vector3d = values(i + 1)
        Dim v11 As Rhino.Geometry.Vector3d
        If i <= 0 Then
          v00 = v0 - (v1 - v0)
        Else
          v00 = values(i - 1)
        End If
        If i >= length - 1 Then
          v11 = v1 - (v0 - v1)
        Else
          v11 = values(i + 2)
        End If

        Dim x As Double = SampleCatmull(v00.X, v0.X, v1.X, v11.X, scaled - i)
        Dim y As Double = SampleCatmull(v00.Y, v0.Y, v1.Y, v11.Y, scaled - i)
        Dim z As Double = SampleCatmull(v00.Z, v0.Z, v1.Z, v11.Z, scaled - i)
        Return New Rhino.Geometry.Vector3d(x, y, z)
      Case Else
        '--- control should not get here ---
        Return Rhino.Geometry.Vector3d.Zero
    End Select
  End Function
  ''' <summary>
  ''' T0 and T1 are sampled separately, so each end of the result follows its own sequence of
  ''' values.
  ''' </summary>
  Private Function Interpolate(values As List(Of Rhino.Geometry.Interval), parameter As Double) As Rhino.Geometry.Interval
    Dim length As Integer = values.Count - 1
    Dim scaled As Double = parameter * length
    Dim i As Integer = Convert.ToInt32(Math.Floor(scaled))
    If i < 0 Then Return values(0)
    If i >= length Then Return values(length)

    Select Case m_algorithm
      Case Interpolation.Block
        Dim v0 As Rhino.Geometry.Interval = values(i)
        Dim v1 As Rhino.Geometry.Interval = values(i + 1)

        Dim t0 As Double = SampleBlock(v0.T0, v1.T0, scaled - i)
        Dim t1 As Double = SampleBlock(v0.T1, v1.T1, scaled - i)
        Return New Rhino.Geometry.Interval(t0, t1)
      Case Interpolation.Linear
        Dim v0 As Rhino.Geometry.Interval = values(i)
        Dim v1 As Rhino.Geometry.Interval = values(i + 1)

        Dim t0 As Double = SampleLinear(v0.T0, v1.T0, scaled - i)
        Dim t1 As Double = SampleLinear(v0.T1, v1.T1, scaled - i)
        Return New Rhino.Geometry.Interval(t0, t1)
      Case Interpolation.Cubic
        Dim v00 As Rhino.Geometry.Interval
        Dim v0 As Rhino.Geometry.Interval = values(i)
        Dim v1 As Rhino.Geometry.Interval = values(i + 1)
        Dim v11 As Rhino.Geometry.Interval
        If i <= 0 Then
          ' The mirrored neighbour is built end by end: for intervals 0 to 1 then 2 to 4 it is -2
          ' to -2.
          v00 = New Rhino.Geometry.Interval(v0.T0 - (v1.T0 - v0.T0), v0.T1 - (v1.T1 - v0.T1))
        Else
          v00 = values(i - 1)
        End If
        If i >= length - 1 Then
          v11 = New Rhino.Geometry.Interval(v1.T0 - (v0.T0 - v1.T0), v1.T1 - (v0.T1 - v1.T1))
        Else
          v11 = values(i + 2)
        End If

        Dim t0 As Double = SampleCubic(v00.T0, v0.T0, v1.T0, v11.T0, scaled - i)
        Dim t1 As Double = SampleCubic(v00.T1, v0.T1, v1.T1, v11.T1, scaled - i)
        Return New Rhino.Geometry.Interval(t0, t1)
      Case Interpolation.Catmull
        Dim v00 As Rhino.Geometry.Interval
        Dim v0 As Rhino.Geometry.Interval = values(i)
        Dim v1 As Rhino.Geometry.Interval = values(i + 1)
        Dim v11 As Rhino.Geometry.Interval
        If i <= 0 Then
          v00 = New Rhino.Geometry.Interval(v0.T0 - (v1.T0 - v0.T0), v0.T1 - (v1.T1 - v0.T1))
        Else
          v00 = values(i - 1)
        End If
        If i >= length - 1 Then
          v11 = New Rhino.Geometry.Interval(v1.T0 - (v0.T0 - v1.T0), v1.T1 - (v0.T1 - v1.T1))
        Else
          v11 = values(i + 2)
        End If

        Dim t0 As Double = SampleCatmull(v00.T0, v0.T0, v1.T0, v11.T0, scaled - i)
        Dim t1 As Double = SampleCatmull(v00.T1, v0.T1, v1.T1, v11.T1, scaled - i)
        Return New Rhino.Geometry.Interval(t0, t1)
      Case Else
        '--- control should not get here ---
        Return New Rhino.Geometry.Interval(0, 0)
    End Select
  End Function
  ''' <summary>
  ''' Alpha, red, green and blue are each sampled as doubles and packed back through Col, which
  ''' rounds and clamps them.
  ''' </summary>
  Private Function Interpolate(values As List(Of System.Drawing.Color), parameter As Double) As System.Drawing.Color
    Dim length As Integer = values.Count - 1
    Dim scaled As Double = parameter * length
    Dim i As Integer = Convert.ToInt32(Math.Floor(scaled))
    If i < 0 Then Return values(0)
    If i >= length Then Return values(length)

    Select Case m_algorithm
      Case Interpolation.Block
        Dim v0 As System.Drawing.Color = values(i)
        Dim v1 As System.Drawing.Color = values(i + 1)
        Dim a As Double = SampleBlock(v0.A, v1.A, scaled - i)
        Dim r As Double = SampleBlock(v0.R, v1.R, scaled - i)
        Dim g As Double = SampleBlock(v0.G, v1.G, scaled - i)
        Dim b As Double = SampleBlock(v0.B, v1.B, scaled - i)
        Return Col(a, r, g, b)
      Case Interpolation.Linear
        Dim v0 As System.Drawing.Color = values(i)
        Dim v1 As System.Drawing.Color = values(i + 1)
        Dim a As Double = SampleLinear(v0.A, v1.A, scaled - i)
        Dim r As Double = SampleLinear(v0.R, v1.R, scaled - i)
        Dim g As Double = SampleLinear(v0.G, v1.G, scaled - i)
        Dim b As Double = SampleLinear(v0.B, v1.B, scaled - i)
        Return Col(a, r, g, b)
      Case Interpolation.Cubic
        Dim v0 As System.Drawing.Color = values(i)
        Dim vm As System.Drawing.Color
        Dim v1 As System.Drawing.Color = values(i + 1)
        Dim vp As System.Drawing.Color
        If i <= 0 Then
          ' Colours repeat the end sample rather than mirroring it, so at the list ends the outer
          ' neighbour equals the end colour; for Catmull this makes the start slope (v1 - v0) / 2.
          vm = v0
        Else
          vm = values(i - 1)
        End If
        If i >= length - 1 Then
          vp = v1
        Else
          vp = values(i + 2)
        End If
        Dim a As Double = SampleCubic(vm.A, v0.A, v1.A, vp.A, scaled - i)
        Dim r As Double = SampleCubic(vm.R, v0.R, v1.R, vp.R, scaled - i)
        Dim g As Double = SampleCubic(vm.G, v0.G, v1.G, vp.G, scaled - i)
        Dim b As Double = SampleCubic(vm.B, v0.B, v1.B, vp.B, scaled - i)
        Return Col(a, r, g, b)
      Case Interpolation.Catmull
        Dim v0 As System.Drawing.Color = values(i)
        Dim vm As System.Drawing.Color
        Dim v1 As System.Drawing.Color = values(i + 1)
        Dim vp As System.Drawing.Color
        If i <= 0 Then
          vm = v0
        Else
          vm = values(i - 1)
        End If
        If i >= length - 1 Then
          vp = v1
        Else
          vp = values(i + 2)
        End If
        Dim a As Double = SampleCatmull(vm.A, v0.A, v1.A, vp.A, scaled - i)
        Dim r As Double = SampleCatmull(vm.R, v0.R, v1.R, vp.R, scaled - i)
        Dim g As Double = SampleCatmull(vm.G, v0.G, v1.G, vp.G, scaled - i)
        Dim b As Double = SampleCatmull(vm.B, v0.B, v1.B, vp.B, scaled - i)
        Return Col(a, r, g, b)
      Case Else
        '--- control should not get here ---
        Return Drawing.Color.Transparent
    End Select
  End Function
  ''' <summary>
  ''' Cubic and Catmull can overshoot the channel range, so each value is rounded (halves to even)
  ''' and clamped to 0..255 before Color.FromArgb, which rejects values outside that range: 262.7
  ''' becomes 255 and -3.2 becomes 0.
  ''' </summary>
  Private Function Col(a As Double, r As Double, g As Double, b As Double) As System.Drawing.Color
    Dim ia As Integer = Math.Min(Math.Max(Convert.ToInt32(a), 0), 255)
    Dim ir As Integer = Math.Min(Math.Max(Convert.ToInt32(r), 0), 255)
    Dim ig As Integer = Math.Min(Math.Max(Convert.ToInt32(g), 0), 255)
    Dim ib As Integer = Math.Min(Math.Max(Convert.ToInt32(b), 0), 255)

    Return Drawing.Color.FromArgb(ia, ir, ig, ib)
  End Function

  Protected Overrides Sub AppendAdditionalComponentMenuItems(menu As System.Windows.Forms.ToolStripDropDown)
    ' Each item is checked when it matches m_algorithm, so the menu shows the current scheme;
    ' clicks go to the handlers below.
    Dim m_block As ToolStripMenuItem = Menu_AppendItem(menu, "Block", AddressOf Menu_BlockClicked, True, (m_algorithm = Interpolation.Block))
    Dim m_linear As ToolStripMenuItem = Menu_AppendItem(menu, "Linear", AddressOf Menu_LinearClicked, True, (m_algorithm = Interpolation.Linear))
    Dim m_cubic As ToolStripMenuItem = Menu_AppendItem(menu, "Cubic", AddressOf Menu_CubicClicked, True, (m_algorithm = Interpolation.Cubic))
    Dim m_catmull As ToolStripMenuItem = Menu_AppendItem(menu, "Catmull", AddressOf Menu_CatmullClicked, True, (m_algorithm = Interpolation.Catmull))

    m_block.ToolTipText = "Block interpolation takes on the value of the nearest sample point"
    m_linear.ToolTipText = "Linear interpolation blends between adjacent sample points with constant speed"
    m_cubic.ToolTipText = "Cubic interpolation blends between sample points with smooth continuity across samples"
    m_catmull.ToolTipText = "Catmull interpolation is similar to Cubic but overshoots less between samples"
  End Sub

  ''' <summary>
  ''' Clicking the current scheme does nothing. Otherwise the undo record is taken before
  ''' m_algorithm changes, so undo restores the old scheme. Then the label is refreshed and
  ''' ExpireSolution(True) recomputes with the new scheme. The other three handlers follow the same
  ''' order.
  ''' </summary>
  Private Sub Menu_BlockClicked(sender As Object, e As EventArgs)
    If m_algorithm = Interpolation.Block Then Return

    RecordUndoEvent("Interpolation Algorithm")
    m_algorithm = Interpolation.Block
    UpdateMessage()
    ExpireSolution(True)
  End Sub
  Private Sub Menu_LinearClicked(sender As Object, e As EventArgs)
    If m_algorithm = Interpolation.Linear Then Return

    RecordUndoEvent("Interpolation Algorithm")
    m_algorithm = Interpolation.Linear
    UpdateMessage()
    ExpireSolution(True)
  End Sub
  Private Sub Menu_CubicClicked(sender As Object, e As EventArgs)
    If m_algorithm = Interpolation.Cubic Then Return

    RecordUndoEvent("Interpolation Algorithm")
    m_algorithm = Interpolation.Cubic
    UpdateMessage()
    ExpireSolution(True)
  End Sub
  Private Sub Menu_CatmullClicked(sender As Object, e As EventArgs)
    If m_algorithm = Interpolation.Catmull Then Return

    RecordUndoEvent("Interpolation Algorithm")
    m_algorithm = Interpolation.Catmull
    UpdateMessage()
    ExpireSolution(True)
  End Sub

  ''' <summary>
  ''' Message is the text Grasshopper shows under the component; Case Else clears it.
  ''' </summary>
  Private Sub UpdateMessage()
    Select Case m_algorithm
      Case Interpolation.Block
        Me.Message = "Block"
      Case Interpolation.Linear
        Me.Message = "Linear"
      Case Interpolation.Cubic
        Me.Message = "Cubic"
      Case Interpolation.Catmull
        Me.Message = "Catmull"
      Case Else
        Me.Message = Nothing
    End Select
  End Sub

  ''' <summary>
  ''' The scheme is saved as its enum number under the key "Interpolation", alongside the base
  ''' component data.
  ''' </summary>
  Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
    writer.SetInt32("Interpolation", m_algorithm)
    Return MyBase.Write(writer)
  End Function
  Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
    ' Resetting to Linear first means any stored number other than 1, 3 or 4, including 2, ends as
    ' Linear; UpdateMessage then shows the loaded scheme.
    m_algorithm = Interpolation.Linear
    Select Case reader.GetInt32("Interpolation")
      Case Interpolation.Block : m_algorithm = Interpolation.Block
      Case Interpolation.Cubic : m_algorithm = Interpolation.Cubic
      Case Interpolation.Catmull : m_algorithm = Interpolation.Catmull
    End Select

    UpdateMessage()

    Return MyBase.Read(reader)
  End Function
End Class
End Namespace
