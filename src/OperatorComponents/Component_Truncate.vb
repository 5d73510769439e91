' Two components that drop the smallest and largest values of a list. Both sort the input and cut
' from each end a count equal to the truncation factor times half the list length, rounded by
' Convert.ToInt32. The hidden obsolete one takes plain numbers. The current one takes generic
' items, parses text as expressions, and keeps integer lists as integers while working in doubles
' otherwise. A factor of 1 or more gives no output in either.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents

  Public Class Component_Truncate_OBSOLETE
    Inherits GH_Component

#Region "Component Info"
    Public Sub New()
      MyBase.New("Truncate", "Trunc", "Perform truncation of numerical extremes", "Scalar", "Util")
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return My.Resources.BoxPlot_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{A8DE2000-073D-412d-A0B2-3A4894BA71F8}")
      End Get
    End Property
#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Input", "I", "Input values for mass addition", GH_ParamAccess.list)
      pManager.AddNumberParameter("Truncation factor", "t", "Truncation factor. Must be between 0.0 (no trucation) and 1.0 (full truncation)", GH_ParamAccess.item, 0)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Result", "T", "Truncated set", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim inputData As New List(Of GH_Number)
      Dim truncFac As GH_Number = Nothing
      If (Not DA.GetDataList(0, inputData)) Then Return
      If (Not DA.GetData(1, truncFac)) Then Return

      If (inputData.Count = 0) Then Return

      ' The sort works on this copy rather than on the list filled by GetDataList.
      Dim numbers As New List(Of GH_Number)(inputData.Count)
      numbers.AddRange(inputData)

      Dim t As Double = truncFac.Value
      ' t is clamped to the range 0 to 1 before use.
      t = Math.Max(t, 0.0)
      t = Math.Min(t, 1.0)
      If (t = 1.0) Then Return

      ' Isolate the argument: truncate t*0.5 number of items from the top and bottom
      Dim truncationCount As Integer = Convert.ToInt32(t * 0.5 * numbers.Count)
      ' Convert.ToInt32 rounds halves to even: t = 0.5 with 10 items gives 2.5, so 2 items are cut
      ' from each end.
      numbers.Sort()

      Dim truncatedNumbers As New List(Of GH_Number)
      ' Filter out exteme numbers on either side
      For i As Integer = truncationCount To numbers.Count - 1 - truncationCount
        ' For 10 items and a count of 2 this keeps sorted indices 2 to 7, six items.
        truncatedNumbers.Add(numbers(i))
      Next

      DA.SetDataList(0, truncatedNumbers)

    End Sub
  End Class

  Public Class Component_Truncate
    Inherits GH_Component

#Region "Component Info"
    Public Sub New()
      MyBase.New("Truncate", "Trunc", "Perform truncation of numerical extremes", "Maths", "Util")
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return My.Resources.BoxPlot_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary Or GH_Exposure.obscure
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{BD96F893-D57B-4f04-90D0-DCA0D72FF2F9}")
      End Get
    End Property
#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Input", "I", "Input values for truncation", GH_ParamAccess.list)
      pManager.AddNumberParameter("Truncation factor", "t", "Truncation factor. Must be between 0.0 (no trucation) and 1.0 (full truncation)", GH_ParamAccess.item, 0)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "T", "Truncated set", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim inputData As New List(Of IGH_QuickCast)
      Dim truncFac As Double = Double.NaN
      If (Not DA.GetDataList(0, inputData)) Then Return
      If (Not DA.GetData(1, truncFac)) Then Return

      If (inputData.Count = 0) Then Return

      ' NaN or infinite factors give no output; negative factors are treated as 0.
      If (Not Rhino.RhinoMath.IsValidDouble(truncFac)) Then Return
      If (truncFac <= 0) Then
        truncFac = 0
      End If
      If (truncFac >= 1) Then Return

      ' Determine whether the input data can be handled individually
      Dim integersOnly As Boolean = True
      Dim numbersOnly As Boolean = True

      For i = 0 To inputData.Count - 1
        If (inputData(i) Is Nothing) Then Continue For
        Select Case (inputData(i).QC_Type)
          ' Booleans and integers leave both flags set.
          Case GH_QuickCastType.bool, GH_QuickCastType.int
          Case GH_QuickCastType.num
            integersOnly = False
          Case GH_QuickCastType.text
            ' Text is parsed as an expression. An integer or double result replaces the item in
            ' inputData so later QC calls read the parsed value, and any other result rules the
            ' list out.
            Dim [variant] As Grasshopper.Kernel.Expressions.GH_Variant = GH_Convert.ParseExpression(inputData(i).QC_Text, True)
            If ([variant].Type = Grasshopper.Kernel.Expressions.GH_VariantType.int) Then
              inputData(i) = New GH_Integer([variant]._Int)
            ElseIf ([variant].Type = Grasshopper.Kernel.Expressions.GH_VariantType.[double]) Then
              inputData(i) = New GH_Number([variant]._Double)
              integersOnly = False
            Else
              integersOnly = False
              numbersOnly = False
            End If
          Case Else
            integersOnly = False
            numbersOnly = False
        End Select
        ' The scan stops at the first item that is neither an integer nor a number.
        If (Not integersOnly AndAlso Not numbersOnly) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Truncation requires lists of pure, non-complex numbers")
          Return
        End If
      Next

      If (integersOnly) Then
        Dim integers As New List(Of Integer)(inputData.Count)
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          integers.Add(inputData(i).QC_Int)
        Next

        ' low and high bound the kept half-open range of sorted indices. Since the factor is below
        ' 1, the rounded count never exceeds half the list, so low never passes high: 2 items at
        ' factor 0.9 give 0.9, rounded to 1, so low = high = 1 and the list is emptied.
        Dim truncationCount As Integer = Convert.ToInt32(truncFac * 0.5 * integers.Count)
        Dim low As Integer = truncationCount
        Dim high As Integer = integers.Count - truncationCount
        integers.Sort()
        ' The range is taken only when something is cut, that is when truncationCount is above
        ' zero.
        If (high - low < integers.Count) Then
          If (low = high) Then
            integers.Clear()
          Else
            integers = integers.GetRange(low, high - low)
          End If
        End If
        DA.SetDataList(0, integers)

      ElseIf (numbersOnly) Then
        ' Lists mixing integers with numbers land here and are read as doubles through QC_Num.
        Dim numbers As New List(Of Double)(inputData.Count)
        For i = 0 To inputData.Count - 1
          If (inputData(i) Is Nothing) Then Continue For
          numbers.Add(inputData(i).QC_Num)
        Next

        Dim truncationCount As Integer = Convert.ToInt32(truncFac * 0.5 * numbers.Count)
        Dim low As Integer = truncationCount
        Dim high As Integer = numbers.Count - truncationCount
        numbers.Sort()
        If (high - low < numbers.Count) Then
          If (low = high) Then
            numbers.Clear()
          Else
            numbers = numbers.GetRange(low, high - low)
          End If
        End If
        DA.SetDataList(0, numbers)
      End If
    End Sub
  End Class
End Namespace
