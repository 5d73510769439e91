' A component that turns a list into the differences between consecutive items. SolveInstance
' rejects nulls and unsupported types, picks one of three result types from the kinds of item
' seen, and hands the whole list to the matching Compute function. Each Compute function emits a
' zero first, then current minus previous for every later item, so the output has as many items as
' the input.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace OperatorComponents

  Public Class Component_RelativeDifferences
    Inherits GH_Component

#Region "Component Info"

    Public Sub New()
      MyBase.New("Relative Differences", "RelDif", "Compute relative differences for a list of data", "Maths", "Operators")
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return My.Resources.RelativeDifference_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{DD17D442-3776-40b3-AD5B-5E188B56BD4C}")
      End Get
    End Property

#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Values", "V", "List of data to operate on (numbers or points or vectors allowed)", GH_ParamAccess.list)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Differenced", "D", "Differences between consecutive items", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim inputData As New List(Of IGH_QuickCast)
      If (Not DA.GetDataList(0, inputData)) Then Return

      Dim dataAreNumbers As Boolean = False
      Dim dataAreIntegers As Boolean = False
      Dim dataAreVectors As Boolean = False

      ' A single null anywhere aborts the whole list.
      For Each datum As IGH_QuickCast In inputData
        If (datum Is Nothing) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Differences can only be computed for lists without empty elements")
          Return
        End If
        Select Case datum.QC_Type
          Case GH_QuickCastType.bool, GH_QuickCastType.int
            dataAreIntegers = True
          Case GH_QuickCastType.num
            dataAreNumbers = True
          Case GH_QuickCastType.pt, GH_QuickCastType.vec
            dataAreVectors = True
          Case Else
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Differences can only be computed for integers, numbers, points and vectors")
            Return
        End Select
      Next
      ' Integers may mix with numbers, but neither may mix with points or vectors.
      If (dataAreIntegers Or dataAreNumbers) Then
        If (dataAreVectors) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Differences can only be computed between data of the same basic type.")
          Return
        End If
      End If

      Dim outputData As List(Of IGH_Goo) = Nothing
      ' Numbers are tested before integers, so a list mixing the two is differenced as numbers
      ' through QC_Num; points and vectors both go through QC_Vec.
      If (dataAreNumbers) Then
        outputData = ComputeNumbers(inputData)
      ElseIf (dataAreIntegers) Then
        outputData = ComputeIntegers(inputData)
      ElseIf (dataAreVectors) Then
        outputData = ComputeVectors(inputData)
      End If

      ' With an empty list no flag is set, no branch runs and outputData stays Nothing.
      DA.SetDataList(0, outputData)
    End Sub

    Private Function ComputeIntegers(data As List(Of IGH_QuickCast)) As List(Of IGH_Goo)
      Dim differences As New List(Of IGH_Goo)

      ' The leading zero keeps output index i paired with input index i. data(0) is read unguarded
      ' because the caller gets here only after at least one item set a flag.
      differences.Add(New GH_Integer(0))
      Dim lastValue As Integer = data(0).QC_Int
      For i As Integer = 1 To data.Count - 1
        Dim currentValue As Integer = data(i).QC_Int
        ' For 3, 5, 4 the output is 0, 2, -1.
        differences.Add(New GH_Integer(currentValue - lastValue))
        lastValue = currentValue
      Next

      Return differences
    End Function

    Private Function ComputeNumbers(data As List(Of IGH_QuickCast)) As List(Of IGH_Goo)
      Dim differences As New List(Of IGH_Goo)

      differences.Add(New GH_Number(0R))
      Dim lastValue As Double = data(0).QC_Num
      For i As Integer = 1 To data.Count - 1
        Dim currentValue As Double = data(i).QC_Num
        differences.Add(New GH_Number(currentValue - lastValue))
        lastValue = currentValue
      Next

      Return differences
    End Function

    Private Function ComputeVectors(data As List(Of IGH_QuickCast)) As List(Of IGH_Goo)
      Dim differences As New List(Of IGH_Goo)

      ' Points are read as position vectors, so each result is the displacement from the previous
      ' point.
      differences.Add(New GH_Vector(Vector3d.Zero))
      Dim lastValue As Vector3d = data(0).QC_Vec
      For i As Integer = 1 To data.Count - 1
        Dim currentValue As Vector3d = data(i).QC_Vec
        differences.Add(New GH_Vector(currentValue - lastValue))
        lastValue = currentValue
      Next

      Return differences
    End Function

  End Class
End Namespace
