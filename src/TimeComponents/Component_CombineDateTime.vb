' Grasshopper component that merges two time inputs into one Date. The calendar day comes from the
' first input and the clock time from the second. SolveInstance reads both items, builds the value
' and writes it to the single output. If either input has no data, nothing is produced.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace TimeComponents
Public Class Component_CombineDateTime
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Combine Date & Time", "CDate", "Combine a pure date and a pure time into a single date", "Math", "Time")
    End Sub

#Region "UI"
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.CombineDateTime_24x24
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
            ' Saved definitions find this component by this fixed GUID, so changing it stops
            ' existing files from loading it.
            Return New System.Guid("{31534405-6573-4BE6-8BF8-262E55847A3A}")
        End Get
    End Property
#End Region

#Region "IO"
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        pManager.AddTimeParameter("Date", "D", "Date portion", GH_ParamAccess.item)
        pManager.AddTimeParameter("Time", "T", "Time portion", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Result", "R", "Resulting combination of date and time.", GH_ParamAccess.item)
    End Sub
#End Region

#Region "Solve"
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        Dim d As Date
        ' A missing item on either input ends the solve with the output left empty.
        If Not DA.GetData(0, d) Then Return

        Dim t As Date
        If Not DA.GetData(1, t) Then Return

        ' Any time of day carried by d and any date carried by t are discarded, as are
        ' sub-millisecond ticks of t. For example, d at 17:00 on some day and t at 08:30:15.250
        ' give that same day at 08:30:15.250. This constructor leaves Kind as Unspecified.
        Dim result As New Date(d.Year, d.Month, d.Day, t.Hour, t.Minute, t.Second, t.Millisecond)
        DA.SetData(0, result)
    End Sub
#End Region

End Class
End Namespace
