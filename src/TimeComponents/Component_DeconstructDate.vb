' Grasshopper component that splits one time value into six integer outputs: year, month, day,
' hour, minute and second. It sets no outputs when the input is missing or equals the sentinel
' value.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace TimeComponents
Public Class Component_DeconstructDate
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Deconstruct Date", "DDate", "Deconstruct a date into years, months, days, hours, minutes and seconds", "Math", "Time")
    End Sub

#Region "UI"
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.DecomposeDate_24x24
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
            Return New System.Guid("{D5E28DF8-495B-4892-BCA8-60748743D955}")
        End Get
    End Property
#End Region

#Region "IO"
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        ' The default of Date.Now is read once, when the component registers its inputs, not on
        ' each solve.
        pManager.AddTimeParameter("Date", "D", "Date and Time data", GH_ParamAccess.item, Date.Now)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.AddIntegerParameter("Year", "Y", "Year number", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Month", "M", "Month number", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Day", "D", "Day of month", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Hour", "h", "Hour of day", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Minute", "m", "Minute of the hour", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Second", "s", "Second of the minute", GH_ParamAccess.item)
    End Sub
#End Region

#Region "Solve"
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        ' Date.MaxValue serves as a sentinel. If d still equals it after GetData, all six outputs
        ' stay empty. A real input of Date.MaxValue is skipped in the same way.
        Dim d As Date = Date.MaxValue
        If Not DA.GetData(0, d) Then Return
        If d = Date.MaxValue Then Return

        DA.SetData(0, d.Year)
        DA.SetData(1, d.Month)
        DA.SetData(2, d.Day)
        DA.SetData(3, d.Hour)
        DA.SetData(4, d.Minute)
        ' Only whole seconds are output. Milliseconds and finer ticks are dropped.
        DA.SetData(5, d.Second)
    End Sub
#End Region

End Class
End Namespace
