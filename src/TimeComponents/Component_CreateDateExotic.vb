' Builds a date from year, month and day numbers interpreted in a user-selected
' System.Globalization calendar, and outputs it as a Gregorian date value. The selected calendar
' is kept in LocalCalendar. It is changed through context-menu items whose Tag carries the enum
' value, shown on the component through UpdateMessage, and saved and loaded as an integer under
' the "Calendar" key by Write and Read. Each solve asks LocalCalendarInstance for a fresh calendar
' object, so a calendar change only needs the solution to be expired.
Imports Grasshopper.Kernel
Imports System.Windows.Forms
Imports Grasshopper.Kernel.Types
Imports System.Globalization

Namespace TimeComponents

Public Class Component_CreateDateExotic
    Inherits GH_Component

#Region "Properties"

    ''' <summary>
    ''' Write and Read store these numeric values in files, so renumbering a member would change
    ''' which calendar an existing file loads as.
    ''' </summary>
    Public Enum Calendar As Integer
        Gregorian = 0
        Julian = 1
        Hebrew = 2
        Persian = 3
        UmAlQura = 4
        ThaiBuddist = 5
        Hijri = 6
        ChineseLunisolar = 10
        Japanese = 11
        JapaneseLunisolar = 12
        Korean = 13
        KoreanLunisolar = 14
        Taiwan = 15
        TaiwanLunisolar = 16
    End Enum

    ''' <summary>
    ''' The backing field starts at 0, which is Gregorian, even before the constructor assigns it.
    ''' </summary>
    Private _LocalCalendar As Calendar
    ''' <summary>
    ''' Gets or sets the local calendar used by this date constructor
    ''' </summary>
    Public Property LocalCalendar() As Calendar
        Get
            Return _LocalCalendar
        End Get
        Set(ByVal value As Calendar)
            _LocalCalendar = value
        End Set
    End Property

    ''' <summary>
    ''' Constructs a calendar instance based on the current calendar enum
    ''' </summary>
    Public ReadOnly Property LocalCalendarInstance() As Globalization.Calendar
        Get
            ' A new calendar object is created on every access. Any value that is not a named
            ' member, such as 7 read from a file, falls back to Gregorian.
            Select Case LocalCalendar
                Case Calendar.ChineseLunisolar : Return New ChineseLunisolarCalendar()
                Case Calendar.Gregorian : Return New GregorianCalendar()
                Case Calendar.Hebrew : Return New HebrewCalendar()
                Case Calendar.Hijri : Return New HijriCalendar()
                Case Calendar.Japanese : Return New JapaneseCalendar()
                Case Calendar.JapaneseLunisolar : Return New JapaneseLunisolarCalendar()
                Case Calendar.Julian : Return New JulianCalendar()
                Case Calendar.Korean : Return New KoreanCalendar()
                Case Calendar.KoreanLunisolar : Return New KoreanLunisolarCalendar()
                Case Calendar.Persian : Return New PersianCalendar()
                Case Calendar.Taiwan : Return New TaiwanCalendar()
                Case Calendar.TaiwanLunisolar : Return New TaiwanLunisolarCalendar()
                Case Calendar.ThaiBuddist : Return New ThaiBuddhistCalendar()
                Case Calendar.UmAlQura : Return New UmAlQuraCalendar()
                Case Else : Return New GregorianCalendar()
            End Select
        End Get
    End Property
#End Region

#Region "Component Setup"
    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.ComposeDateCalendar_24x24
        End Get
    End Property
    Public Sub New()
        MyBase.New("Construct Exotic Date", "DateEx", "Construct a date using a specific calendar", "Math", "Time")
        ' The calendar is set before UpdateMessage so that the component label reads "Gregorian"
        ' from the start.
        LocalCalendar = Calendar.Gregorian
        UpdateMessage()
    End Sub
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{E5FF52C5-40DF-4F43-AC3B-D2418D05AE32}")
        End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.primary Or GH_Exposure.obscure
        End Get
    End Property
    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        ' These inputs have no default values, so SolveInstance returns without output until all
        ' three receive data.
        pManager.AddIntegerParameter("Year", "Y", "Year number (must be between 1 and 9999)", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Month", "M", "Month number (must be between 1 and 12)", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Day", "D", "Day of month (must be between 1 and 31)", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddTimeParameter("Time", "T", "Gregorian representation of date.", GH_ParamAccess.item)
    End Sub
#End Region

#Region "Solve Instance"
    ''' <summary>
    ''' Reads the three inputs in order and returns early if any is missing. It then builds the date
    ''' against the selected calendar.
    ''' </summary>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim year As Integer = -1
        Dim month As Integer = -1
        Dim day As Integer = -1

        If Not DA.GetData(0, year) Then Return
        If Not DA.GetData(1, month) Then Return
        If Not DA.GetData(2, day) Then Return

        ' The DateTime constructor that takes a calendar interprets year, month and day in that
        ' calendar and throws when they do not form a valid date in it. For example, Julian
        ' 2000-01-01 corresponds to Gregorian 2000-01-14. Any failure is reported verbatim as an
        ' error.
        Try
            ' Create exotic datetime based on the current calendar
            Dim dt As New DateTime(year, month, day, LocalCalendarInstance)

            ' Make sure to convert this datetime into a Gregorian date/time instance
            ' This will prevent any discrepencies between Grasshopper's non-localized time handling
            ' and the local date and time.
            ' This also means that what you see in the UI, is what you'll get in your solver!
            dt = GH_Convert.CreatePureDate(dt)

            DA.SetData(0, dt)
        Catch ex As Exception
            AddRuntimeMessage(GH_RuntimeMessageLevel.error, ex.Message)
        End Try
    End Sub
#End Region

#Region "User Interface"
    ''' <summary>
    ''' Sets the label shown under the component from LocalCalendar. Lunisolar variants get an
    ''' "(LS)" suffix, and values that are not named members clear the label.
    ''' </summary>
    Private Sub UpdateMessage()
        Select Case LocalCalendar
            Case Calendar.ChineseLunisolar : Message = "Chinese (LS)"
            Case Calendar.JapaneseLunisolar : Message = "Japanese (LS)"
            Case Calendar.KoreanLunisolar : Message = "Korean (LS)"
            Case Calendar.TaiwanLunisolar : Message = "Taiwan (LS)"
            Case Calendar.Gregorian : Message = "Gregorian"
            Case Calendar.Julian : Message = "Julian"
            Case Calendar.Hebrew : Message = "Hebrew"
            Case Calendar.Persian : Message = "Persian"
            Case Calendar.UmAlQura : Message = "Um Al Qura"
            Case Calendar.Japanese : Message = "Japanese"
            Case Calendar.Hijri : Message = "Hijri"
            Case Calendar.ThaiBuddist : Message = "Buddist"
            Case Calendar.Korean : Message = "Korean"
            Case Calendar.Taiwan : Message = "Taiwan"
            Case Else : Message = String.Empty
        End Select
    End Sub

    ''' <summary>
    ''' The guards ignore senders that are not menu items or whose Tag is missing or not a Calendar
    ''' value.
    ''' </summary>
    Private Sub Menu_CalendarClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mnu As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If mnu Is Nothing Then Return

        If mnu.Tag Is Nothing Then Return
        If Not (TypeOf mnu.Tag Is Calendar) Then Return

        Dim selectedCalendar As Calendar = mnu.Tag
        ' Re-selecting the current calendar returns before RecordUndoEvent, so it adds no empty
        ' undo step and does not recompute.
        If LocalCalendar = selectedCalendar Then Return

        ' The undo event is recorded before LocalCalendar changes, so undo restores the previous
        ' calendar.
        RecordUndoEvent("Calendar change")

        LocalCalendar = selectedCalendar
        UpdateMessage()
        ' Expiring the solution makes SolveInstance rerun with the new calendar instance.
        ExpireSolution(True)
    End Sub

    ''' <summary>
    ''' Each Menu_AppendItem call passes True to enable the item and marks it checked when it
    ''' matches LocalCalendar. Every item routes to Menu_CalendarClicked, which only acts on the Tag
    ''' assigned below.
    ''' </summary>
    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)
        ' Create all options as menu items
        Dim itmGregorian As ToolStripMenuItem = Menu_AppendItem(menu, "Gregorian", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Gregorian)
        Dim itmJulian As ToolStripMenuItem = Menu_AppendItem(menu, "Julian", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Julian)

        Dim itmHebrew As ToolStripMenuItem = Menu_AppendItem(menu, "Hebrew", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Hebrew)
        Dim itmPersian As ToolStripMenuItem = Menu_AppendItem(menu, "Persian", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Persian)
        Dim itmUmAlQura As ToolStripMenuItem = Menu_AppendItem(menu, "Um Al Qura", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.UmAlQura)
        Dim itmHijri As ToolStripMenuItem = Menu_AppendItem(menu, "Hijri", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Hijri)


        Dim itmBuddist As ToolStripMenuItem = Menu_AppendItem(menu, "Buddist (Thai)", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.ThaiBuddist)

        Dim itmChinese As ToolStripMenuItem = Menu_AppendItem(menu, "Chinese (LS)", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.ChineseLunisolar)

        Dim itmJapanese As ToolStripMenuItem = Menu_AppendItem(menu, "Japanese", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Japanese)
        Dim itmJapaneseLS As ToolStripMenuItem = Menu_AppendItem(menu, "Japanese (LS)", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.JapaneseLunisolar)

        Dim itmKorean As ToolStripMenuItem = Menu_AppendItem(menu, "Korean", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Korean)
        Dim itmKoreanLS As ToolStripMenuItem = Menu_AppendItem(menu, "Korean (LS)", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.KoreanLunisolar)

        Dim itmTaiwan As ToolStripMenuItem = Menu_AppendItem(menu, "Taiwan", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.Taiwan)
        Dim itmTaiwanLS As ToolStripMenuItem = Menu_AppendItem(menu, "Taiwan (LS)", AddressOf Menu_CalendarClicked, True, LocalCalendar = Calendar.TaiwanLunisolar)

        ' Embed tags for each item
        itmGregorian.Tag = Calendar.Gregorian
        ' Each Tag must match the calendar named in its label, because the click handler reads
        ' only the Tag and ignores the label text.
        itmJulian.Tag = Calendar.Julian

        itmHebrew.Tag = Calendar.Hebrew
        itmPersian.Tag = Calendar.Persian
        itmUmAlQura.Tag = Calendar.UmAlQura
        itmHijri.Tag = Calendar.Hijri

        itmBuddist.Tag = Calendar.ThaiBuddist

        itmChinese.Tag = Calendar.ChineseLunisolar
        itmJapanese.Tag = Calendar.Japanese
        itmJapaneseLS.Tag = Calendar.JapaneseLunisolar
        itmKorean.Tag = Calendar.Korean
        itmKoreanLS.Tag = Calendar.KoreanLunisolar
        itmTaiwan.Tag = Calendar.Taiwan
        itmTaiwanLS.Tag = Calendar.TaiwanLunisolar

        ' Describe each item
        itmGregorian.ToolTipText = "Standard western Gregorian calendar."
        ' The tooltips describe each calendar. They do not change what the item does.
        itmJulian.ToolTipText = "Julian calendar as defined in 45 B.C." & System.Environment.NewLine & "Julian is similar to Gregorian, but has a less accurate leap-year algorithm."

        itmHebrew.ToolTipText = "Standard jewish calendar."
        itmPersian.ToolTipText = "Persian adaptation of the Hijri calendar."
        itmUmAlQura.ToolTipText = "Saudi adaptation of the Hijri calendar."
        itmHijri.ToolTipText = "Standard muslim calendar."

        itmBuddist.ToolTipText = "Standard Thai (Buddist) calendar. Identical to Gregorian, but with different year numbers."

        itmChinese.ToolTipText = "Standard Chinese calendar where years depend on solar while months and days depend on lunar calculations."
        itmJapanese.ToolTipText = "Standard Japanese (Wareki) calendar. Identical to Gregorian, but with different year numbers."
        itmJapaneseLS.ToolTipText = "Standard Japanese calendar but with months and days defined by lunar calculations."
        itmKorean.ToolTipText = "Standard Korean calendar. Identical to Gregorian, but with different year numbers."
        itmKoreanLS.ToolTipText = "Standard Korean calendar but with months and days defined by lunar calculations."
        itmTaiwan.ToolTipText = "Standard Taiwan calendar. Identical to Gregorian, but with different year numbers."
        itmTaiwanLS.ToolTipText = "Standard Taiwan calendar but with months and days defined by lunar calculations."

    End Sub
#End Region

#Region "Component Persistence"
    ''' <summary>
    ''' The enum is stored as its integer value, and then the base class writes its own state.
    ''' </summary>
    Public Overrides Function Write(ByVal writer As GH_IO.Serialization.GH_IWriter) As Boolean
        writer.SetInt32("Calendar", LocalCalendar)
        Return MyBase.Write(writer)
    End Function

    Public Overrides Function Read(ByVal reader As GH_IO.Serialization.GH_IReader) As Boolean
        ' Resetting to Gregorian first means a file without the "Calendar" key loads as Gregorian,
        ' since the exception from the read is swallowed. A stored integer outside the enum is
        ' kept as is, which makes LocalCalendarInstance use Gregorian and leaves the label empty.
        LocalCalendar = Calendar.Gregorian

        Try
            LocalCalendar = reader.GetInt32("Calendar")
        Catch ex As Exception
        End Try

        ' The label is refreshed after loading, because LocalCalendar was set without going
        ' through the menu handler.
        UpdateMessage()
        Return MyBase.Read(reader)
    End Function
#End Region


End Class

End Namespace
