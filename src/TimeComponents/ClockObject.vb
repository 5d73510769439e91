' Shows a settable time of day on the canvas as a clock and outputs it as a single GH_Time value.
' The time lives in m_time. The constructor, the init code, the attributes' drag handlers and file
' reading all write it. Only CollectVolatileData_Custom turns it into output. Hiding the second
' hand from the menu also zeroes the seconds, so the output never carries seconds the user cannot
' see. The time and the second-hand flag are written and read under matching keys, so both survive
' saving.
Imports System.Drawing
Imports System.Windows.Forms
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace TimeComponents

  Public Class ClockObject
    Inherits GH_Param(Of Types.GH_Time)
    Implements IGH_InitCodeAware

    Private m_time As DateTime

    Public Sub New()
      MyBase.New(New GH_InstanceDescription("Clock", "", "Represents a 24 hour clock", "Params", "Input"))
      Dim current As DateTime = DateTime.Now
      ' Rebuilding the DateTime from its parts drops any fraction of a second, so a new clock
      ' starts on a whole second.
      LocalTime = GH_Convert.CreatePureTime(New DateTime(current.Year, current.Month, current.Day, current.Hour, current.Minute, current.Second))
      ShowSecondHand = True
    End Sub

#Region "IGH_InitCodeAware"

    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
      Try
        Dim ti As DateTime
        ' A code that does not parse leaves the time set by the constructor. Only the time of day
        ' is kept, as LocalSpan needs.
        If GH_Convert.StringToTime(code, ti) Then
          m_time = GH_Convert.CreatePureTime(ti)
        End If
      Catch Ex As Exception
      End Try
    End Sub

#End Region

    Public Overrides Sub CreateAttributes()
      ' These attributes draw the clock face and turn hand drags into new LocalTime values.
      m_attributes = New ClockObjectAttributes(Me)
    End Sub

    Protected Overrides ReadOnly Property Icon As Bitmap
      Get
        Return My.Resources.Clock_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{F8A94819-1E2B-4D67-9100-9E983AC493CC}")
      End Get
    End Property

    Public Property LocalTime As DateTime
      Get
        Return m_time
      End Get
      Set(value As DateTime)
        m_time = value
      End Set
    End Property
    ''' <summary>
    ''' The ticks are taken whole, so the span equals the time of day only while the date part is
    ''' the first day of year 1. The menu and drag code build the time on that date.
    ''' </summary>
    Public ReadOnly Property LocalSpan As TimeSpan
      Get
        Return New TimeSpan(m_time.Ticks)
      End Get
    End Property

    Public Property ShowSecondHand As Boolean

    Protected Overrides Sub CollectVolatileData_Custom()
      m_data.Clear()
      ' The parameter always outputs exactly one value, the current LocalTime. Any earlier
      ' volatile data is discarded first.
      m_data.Append(New GH_Time(GH_Convert.CreatePureTime(LocalTime)))
    End Sub

    Public Overrides Function AppendMenuItems(menu As ToolStripDropDown) As Boolean
      Menu_AppendObjectName(menu)
      Menu_AppendSeparator(menu)
      Menu_AppendItem(menu, "Include Second Hand", AddressOf Menu_ShowSecondHandClicked, True, ShowSecondHand)
      Return True
    End Function

    Private Sub Menu_ShowSecondHandClicked(sender As Object, e As EventArgs)
      If ShowSecondHand Then
        RecordUndoEvent("Hide Second Hand")
        ShowSecondHand = False
        ' Hiding the hand zeroes the seconds and changes the output, so the solution is expired.
        ' Showing it changes nothing but drawing, so a canvas redraw is enough.
        LocalTime = New DateTime(1, 1, 1, LocalTime.Hour, LocalTime.Minute, 0)
        ExpireSolution(True)
      Else
        RecordUndoEvent("Show Second Hand")
        ShowSecondHand = True
        Instances.InvalidateCanvas()
      End If
    End Sub

    Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
      ' The keys must match those in Read. The stored value is the full DateTime.
      writer.SetDate("LocalTime", LocalTime)
      writer.SetBoolean("SecondHand", ShowSecondHand)
      Return MyBase.Write(writer)
    End Function

    Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
      ' The stored value is taken as is, without CreatePureTime.
      LocalTime = reader.GetDate("LocalTime")
      ShowSecondHand = reader.GetBoolean("SecondHand")
      Return MyBase.Read(reader)
    End Function

  End Class

End Namespace
