' Grasshopper component that outputs a list of Count evenly spaced dates or times from A to B.
' SolveInstance enforces a minimum count and classifies the pair with GH_Convert.GetTimeKind. It
' shifts the tick values for pure times or pure dates, interpolates in ticks with exact endpoints,
' and converts each result back to the matching kind. A mixed pair stops with an error.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace TimeComponents
Public Class Component_DateRange
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Date Range", "RDate", "Create a range of successive dates or times", "Math", "Time")
    End Sub

#Region "UI"
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.DateRange_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.secondary + GH_Exposure.hidden
        End Get
    End Property
#End Region

#Region "Identifiers"
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
        Get
            Return New System.Guid("{38A4E722-AD5A-4229-A170-E27AE1345538}")
        End Get
    End Property
#End Region

#Region "IO"
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddTimeParameter("Time A", "A", "First time", GH_ParamAccess.item)
        pManager.AddTimeParameter("Time B", "B", "Second time", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Count", "N", "Number of times to create between A and B", GH_ParamAccess.item, 10)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Range", "R", "Range of varying times between A and B.", GH_ParamAccess.list)
    End Sub
#End Region

#Region "Solve"
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim a, b As Date
        Dim count As Integer = 0

        If Not DA.GetData(0, a) Then Return
        If Not DA.GetData(1, b) Then Return
        If Not DA.GetData(2, count) Then Return

        ' Counts below 2 report an error but still continue, producing just A and B.
        If count < 2 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Count must be at least 2")
            count = 2
        End If
        ' count now holds the number of intervals. The loop runs 0 To count and so emits the
        ' original N values. For example, N = 10 gives 9 intervals and 10 dates.
        count -= 1

        Dim aTicks As Long = a.Ticks
        Dim bTicks As Long = b.Ticks

        ' A mixed pair aborts. Pure times are shifted down by 2 ticks and pure dates by 1 tick,
        ' and the conversion loop at the end reverses this.
        Dim timeKind = GH_Convert.GetTimeKind(a, b)
        Select Case timeKind
            Case GH_TimeKind.mixed
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Interpolation requires both A and B to represent pure times")
                Return
            Case GH_TimeKind.pure_time
                aTicks -= 2
                bTicks -= 2
            Case GH_TimeKind.pure_date
                aTicks -= 1
                bTicks -= 1
        End Select

        Dim result As New List(Of Date)

        For i As Integer = 0 To count
            ' The endpoints are stored directly instead of interpolated, so the first and last
            ' items equal the shifted A and B exactly.
            If i = 0 Then
                result.Add(New Date(aTicks))
                Continue For
            ElseIf i = count Then
                result.Add(New Date(bTicks))
                Continue For
            End If

            ' VB's / gives a Double even for Integer operands. With aTicks 0, bTicks 900 and count
            ' 9, i = 3 gives t ≈ 0.333 and curTicks 300. If B is before A, the range simply
            ' descends.
            Dim t = i / count
            Dim curTicks = aTicks + CLng((t * (bTicks - aTicks)))
            result.Add(New Date(curTicks))
        Next

        ' An ordinary pair (neither pure kind) is output as interpolated, since it was never
        ' shifted.
        If timeKind = GH_TimeKind.pure_time Then
            For i As Integer = 0 To result.Count - 1
                result(i) = GH_Convert.CreatePureTime(result(i))
            Next
        ElseIf timeKind = GH_TimeKind.pure_date Then
            For i As Integer = 0 To result.Count - 1
                result(i) = GH_Convert.CreatePureDate(result(i))
            Next
        End If

        DA.SetDataList(0, result)
    End Sub
#End Region

End Class
End Namespace
