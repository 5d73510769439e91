' Two Grasshopper components average list input. The hidden obsolete one takes plain numbers and
' writes arithmetic, geometric and harmonic means to three outputs, each solved in its own pass
' over the same filtered list. A failing geometric pass jumps straight to the harmonic one. The
' current one takes generic items and first scans them for one collection type that every non-null
' item can be read as. It then sums in that type and divides by the count of non-null items,
' averaging colours per ARGB channel and rebuilding them through ColourUtil.ColourFromARGB.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports System.Windows.Forms
Imports MathComponents.ColourComponents

Namespace OperatorComponents

  Public Class Component_Average_OBSOLETE
    Inherits GH_Component

#Region "Component Info"
    Public Sub New()
      MyBase.New("Mean", "Mean", "Solves statistical means and averages for a set of numbers", "Scalar", "Util")
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return My.Resources.Average_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{0BB7682F-333C-4bb7-B6FE-91ED2C886100}")
      End Get
    End Property
#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Input", "I", "Input values for mean calculation", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Arithmetic mean", "AM", "Arithmetic mean (average) of all input values", GH_ParamAccess.item)
      pManager.AddNumberParameter("Geometric mean", "GM", "Geometric mean of all input values", GH_ParamAccess.item)
      pManager.AddNumberParameter("Harmonic mean", "HM", "Harmonic mean of all input values", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      ' Input data
      Dim inputData As New List(Of GH_Number)
      If (Not DA.GetDataList(0, inputData)) Then Return
      ' Empty items are skipped, and count for none of the means.
      inputData.RemoveAll(Function(n) n Is Nothing)
      If (inputData.Count = 0) Then Return

      ' Solve arithmetic mean
      Dim sum As Double = 0
      For Each number In inputData
        sum += number.Value
      Next
      ' The arithmetic mean is set before the other passes, so it still reaches output 0 when a
      ' later mean fails.
      DA.SetData(0, sum / inputData.Count)

      ' Solve geometric mean
      sum = 0R
      ' The geometric mean is exp of the mean of natural logs: for 2 and 8, (ln 2 + ln 8) / 2 = ln
      ' 4, giving 4.
      For Each number In inputData
        ' Logs need positive values, so the first zero or negative leaves output 1 unset and jumps
        ' past it to the harmonic mean.
        If (number.Value <= 0R) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Geometric mean cannot be solved for sets containing zeroes or negatives.")
          GoTo SolveHarmonicMean
        Else
          sum += Math.Log(number.Value)
        End If
      Next
      DA.SetData(1, Math.Exp(sum / inputData.Count))

      ' Solve harmonic mean
SolveHarmonicMean:
      sum = 0R
      For Each number In inputData
        ' Values below this threshold, zero and negatives included, end the component with a
        ' warning and leave output 2 unset; outputs already set keep their values.
        If (number.Value < 4.94E-321) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Harmonic mean cannot be solved for sets containing zeroes or negatives.")
          Return
        Else
          sum += 1R / number.Value
        End If
      Next
      ' Count over the sum of reciprocals: for 1 and 3 the sum is 4/3, so the mean is 2 / (4/3) =
      ' 1.5.
      DA.SetData(2, inputData.Count / sum)

    End Sub
  End Class

  Public Class Component_Average
    Inherits GH_Component

#Region "Component Info"
    Public Sub New()
      MyBase.New("Average", "Avr", "Solve the arithmetic average for a set of items", "Maths", "Util")
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return My.Resources.Average_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{7986486C-621A-48fb-8F27-A28A22C91CC9}")
      End Get
    End Property
#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Input", "I", "Input values for averaging", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Arithmetic mean", "AM", "Arithmetic mean (average) of all input values", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      ' Input data
      Dim inputData As New List(Of IGH_QuickCast)
      If (Not DA.GetDataList(0, inputData)) Then Return
      ' An empty list gives no output.
      If (inputData.Count = 0) Then Return

      ' Determine whether the input data can be handled individually
      Dim numbersOnly As Boolean = True
      Dim complexOnly As Boolean = True
      Dim pointsOnly As Boolean = True
      Dim vectorsOnly As Boolean = True
      Dim coloursOnly As Boolean = True

      ' Each flag stays True while every non-null item seen so far still fits that collection
      ' type; each case clears the flags of the collections its type cannot join. Types without a
      ' case change no flag.
      For i = 0 To inputData.Count - 1
        If (inputData(i) Is Nothing) Then Continue For

        Select Case (inputData(i).QC_Type)
          ' Booleans, integers and numbers leave complexOnly set, so a list mixing them with
          ' complex values is still averaged as complex.
          Case GH_QuickCastType.bool, GH_QuickCastType.int, GH_QuickCastType.num
            pointsOnly = False
            vectorsOnly = False
            coloursOnly = False
          Case GH_QuickCastType.complex
            numbersOnly = False
            pointsOnly = False
            vectorsOnly = False
            coloursOnly = False
          ' Points leave vectorsOnly set, so a mix of points and vectors falls through to the
          ' vector branch, while a pure point list is caught first by pointsOnly.
          Case GH_QuickCastType.pt
            numbersOnly = False
            complexOnly = False
            coloursOnly = False
          Case GH_QuickCastType.vec
            numbersOnly = False
            complexOnly = False
            pointsOnly = False
            coloursOnly = False
          Case GH_QuickCastType.col
            numbersOnly = False
            complexOnly = False
            pointsOnly = False
            vectorsOnly = False
        End Select
        ' The scan stops at the first item that leaves no flag set.
        If (Not numbersOnly AndAlso Not complexOnly AndAlso Not pointsOnly AndAlso Not vectorsOnly AndAlso Not coloursOnly) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Averaging requires lists of identical data types")
          Return
        End If
      Next

      ' Handle collection
      If (numbersOnly) Then
        ' Branches are tested from the narrowest type outward, so a pure number list is averaged
        ' as numbers even though complexOnly is still True. A list of only nulls keeps every flag,
        ' enters this branch and ends at count zero with no output.
        Dim sum As Double = 0
        Dim count As Integer = 0
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          sum += inputData(i).QC_Num
          count += 1
        Next
        If (count = 0) Then Return
        DA.SetData(0, sum / count)

      ElseIf (complexOnly) Then
        Dim sum As Complex = Complex.Zero
        Dim count As Integer = 0
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          sum += inputData(i).QC_Complex
          count += 1
        Next
        If (count = 0) Then Return
        DA.SetData(0, sum / CDbl(count))

      ElseIf (pointsOnly) Then
        Dim sum As Point3d = Point3d.Origin
        Dim count As Integer = 0
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          sum += inputData(i).QC_Pt
          count += 1
        Next
        If (count = 0) Then Return
        ' Dividing the summed point by the count gives the centroid: for (0,0,0) and (2,4,0) that
        ' is (1,2,0).
        DA.SetData(0, sum / CDbl(count))

      ElseIf (vectorsOnly) Then
        Dim sum As Vector3d = Vector3d.Zero
        Dim count As Integer = 0
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          sum += inputData(i).QC_Vec
          count += 1
        Next
        If (count = 0) Then Return
        DA.SetData(0, sum / CDbl(count))

      ElseIf (coloursOnly) Then
        ' Channels are summed as integers, each contributing 0 to 255 per item.
        Dim sum_a As Integer = 0
        Dim sum_r As Integer = 0
        Dim sum_g As Integer = 0
        Dim sum_b As Integer = 0
        Dim count As Integer = 0
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          Dim col As Color = inputData(i).QC_Col
          sum_a += col.A
          sum_r += col.R
          sum_g += col.G
          sum_b += col.B
          count += 1
        Next
        If (count = 0) Then Return
        ' In VB, / is floating-point division, and Convert.ToInt32 rounds halves to even: alpha
        ' values 255 and 0 average 127.5 and become 128.
        DA.SetData(0, ColourUtil.ColourFromARGB(Convert.ToInt32(sum_a / count), Convert.ToInt32(sum_r / count), Convert.ToInt32(sum_g / count), Convert.ToInt32(sum_b / count)))

      End If
    End Sub
  End Class
End Namespace
