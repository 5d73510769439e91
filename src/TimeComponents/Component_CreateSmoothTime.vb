' Grasshopper component that turns fractional days, hours, minutes and seconds into a time value.
' Each amount is converted to 100-nanosecond ticks, and the four counts are summed. The sum is
' checked against zero and then wrapped as a DateTime. That value goes through
' GH_Convert.CreatePureTime before it is output. All four inputs default to 0, so unwired inputs
' contribute nothing.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace TimeComponents
Public Class Component_CreateSmoothTime
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Construct Smooth Time", "SmTime", "Construct a time instance from smooth components", "Math", "Time")
    End Sub

#Region "UI"
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.CreateTimeSmooth_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.primary + GH_Exposure.hidden
        End Get
    End Property
#End Region

#Region "Identifiers"
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
        Get
            Return New System.Guid("{F151B0B9-CEF8-4809-96FC-9B14F1C3A7B9}")
        End Get
    End Property
#End Region

#Region "IO"
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddNumberParameter("Days", "D", "Number of days", GH_ParamAccess.item, 0.0)
        pManager.AddNumberParameter("Hours", "H", "Number of hours", GH_ParamAccess.item, 0.0)
        pManager.AddNumberParameter("Minutes", "M", "Number of minutes", GH_ParamAccess.item, 0.0)
        pManager.AddNumberParameter("Seconds", "S", "Number of seconds", GH_ParamAccess.item, 0.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Time", "T", "Time construct", GH_ParamAccess.item)
    End Sub
#End Region

#Region "Solve"
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim days As Double = 0
        Dim hours As Double = 0
        Dim minutes As Double = 0
        Dim seconds As Double = 0

        If Not DA.GetData(0, days) Then Return
        If Not DA.GetData(1, hours) Then Return
        If Not DA.GetData(2, minutes) Then Return
        If Not DA.GetData(3, seconds) Then Return

        Dim totTicks As Long = 0
        ' 24*60*60*1000*10000 = 864,000,000,000 ticks per day, which overflows a 32-bit Integer.
        ' The 24.0 literal keeps the product in Double. For example, 1.5 days adds
        ' 1,296,000,000,000 ticks. CLng rounds each term separately to the nearest tick.
        totTicks += CLng(24.0 * 60 * 60 * 1000 * 10000 * days)
        ' 36,000,000,000 ticks per hour would also overflow Integer, hence the 60.0 literal.
        totTicks += CLng(60.0 * 60 * 1000 * 10000 * hours)
        ' 600,000,000 ticks per minute still fits in Integer, so plain literals are enough here.
        ' Multiplying by the Double then promotes the result.
        totTicks += CLng(60 * 1000 * 10000 * minutes)
        totTicks += CLng(1000 * 10000 * seconds)

        ' Single inputs may be negative as long as the total is not. For example, 1 hour and -30
        ' minutes gives 18,000,000,000 ticks, which is 30 minutes and passes.
        If totTicks < 0 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "A time may not be negative")
            Return
        End If

        ' New DateTime(ticks) counts from DateTime.MinValue. A total beyond
        ' DateTime.MaxValue.Ticks makes the constructor throw rather than produce a runtime
        ' message.
        Dim result As DateTime = GH_Convert.CreatePureTime(New DateTime(totTicks))
        DA.SetData(0, result)
    End Sub
#End Region

End Class
End Namespace
