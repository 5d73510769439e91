' Generates seeded pseudo random numbers inside a numeric interval. Two components share the
' algorithm: a hidden older one that takes an Integers input, and a current one that keeps the
' integer choice as a stored value toggled from its context menu. Both build a new System.Random
' from the seed on each solve and scale NextDouble into the interval. Both also subscribe to the
' prudery level setting so their icon can be rebuilt when it changes.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Imports Grasshopper
Imports Grasshopper.GUI
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports Rhino.Geometry

Namespace FunctionComponents
Public Class Component_Random_OBSOLETE
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_Random_OBSOLETE" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Random", "Random", _
               "Generate a list of pseudo random numbers.", _
               "Sets", "Sequence")

    ' Attach the prudery level changed event to this local class.
    AddHandler CentralSettings.PruderyLevelChanged, AddressOf PruderyLevelChanged
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    ' Init code goes to input index 1, the Number of values.
    Me.AssignInitCodeToInputParameter(1, code)
  End Sub 'SetInitCode
#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddIntervalParameter("Range", "R", _
                                  "Domain of random numeric range", GH_ParamAccess.item, _
                                  New Interval(0.0, 1.0))
    pManager.AddIntegerParameter("Number", "N", _
                                 "Number of random values", GH_ParamAccess.item, _
                                 1)
    pManager.AddIntegerParameter("Seed", "S", _
                                 "Seed of random engine", GH_ParamAccess.item, _
                                 2)
    pManager.AddBooleanParameter("Integers", "I", _
                                 "Limit to integers only", GH_ParamAccess.item, _
                                 False)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddNumberParameter("Range", "R", _
                                "Range of random numbers", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    Dim n As Integer = Nothing
    Dim rng As Interval = Nothing

    If Not DA.GetData(0, rng) Then Return
    If Not DA.GetData(1, n) Then Return

    Dim seed As Integer = Nothing
    Dim ints As Boolean = Nothing

    If Not DA.GetData(2, seed) Then Return
    If Not DA.GetData(3, ints) Then Return

    ' An invalid interval or a count below one ends the solve with no output.
    If rng.IsValid AndAlso n > 0 Then
      ' Putting the interval in increasing order makes T0 the lower end and Length non-negative,
      ' so a domain from 6 to 2 is treated as 2 to 6.
      rng.MakeIncreasing()

      Dim output As New List(Of GH_Number)
      ' A fresh engine per solve means the same seed reproduces the same sequence.
      Dim rng_engine As New System.Random(seed)

      For i As Integer = 1 To n
        Dim u As Double = rng_engine.NextDouble()
        ' NextDouble returns a value in [0, 1), so t runs from T0 up to but not including T1; with
        ' interval 2 to 6 and u = 0.25, t = 2 + 0.25 * 4 = 3.
        Dim t As Double = rng.T0 + u * rng.Length

        ' Convert.ToInt32 rounds halves to the even integer, so 2.5 becomes 2 and 3.5 becomes 4;
        ' the result is still output as a GH_Number.
        If ints Then t = Convert.ToInt32(t)

        output.Add(New GH_Number(t))
      Next i

      DA.SetDataList(0, output)
    End If
  End Sub

#End Region

#Region " GH_DocumentObject Methods "

  Public Overrides ReadOnly Property Exposure() As GH_Exposure
    Get
      ' Hidden exposure keeps this class out of the component toolbar.
      Return GH_Exposure.hidden
    End Get
  End Property

  Protected Overrides ReadOnly Property Icon() As Bitmap
    Get
      ' The three listed prudery levels get the standard icon; any other level gets the alternate
      ' safe icon.
      Select Case CentralSettings.PruderyLevel
        Case GH_PruderyFilter.kid_safe, GH_PruderyFilter.all_ages, GH_PruderyFilter.adults_only
          Return My.Resources.Random_24x24
        Case Else
          Return My.Resources.Random_Safe__24x24
      End Select
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{B7E4E0EF-A01D-48c4-93BE-2A12D4417E22}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " The number sequence is unique but stable for each seed value. If you do not like a random distribution, try different seed values."
    End Get
  End Property

  ''' <summary>
  ''' Dropping the cached icon makes Icon be read again under the new level. The layout is then
  ''' expired and a canvas regen scheduled so the change shows; each step is skipped when there is
  ''' no attributes object or active canvas.
  ''' </summary>
  Private Sub PruderyLevelChanged()
    ' Update our icon cache.
    Me.DestroyIconCache()
    If Attributes IsNot Nothing Then Attributes.ExpireLayout()
    If Instances.ActiveCanvas IsNot Nothing Then Instances.ActiveCanvas.ScheduleRegen(50)
  End Sub

#End Region
End Class 'Component_Random_OBSOLETE


''' <summary>
''' Current random component. The integer choice is a stored value named Integers, toggled from the
''' context menu and shown as the component message. The output is generic so it can carry
''' GH_Integer or GH_Number items.
''' </summary>
Public Class Component_Random
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_Random" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Random", "Random", _
               "Generate a list of pseudo random numbers.", _
               "Sets", "Sequence")

    ' Attach the prudery level changed event to this local class.
    AddHandler CentralSettings.PruderyLevelChanged, AddressOf PruderyLevelChanged
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    Me.AssignInitCodeToInputParameter(1, code)
  End Sub 'SetInitCode
#End Region

#Region " GH_DocumentObject Methods "

  Protected Overrides ReadOnly Property Icon() As Bitmap
    Get
      Select Case CentralSettings.PruderyLevel
        Case GH_PruderyFilter.kid_safe, GH_PruderyFilter.all_ages, GH_PruderyFilter.adults_only
          Return My.Resources.Random_24x24
        Case Else
          Return My.Resources.Random_Safe__24x24
      End Select
    End Get
  End Property

  Public Overrides ReadOnly Property Exposure() As GH_Exposure
    Get
      Return GH_Exposure.tertiary
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{2AB17F9A-D852-4405-80E1-938C5E57E78D}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " The number sequence is unique but stable for each seed value. If you do not like a random distribution, try different seed values."
    End Get
  End Property

  Private Sub PruderyLevelChanged()
    ' Update our icon cache.
    Me.DestroyIconCache()
    If Attributes IsNot Nothing Then Attributes.ExpireLayout()
    If Instances.ActiveCanvas IsNot Nothing Then Instances.ActiveCanvas.ScheduleRegen(50)
  End Sub

#End Region

#Region " GH_Component Methods "
  ''' <summary>
  ''' Integer setting cached for the duration of one solution.
  ''' </summary>
  Private m_integerCache As Boolean

  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddIntervalParameter("Range", "R", _
                                  "Domain of random numeric range", GH_ParamAccess.item, _
                                  New Interval(0.0, 1.0))
    pManager.AddIntegerParameter("Number", "N", _
                                 "Number of random values", GH_ParamAccess.item, _
                                 1)
    pManager.AddIntegerParameter("Seed", "S", _
                                 "Seed of random engine", GH_ParamAccess.item, _
                                 2)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddGenericParameter("Random", "R", _
                                 "Random numbers", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    ' Iteration 0 is the first pass of a solution; the flag read here then serves every later
    ' iteration of that solution.
    If DA.Iteration = 0 Then
      m_integerCache = GetValue("Integers", False)
    End If

    Dim n As Integer = Nothing
    Dim rng As Interval = Nothing

    If Not DA.GetData(0, rng) Then Return
    If Not DA.GetData(1, n) Then Return

    Dim seed As Integer = Nothing

    If Not DA.GetData(2, seed) Then Return

    If rng.IsValid AndAlso n > 0 Then
      rng.MakeIncreasing()

      Dim output As New List(Of IGH_Goo)
      Dim rng_engine As New System.Random(seed)

      For i As Integer = 1 To n
        Dim u As Double = rng_engine.NextDouble()
        Dim t As Double = rng.T0 + u * rng.Length
        Dim g As IGH_Goo = Nothing

        ' With integers on, t is rounded by Convert.ToInt32, halves to even, and wrapped as
        ' GH_Integer; otherwise it stays a GH_Number.
        If m_integerCache Then
          g = New GH_Integer(Convert.ToInt32(t))
        Else
          g = New GH_Number(t)
        End If

        output.Add(g)
      Next i

      DA.SetDataList(0, output)
    End If
  End Sub

  Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)
    ' Create a checkbox menu item.
    Dim integervalues As ToolStripMenuItem
    integervalues = GH_DocumentObject.Menu_AppendItem(menu, "Integer Numbers", _
                                                      AddressOf Menu_IntegersClicked, _
                                                      True, GetValue("Integers", False))
    integervalues.ToolTipText = "When checked, only integers are outputted"
  End Sub

  Private Sub Menu_IntegersClicked(ByVal sender As Object, ByVal e As EventArgs)
    ' The undo record is taken before the value flips so undo restores the previous setting;
    ' ExpireSolution(True) then recomputes with the new one.
    RecordUndoEvent("Random Integers")
    SetValue("Integers", Not GetValue("Integers", False))
    ExpireSolution(True)
  End Sub

  ''' <summary>
  ''' Runs when stored values change, so the Integers message appears or clears on the component
  ''' whenever the toggle flips.
  ''' </summary>
  Protected Overrides Sub ValuesChanged()
    If GetValue("Integers", False) Then
      Message = "Integers"
    Else
      Message = Nothing
    End If
  End Sub

#End Region
End Class 'Component_Random
End Namespace
