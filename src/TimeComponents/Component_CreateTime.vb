' Grasshopper component that builds a time from integer hour, minute and second inputs.
' SolveInstance first checks that the three parts add up to a non-negative span. It then hands the
' parts themselves to GH_Convert.CreatePureTime. A context-menu item, "Set Current Time",
' overwrites the stored values of all three inputs with the current clock and triggers a new
' solution. That item is enabled only while none of the inputs has a wire.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Namespace TimeComponents
Public Class Component_CreateTime
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Construct Time", "Time", "Construct a time instance", "Math", "Time")
    End Sub

#Region "UI"
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.ComposeTime_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property
#End Region

#Region "Identifiers"
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
        Get
            Return New System.Guid("{595ADED2-8916-402D-87A3-A825244BBE3D}")
        End Get
    End Property
#End Region

#Region "IO"
    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
        ' Date.Now is read once, when the parameters are registered at component creation, not on
        ' each solve.
        pManager.AddIntegerParameter("Hour", "H", "Number of hours", GH_ParamAccess.item, Date.Now.Hour)
        pManager.AddIntegerParameter("Minute", "M", "Number of minutes", GH_ParamAccess.item, Date.Now.Minute)
        pManager.AddIntegerParameter("Second", "S", "Number of seconds", GH_ParamAccess.item, 0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Time", "T", "Time construct", GH_ParamAccess.item)
    End Sub
#End Region

#Region "Solve"
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
        ' The -1 starting values are never used: each failed GetData returns before the
        ' arithmetic.
        Dim hours As Integer = -1
        Dim minutes As Integer = -1
        Dim seconds As Integer = -1

        If Not DA.GetData(0, hours) Then Return
        If Not DA.GetData(1, minutes) Then Return
        If Not DA.GetData(2, seconds) Then Return

        ' Tick counts are 36,000,000,000 per hour, 600,000,000 per minute and 10,000,000 per
        ' second. The L suffix makes each product Long. For example, 2 h, -30 m and 0 s gives 72e9
        ' - 18e9 = 54e9, which is accepted.
        Dim ticks As Long = 36000000000L * hours + 600000000L * minutes + 10000000L * seconds

        If ticks < 0 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "The total number of hours, minutes and seconds must add up to a positive time")
            Return
        End If

        ' Only the total was validated. The raw parts, including negatives or values above 23 or
        ' 59, are passed as given.
        Dim result As DateTime = GH_Convert.CreatePureTime(hours, minutes, seconds)
        DA.SetData(0, result)
    End Sub
#End Region

#Region "Appearance"
    Protected Overrides Sub AppendAdditionalComponentMenuItems(menu As System.Windows.Forms.ToolStripDropDown)
        MyBase.AppendAdditionalComponentMenuItems(menu)

        Dim enabled As Boolean = True
        ' One wired input (SourceCount > 0) is enough to disable the menu item. Persistent data is
        ' ignored while a source feeds the parameter.
        For Each p As IGH_Param In Params.Input
            If p.SourceCount > 0 Then
                enabled = False
                Exit For
            End If
        Next

        Dim item As System.Windows.Forms.ToolStripMenuItem = Menu_AppendItem(menu, "Set Current Time", AddressOf Menu_NowClicked, enabled)
        If enabled Then
            item.ToolTipText = "Set the input values to reflect the current time"
        Else
            item.ToolTipText = "This feature only works if the inputs are not connected to anything else"
        End If
    End Sub

    Private Sub Menu_NowClicked(sender As Object, e As EventArgs)
        ' The undo record is taken before anything changes, so undo restores the previous stored
        ' values.
        RecordUndoEvent("Set Current Time")
        ' Now is read once so that hour, minute and second come from the same instant.
        Dim Now = Date.Now

        ' Clearing first leaves each input holding exactly one value. Appending alone would add a
        ' second item. The casts rely on inputs 0 to 2 being the integer parameters registered
        ' above.
        CType(Params.Input(0), Param_Integer).PersistentData.Clear()
        CType(Params.Input(1), Param_Integer).PersistentData.Clear()
        CType(Params.Input(2), Param_Integer).PersistentData.Clear()

        CType(Params.Input(0), Param_Integer).PersistentData.Append(New GH_Integer(Now.Hour))
        CType(Params.Input(1), Param_Integer).PersistentData.Append(New GH_Integer(Now.Minute))
        CType(Params.Input(2), Param_Integer).PersistentData.Append(New GH_Integer(Now.Second))

        ' The inputs are expired without recomputing. The single ExpireSolution(True) below then
        ' runs one new solution.
        Params.Input(0).ExpireSolution(False)
        Params.Input(1).ExpireSolution(False)
        Params.Input(2).ExpireSolution(False)

        ExpireSolution(True)
    End Sub
#End Region

End Class
End Namespace
