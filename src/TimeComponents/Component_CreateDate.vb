' Builds a Grasshopper date-and-time value from six integer inputs: year, month, day, hour, minute
' and second. SolveInstance reads all six in that order and passes them to the DateTime
' constructor. If construction fails, it checks the same values again to report the first specific
' range or calendar problem, and otherwise falls back to the exception text. The context menu
' offers two commands that overwrite the stored values of the date inputs (0–2) or the time inputs
' (3–5) with the current clock. The input indexes 0–5 are shared by SolveInstance, the menu
' builder and both handlers, so changing the registration order would break all of them.
Imports Grasshopper.Kernel
Imports System.Windows.Forms

Namespace TimeComponents

Public Class Component_CreateDate
    Inherits GH_Component

    Public Sub New()
        MyBase.New("Construct Date", "Date", "Construct a date and time instance.", "Math", "Time")
    End Sub

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.ComposeDate_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
        Get
            Return New Guid("{0C2F0932-5DDC-4ECE-BD84-A3A059D3DF7A}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        ' DateTime.Now is evaluated once, when the parameters are registered, so the default date
        ' is the date at that moment and does not advance on later solves.
        pManager.AddIntegerParameter("Year", "Y", "Year number (must be between 1 and 9999)", GH_ParamAccess.item, DateTime.Now.Year)
        pManager.AddIntegerParameter("Month", "M", "Month number (must be between 1 and 12)", GH_ParamAccess.item, DateTime.Now.Month)
        pManager.AddIntegerParameter("Day", "D", "Day of month (must be between 1 and 31)", GH_ParamAccess.item, DateTime.Now.Day)

        ' The time defaults are fixed at 12:00:00 rather than taken from the clock.
        pManager.AddIntegerParameter("Hour", "h", "Hour of day (must be between 0 and 23)", GH_ParamAccess.item, 12)
        pManager.AddIntegerParameter("Minute", "m", "Minute of the hour (must be between 0 and 59)", GH_ParamAccess.item, 0)
        pManager.AddIntegerParameter("Second", "s", "Second of the minute (must be between 0 and 59)", GH_ParamAccess.item, 0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Date", "D", "Date and Time data", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' The local variables start at -1, but that value never reaches the DateTime constructor,
    ''' because any failed read returns first.
    ''' </summary>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim year As Integer = -1
        Dim month As Integer = -1
        Dim day As Integer = -1

        Dim hour As Integer = -1
        Dim minute As Integer = -1
        Dim second As Integer = -1

        ' If any input has no data, the method returns before the Try block, so no output is set
        ' and no message is added.
        If Not DA.GetData(0, year) Then Return
        If Not DA.GetData(1, month) Then Return
        If Not DA.GetData(2, day) Then Return

        If Not DA.GetData(3, hour) Then Return
        If Not DA.GetData(4, minute) Then Return
        If Not DA.GetData(5, second) Then Return

        ' The DateTime constructor throws for any out-of-range part or any impossible combination.
        ' Because of this, all diagnosis happens in the Catch block and only runs after a failure.
        Try
            Dim dt As New DateTime(year, month, day, hour, minute, second)
            DA.SetData(0, dt)
        Catch ex As Exception
            ' The checks run in a fixed order and each one returns, so only the first problem is
            ' reported. For example, year 0 with month 13 reports only the year message.
            If year < 1 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Year number must be equal to or higher than one")
                Return
            End If
            If year > 9999 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Year number must be equal to or less than 9999")
                Return
            End If

            If month < 1 OrElse month > 12 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Month numbers must range from 1 to 12")
                Return
            End If
            If day < 1 OrElse day > 31 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Day numbers must range from 1 to 31")
                Return
            End If

            If hour < 0 OrElse hour > 23 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Hour numbers must range from 0 to 23")
                Return
            End If

            If minute < 0 OrElse minute > 59 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Minute numbers must range from 0 to 59")
                Return
            End If

            If second < 0 OrElse second > 59 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "Second numbers must range from 0 to 59")
                Return
            End If

            ' This point is reached only when every part is within its own range but the
            ' combination is invalid. For example, 2024-04-31 gets the April message.
            If day = 31 Then
                Select Case month
                    Case 2 : AddRuntimeMessage(GH_RuntimeMessageLevel.error, "February does not have 31 days") : Return
                    Case 4 : AddRuntimeMessage(GH_RuntimeMessageLevel.error, "April does not have 31 days") : Return
                    Case 6 : AddRuntimeMessage(GH_RuntimeMessageLevel.error, "June does not have 31 days") : Return
                    Case 9 : AddRuntimeMessage(GH_RuntimeMessageLevel.error, "September does not have 31 days") : Return
                    Case 11 : AddRuntimeMessage(GH_RuntimeMessageLevel.error, "November does not have 31 days") : Return
                End Select
            End If
            If month = 2 AndAlso day = 30 Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, "February does not have 30 days") : Return
            End If

            ' For example, 2023-02-29 reports "2023 is not a leap year". In contrast, 2024-02-29
            ' builds successfully and never reaches the Catch block.
            If month = 2 AndAlso day = 29 AndAlso Not DateTime.IsLeapYear(year) Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.error, String.Format("{0} is not a leap year.", year)) : Return
            End If

            ' Any failure not matched by the checks above reports the exception's own message.
            AddRuntimeMessage(GH_RuntimeMessageLevel.error, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Each menu item is enabled only when none of its three inputs has a source wire. The loops
    ''' stop at the first wired input in the group.
    ''' </summary>
    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)
        MyBase.AppendAdditionalComponentMenuItems(menu)

        Dim enableDate As Boolean = True
        For i As Integer = 0 To 2
            If Params.Input(i).SourceCount > 0 Then
                enableDate = False
                Exit For
            End If
        Next

        Dim dateItem As ToolStripMenuItem = Menu_AppendItem(menu, "Set Current Date", New EventHandler(AddressOf Menu_DateClicked), enableDate)

        Dim enableTime As Boolean = True
        For i As Integer = 3 To 5
            If Params.Input(i).SourceCount > 0 Then
                enableTime = False
                Exit For
            End If
        Next

        Dim timeItem As ToolStripMenuItem = Menu_AppendItem(menu, "Set Current Time", New EventHandler(AddressOf Menu_TimeClicked), enableTime)

        ' When an item is disabled, its tooltip explains why instead of describing what it does.
        If enableTime Then
            timeItem.ToolTipText = "Set the input values to reflect the current time (hours, minutes, seconds)"
        Else
            timeItem.ToolTipText = "This feature only works if the inputs are not connected to anything else"
        End If

        If enableDate Then
            dateItem.ToolTipText = "Set the input values to reflect the current date (years, months, days)"
        Else
            dateItem.ToolTipText = "This feature only works if the inputs are not connected to anything else"
        End If
    End Sub
    ''' <summary>
    ''' The undo event is recorded before any values change, so undo restores the previous values.
    ''' Each input is cleared before the new value is appended, so it holds exactly one value. The
    ''' DirectCast calls rely on inputs 3–5 being the integer parameters registered above.
    ''' </summary>
    Private Sub Menu_TimeClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        RecordUndoEvent("Set Current Time")

        ' Reading the clock once keeps the three values consistent. Separate reads could mix
        ' values across a boundary, for example 12:59 with second 0 from 13:00:00.
        Dim now As DateTime = DateTime.Now

        DirectCast(Params.Input(3), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Clear()
        DirectCast(Params.Input(4), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Clear()
        DirectCast(Params.Input(5), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Clear()

        DirectCast(Params.Input(3), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Append(New Grasshopper.Kernel.Types.GH_Integer(now.Hour))
        DirectCast(Params.Input(4), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Append(New Grasshopper.Kernel.Types.GH_Integer(now.Minute))
        DirectCast(Params.Input(5), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Append(New Grasshopper.Kernel.Types.GH_Integer(now.Second))

        ' The parameters are expired without triggering a new solution. The final
        ' ExpireSolution(True) on the component then triggers one recompute for all three changes.
        Params.Input(3).ExpireSolution(False)
        Params.Input(4).ExpireSolution(False)
        Params.Input(5).ExpireSolution(False)

        ExpireSolution(True)
    End Sub
    ''' <summary>
    ''' Mirrors Menu_TimeClicked for inputs 0–2, writing the current year, month and day, with the
    ''' same undo, clear-then-append and expire order.
    ''' </summary>
    Private Sub Menu_DateClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        RecordUndoEvent("Set Current Date")

        Dim now As DateTime = DateTime.Now

        DirectCast(Params.Input(0), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Clear()
        DirectCast(Params.Input(1), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Clear()
        DirectCast(Params.Input(2), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Clear()

        DirectCast(Params.Input(0), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Append(New Grasshopper.Kernel.Types.GH_Integer(now.Year))
        DirectCast(Params.Input(1), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Append(New Grasshopper.Kernel.Types.GH_Integer(now.Month))
        DirectCast(Params.Input(2), Grasshopper.Kernel.Parameters.Param_Integer).PersistentData.Append(New Grasshopper.Kernel.Types.GH_Integer(now.Day))

        Params.Input(0).ExpireSolution(False)
        Params.Input(1).ExpireSolution(False)
        Params.Input(2).ExpireSolution(False)

        ExpireSolution(True)
    End Sub

End Class

End Namespace
