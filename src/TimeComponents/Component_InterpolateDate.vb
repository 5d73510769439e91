' Grasshopper component that blends two time values by a factor t and outputs one time.
' SolveInstance classifies the pair with GH_Convert.GetTimeKind and stops on a mixed pair. For
' pure times or pure dates it shifts the ticks down before interpolating in ticks. The result is
' then rebuilt with the matching GH_Convert helper.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace TimeComponents
Public Class Component_InterpolateDate
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Interpolate Date", "IntDate", "Interpolate between two dates or times.", "Math", "Time")
    End Sub

#Region "UI"
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.InterpolateTime_24x24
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
            Return New System.Guid("{4083802B-3DD9-4B13-9756-BF5441213E70}")
        End Get
    End Property
#End Region

#Region "IO"
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddTimeParameter("Date A", "A", "First date", GH_ParamAccess.item)
        pManager.AddTimeParameter("Date B", "B", "Second date", GH_ParamAccess.item)
        pManager.AddNumberParameter("Interpolation", "t", "Interpolation factor", GH_ParamAccess.item, 0.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Date", "D", "Interpolated Date & Time", GH_ParamAccess.item)
    End Sub
#End Region

#Region "Solve"
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim a, b As Date
        Dim t As Double = 0

        If Not DA.GetData(0, a) Then Return
        If Not DA.GetData(1, b) Then Return
        ' t defaults to 0.0, so an unwired factor returns A.
        If Not DA.GetData(2, t) Then Return

        Dim aTicks As Long = a.Ticks
        Dim bTicks As Long = b.Ticks

        ' Pure times lose 2 ticks and pure dates lose 1 tick before the blend. The output step
        ' converts them back.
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

        ' t is not clamped, so values outside 0 to 1 extrapolate. For example, aTicks 1000, bTicks
        ' 3000 and t = 0.25 give 1500, and t = 2 gives 5000. CLng rounds to the nearest tick. A
        ' result outside the DateTime range makes New Date throw.
        Dim resultTicks As Long = CLng(aTicks + t * (bTicks - aTicks))
        Dim result As New Date(resultTicks)

        ' Pure times and pure dates are converted back. Ordinary results were never shifted.
        If timeKind = GH_TimeKind.pure_time Then
            DA.SetData(0, GH_Convert.CreatePureTime(result))
        ElseIf timeKind = GH_TimeKind.pure_date Then
            DA.SetData(0, GH_Convert.CreatePureDate(result))
        Else
            DA.SetData(0, result)
        End If
    End Sub
#End Region

End Class
End Namespace
