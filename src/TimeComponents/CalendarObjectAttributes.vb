' Draws the canvas widget that belongs to a CalendarObject and handles the mouse input that picks
' its LocalDate. Two strips at the top show years and months as sliding labels. Dragging a strip
' changes a decimal display value, and on release that value is animated to the nearest whole
' number. The day grid below always follows the rounded values. Clicking a day of the shown month
' writes it to the owner with an undo record and expires the solution. Layout fixes the size, and
' every other rectangle is derived from Bounds on demand, so the mouse handlers and rendering
' agree on geometry.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Grasshopper.Kernel
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.GUI.Canvas.Interaction
Imports GH_IO.Serialization

Namespace TimeComponents
  Public Class CalendarObjectAttributes
    Inherits GH_Attributes(Of CalendarObject)

    ''' <summary>
    ''' Display year range. The setter clamps to it, and YearStrip stops at these limits, so no Date
    ''' is built for a year below 1 or above 6000.
    ''' </summary>
    Const MinimumYear As Integer = 1
    Const MaximumYear As Integer = 6000
    Const MinimumMonth As Integer = 1
    Const MaximumMonth As Integer = 12
    ''' <summary>
    ''' Slider positions kept as decimals. A fraction means the strip is mid-drag or mid-animation.
    ''' With 2019.4, for example, 2019 is shown under the reticle and its label sits 16 px left of
    ''' centre.
    ''' </summary>
    Dim m_displayYear As Decimal
    Dim m_displayMonth As Decimal

    Const DayWidth As Integer = 28
    Const DayHeight As Integer = 28
    Const DayPadding As Integer = 3

    Const ReticleWidth As Integer = 40
    Const ReticleHeight As Integer = 24

    ''' <summary>
    ''' Drag state. The mode is chosen on mouse down, and the start values and start point let each
    ''' move compute the total offset from the drag origin rather than adding increments.
    ''' </summary>
    Dim m_dragMode As DragMode = DragMode.None
    Dim m_dragYear0 As Decimal
    Dim m_dragMonth0 As Decimal
    Dim m_dragPoint0 As PointF
    Dim m_dragPoint1 As PointF

    ''' <summary>
    ''' Animators that snap the display values to whole numbers after a drag. Render advances and
    ''' clears them, and mouse down discards them so a running snap cannot fight a new drag.
    ''' </summary>
    Dim m_yearAnimator As GH_Animator(Of Decimal)
    Dim m_monthAnimator As GH_Animator(Of Decimal)

    Private Enum DragMode As Integer
      None = 0
      Year = 1
      Month = 2
    End Enum

    ''' <summary>
    ''' Opens on the year and month of the owner's current date.
    ''' </summary>
    Public Sub New(owner As CalendarObject)
      MyBase.New(owner)
      Me.YearParameter = owner.LocalDate.Year
      Me.MonthParameter = owner.LocalDate.Month
    End Sub

    Private Property YearParameter As Decimal
      Get
        Return m_displayYear
      End Get
      Set(value As Decimal)
        ' Clamping here also covers dragging, animation and values read from file.
        If (value < MinimumYear) Then value = MinimumYear
        If (value > MaximumYear) Then value = MaximumYear
        m_displayYear = value
      End Set
    End Property

    Private Property MonthParameter As Decimal
      Get
        Return m_displayMonth
      End Get
      Set(value As Decimal)
        If (value < MinimumMonth) Then value = MinimumMonth
        If (value > MaximumMonth) Then value = MaximumMonth
        m_displayMonth = value
      End Set
    End Property

    ''' <summary>
    ''' Math.Round on a Decimal rounds halves to even, so 2017.5 gives 2018 and 2018.5 also gives
    ''' 2018. RespondToMouseUp snaps with the same rounding, so the shown label does not change when
    ''' the animation settles.
    ''' </summary>
    Private ReadOnly Property CurrentYear As Integer
      Get
        Return Convert.ToInt32(Math.Round(YearParameter))
      End Get
    End Property

    Private ReadOnly Property CurrentMonth As Integer
      Get
        Return Convert.ToInt32(Math.Round(MonthParameter))
      End Get
    End Property

    ''' <summary>
    ''' Places a year's label box relative to the reticle, shifted 40 px for each year of distance
    ''' from the display value. With display 2019.4, year 2019 lands 16 px left of the reticle
    ''' ((2019 - 2019.4) * 40) and 2020 lands 24 px right of it.
    ''' </summary>
    Private Function YearFrame(year As Integer) As RectangleF
      Dim rec = YearReticle

      Dim dx = YearParameter * ReticleWidth
      rec.X += (year * ReticleWidth)
      rec.X -= dx
      Return rec
    End Function

    ''' <summary>
    ''' Same placement for months. There is no wrap-around, so January and December are hard ends of
    ''' the strip.
    ''' </summary>
    Private Function MonthFrame(month As Integer) As RectangleF
      Dim rec = MonthReticle

      Dim dx = MonthParameter * ReticleWidth
      rec.X += (month * ReticleWidth)
      rec.X -= dx
      Return rec
    End Function

    ''' <summary>
    ''' The pivot is rounded to a whole point. The 214 x 262 outer size leaves 202 x 250 after
    ''' CalendarBounds' 6 px inset. Removing the two 24 px strips and DayGridBounds' 3 px inset then
    ''' leaves a 196 x 196 grid, which gives 28 px cells across seven columns and seven rows.
    ''' </summary>
    Protected Overrides Sub Layout()
      Me.Pivot = GH_Convert.ToPoint(Me.Pivot)

      Dim w As Integer = 202
      Dim h As Integer = 250

      Dim d As Integer = 12
      w += d
      h += d

      Bounds = New RectangleF(Me.Pivot, New SizeF(w, h))

    End Sub

    Private ReadOnly Property CalendarBounds As RectangleF
      Get
        Dim rec = Me.Bounds
        rec.Inflate(-6, -6)
        Return rec
      End Get
    End Property

    ''' <summary>
    ''' The year strip is the top 24 px of the calendar area, and MonthBounds is the next 24 px.
    ''' DayGridBounds starts 48 px down, just below both strips.
    ''' </summary>
    Private ReadOnly Property YearBounds As RectangleF
      Get
        Dim rec = CalendarBounds
        rec.Height = 24
        Return rec
      End Get
    End Property

    Private ReadOnly Property MonthBounds As RectangleF
      Get
        Dim rec = CalendarBounds
        rec.Y += 24
        rec.Height = 24
        Return rec
      End Get
    End Property

    Private ReadOnly Property SliderBounds As RectangleF
      Get
        Return RectangleF.Union(YearBounds, MonthBounds)
      End Get
    End Property

    ''' <summary>
    ''' A 40 px window centred in the year strip. Its half-width of 20 matches ReticleWidth, so a
    ''' frame at exactly the display value fills it. It is converted to an integer rectangle, so
    ''' MonthReticle and the drawn outline start on whole pixels.
    ''' </summary>
    Private ReadOnly Property YearReticle As RectangleF
      Get
        Dim stripBounds = Me.YearBounds
        Dim cx = stripBounds.X + 0.5F * stripBounds.Width

        Return GH_Convert.ToRectangle(
          RectangleF.FromLTRB(cx - 20, stripBounds.Y, cx + 20, stripBounds.Bottom)
        )
      End Get
    End Property

    ''' <summary>
    ''' The month reticle sits directly below the year reticle, with the same X and width.
    ''' </summary>
    Private ReadOnly Property MonthReticle As RectangleF
      Get
        Dim rect = YearReticle
        rect.Y = rect.Bottom
        Return rect
      End Get
    End Property

    Private ReadOnly Property DayGridBounds As RectangleF
      Get
        Dim rec = CalendarBounds
        rec.Y += 48
        rec.Height -= 48
        rec.Inflate(-3, -3)
        Return rec
      End Get
    End Property

    ''' <summary>
    ''' Uses the rounded year and month, so the grid shows the month named under the reticles.
    ''' </summary>
    Private Function DayGrid() As List(Of DateBox)
      Return DayGrid(CurrentYear, CurrentMonth, DayGridBounds)
    End Function

    ''' <summary>
    ''' Builds 42 cells: six weeks of seven days, starting on Sunday, placed in rows 1 to 6 of the
    ''' seven-row grid. Row 0 stays free for the weekday letters. currentDay starts at minus the
    ''' weekday of the 1st. If the 1st is a Wednesday (3), the first three cells get the last three
    ''' days of the previous month and the 1st lands in column 3. Cells after the month's end run on
    ''' into the next month.
    ''' </summary>
    Private Function DayGrid(year As Integer, month As Integer, gridBounds As RectangleF) As List(Of DateBox)
      Dim boxes = New List(Of DateBox)

      Dim dt = New Date(year, month, 1)
      Dim dow = dt.DayOfWeek
      Dim currentDay As Integer = -dow
      Dim firstDay = New Date(year, month, 1).Ticks

      Dim top As Integer = Convert.ToInt32(gridBounds.Top)
      Dim left As Integer = Convert.ToInt32(gridBounds.Left)
      Dim w = gridBounds.Width / 7.0F
      Dim h = gridBounds.Height / 7.0F

      For j = 1 To 6
        For i = 0 To 6

          Dim x = gridBounds.X + (i * w)
          Dim y = gridBounds.Y + (j * h)

          ' A cell before 1 January of year 1 has no date. It takes the last date there is, of
          ' another month, so it is hatched like the other days outside the month.
          Dim ticks As Long = firstDay + currentDay * TimeSpan.TicksPerDay
          Dim date_ = New Date(If(ticks < 0, Date.MaxValue.Ticks, ticks))
          date_ = GH_Convert.CreatePureDate(date_)

          Dim box = New DateBox()
          box.Bounds = New RectangleF(x, y, w, h)
          box.Date = date_
          boxes.Add(box)

          currentDay += 1
        Next
      Next

      Return boxes
    End Function


    ''' <summary>
    ''' Returns label boxes only for years whose frame overlaps the year strip. Scanning starts ten
    ''' years below the rounded display year, never below 1. It stops at the first frame past the
    ''' strip's right edge or at year 6000, so only a handful of boxes come back.
    ''' </summary>
    Private Function YearStrip() As List(Of DateBox)
      Dim stripBounds = Me.YearBounds

      Dim startYear = Convert.ToInt32(Math.Round(Me.YearParameter)) - 10
      startYear = Math.Max(startYear, MinimumYear)

      Dim boxes = New List(Of DateBox)
      For year As Integer = startYear To startYear + 100
        If (year < MinimumYear) Then Continue For
        If (year > MaximumYear) Then Exit For

        Dim rect = YearFrame(year)
        If (rect.Right < stripBounds.Left) Then Continue For
        If (rect.Left > stripBounds.Right) Then Exit For

        Dim box = New DateBox()
        box.Bounds = rect
        box.Date = GH_Convert.CreatePureDate(New Date(year, 1, 1))
        boxes.Add(box)
      Next

      Return boxes
    End Function

    ''' <summary>
    ''' Returns every month whose frame overlaps the month strip. Year 1 in the Date is a filler,
    ''' since only Month is read from these boxes.
    ''' </summary>
    Private Function MonthStrip() As List(Of DateBox)
      Dim stripBounds = Me.MonthBounds

      Dim boxes = New List(Of DateBox)
      For month As Integer = MinimumMonth To MaximumMonth

        Dim rect = MonthFrame(month)
        If (rect.Right < stripBounds.Left) Then Continue For
        If (rect.Left > stripBounds.Right) Then Exit For

        Dim box = New DateBox()
        box.Bounds = rect
        box.Date = GH_Convert.CreatePureDate(New Date(1, month, 1))
        boxes.Add(box)
      Next

      Return boxes
    End Function


    ''' <summary>
    ''' Pairs a cell rectangle with its date. CompareTo orders boxes by date alone and ignores
    ''' Bounds.
    ''' </summary>
    Private Structure DateBox
      Implements IComparable(Of DateBox)

      Public Property Bounds As RectangleF
      Public Property [Date] As Date
      Public Function CompareTo(other As DateBox) As Integer Implements IComparable(Of DateBox).CompareTo
        Return Me.[Date].CompareTo(other.[Date])
      End Function


    End Structure

    ''' <summary>
    ''' Every press records the start values and point that later moves measure from. A left press
    ''' in a strip starts a drag and captures the mouse. Clearing the animator there means a drag
    ''' begun mid-snap starts from the partly animated value just stored.
    ''' </summary>
    Public Overrides Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      m_dragMode = DragMode.None
      m_dragYear0 = YearParameter
      m_dragMonth0 = MonthParameter

      m_dragPoint0 = e.CanvasLocation
      m_dragPoint1 = m_dragPoint0

      If (e.Button = MouseButtons.Left) Then

        If (YearBounds.Contains(e.CanvasLocation)) Then

          m_dragMode = DragMode.Year
          m_yearAnimator = Nothing
          Return GH_ObjectResponse.Capture

        ElseIf (MonthBounds.Contains(e.CanvasLocation)) Then

          m_dragMode = DragMode.Month
          m_monthAnimator = Nothing
          Return GH_ObjectResponse.Capture

        ElseIf (DayGridBounds.Contains(e.CanvasLocation)) Then

          ' Only cells of the displayed month react to clicks. Hatched cells of neighbouring
          ' months are skipped, and such a press falls through to the base handler.
          For Each box In DayGrid()
            If Not box.Date.Month = CurrentMonth Then
              Continue For
            End If

            If (box.Bounds.Contains(e.CanvasLocation)) Then
              ' Clicking the date already chosen returns without an undo record or a new solution.
              If Owner.LocalDate = box.Date Then Return GH_ObjectResponse.Handled
              ' The undo event is recorded before the change, so it holds the previous date.
              Owner.RecordUndoEvent("Change Date")
              Owner.LocalDate = box.Date
              Owner.ExpireSolution(True)
              Return GH_ObjectResponse.Handled
            End If

          Next

        End If

      End If

      ' A right press while the calendar holds the mouse hands control to a pan interaction, so
      ' right-dragging pans the canvas.
      If (e.Button = Windows.Forms.MouseButtons.Right) Then
        If (sender.ActiveObject Is Owner) Then
          sender.ActiveObject = Nothing
          sender.ActiveInteraction = New GH_PanInteraction(sender, e)
          Return GH_ObjectResponse.Release
        End If
      End If
      Return MyBase.RespondToMouseDown(sender, e)
    End Function

    ''' <summary>
    ''' During a left drag, the new value is the start value minus the pixel offset divided by 40,
    ''' so the labels follow the pointer. Dragging 100 px right from 2020 gives 2020 - 2.5 = 2017.5,
    ''' which is shown as 2018. The setters clamp at the range ends.
    ''' </summary>
    Public Overrides Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      If Not (e.Button = Windows.Forms.MouseButtons.None) Then
        If (e.Button = MouseButtons.Left) AndAlso (m_dragMode <> DragMode.None) Then
          Dim dx As Single
          Dim ny As Decimal
          Dim nm As Decimal

          m_dragPoint1 = e.CanvasLocation
          dx = m_dragPoint1.X - m_dragPoint0.X

          Select Case (m_dragMode)
            Case DragMode.Month
              nm = Convert.ToDecimal(dx / ReticleWidth)
              Me.MonthParameter = m_dragMonth0 - nm
              sender.Invalidate()
              Return GH_ObjectResponse.Handled

            Case DragMode.Year

              ny = Convert.ToDecimal(dx / ReticleWidth)
              Me.YearParameter = m_dragYear0 - ny
              sender.Invalidate()
              Return GH_ObjectResponse.Handled

          End Select
        End If
      Else
        ' With no button held, hovering over the strips captures the mouse and shows a horizontal
        ' resize cursor. Leaving them restores the default cursor and releases, but only while
        ' this object is active.
        If Not (SliderBounds.Contains(e.CanvasLocation)) Then
          If (sender.ActiveObject Is Owner) Then
            sender.Cursor = Cursors.[Default]
            Return GH_ObjectResponse.Release
          End If
        ElseIf (SliderBounds.Contains(e.CanvasLocation)) Then
          sender.Cursor = Cursors.SizeWE
          Return GH_ObjectResponse.Capture
        End If
      End If
      Return MyBase.RespondToMouseMove(sender, e)
    End Function

    ''' <summary>
    ''' Ending a drag starts a 0.35 s animation (3,500,000 ticks) from the fractional value to its
    ''' rounded value. The rounding matches CurrentYear and CurrentMonth, so the snap lands on the
    ''' label already shown.
    ''' </summary>
    Public Overrides Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      If (e.Button = MouseButtons.Left) Then
        Select Case (m_dragMode)

          Case DragMode.Month
            m_dragMode = DragMode.None
            Me.m_monthAnimator = New GH_Animator(Of Decimal)(Me.MonthParameter, Math.Round(Me.MonthParameter), New TimeSpan(3500000L), New GH_Animator(Of Decimal).Interpolate(AddressOf GH_Animator.InterpolateDecimal))
            sender.Invalidate()
            Return GH_ObjectResponse.Release

          Case DragMode.Year
            m_dragMode = DragMode.None
            Me.m_yearAnimator = New GH_Animator(Of Decimal)(Me.YearParameter, Math.Round(Me.YearParameter), New TimeSpan(3500000L), New GH_Animator(Of Decimal).Interpolate(AddressOf GH_Animator.InterpolateDecimal))
            sender.Invalidate()
            Return GH_ObjectResponse.Release
        End Select
      End If
      Return MyBase.RespondToMouseUp(sender, e)
    End Function


    ''' <summary>
    ''' Only the Objects channel is drawn, and nothing is drawn when the widget is more than 20 px
    ''' off screen. Animators advance here: each redraw copies the current value into the parameter
    ''' and, until the animation finishes, schedules another redraw after 5 ms. The snap is
    ''' therefore driven by these repeated redraws.
    ''' </summary>
    Protected Overrides Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
      Select Case (channel)
        Case GH_CanvasChannel.Objects
          If Not canvas.Viewport.IsVisible(Bounds, 20) Then Exit Sub


          If Me.m_yearAnimator IsNot Nothing Then
            Me.YearParameter = Me.m_yearAnimator.CurrentValue()
            If Me.m_yearAnimator.Phase = GH_AnimationPhase.Finished Then
              Me.m_yearAnimator = Nothing
            Else
              canvas.ScheduleRegen(5)
            End If
          End If
          If Me.m_monthAnimator IsNot Nothing Then
            Me.MonthParameter = Me.m_monthAnimator.CurrentValue()
            If Me.m_monthAnimator.Phase = GH_AnimationPhase.Finished Then
              Me.m_monthAnimator = Nothing
            Else
              canvas.ScheduleRegen(5)
            End If
          End If

          ' Draws the component body with its output grip and shows the chosen date as the
          ' message.
          Dim capsule = GH_Capsule.CreateCapsule(Bounds, Grasshopper.GUI.Canvas.GH_Palette.Normal)
          capsule.AddOutputGrip(OutputGrip)
          capsule.Render(graphics, Selected, False, False)
          capsule.RenderEngine.RenderMessage(graphics, GH_Format.FormatDate(Owner.LocalDate), Grasshopper.GUI.Canvas.GH_Skin.palette_normal_standard)
          capsule.Dispose()

          ' Order matters here. The grey fill comes first, then RenderSliders paints the reticle
          ' and the area below the strips, then the day grid is drawn on that area, and the border
          ' goes last so it stays on top.
          Dim brush = New SolidBrush(SliderBackground)
          graphics.FillRectangle(brush, CalendarBounds)
          brush.Dispose()

          RenderSliders(canvas, graphics)
          RenderDayGrid(canvas, graphics)

          graphics.DrawRectangle(Pens.Black, GH_Convert.ToRectangle(CalendarBounds))

      End Select
    End Sub

    ReadOnly SliderBackground As Color = Color.FromArgb(220, 220, 220)
    ReadOnly CalendarBackground As Color = Color.FromArgb(230, 230, 230)

    ''' <summary>
    ''' Draws every visible year and month label faintly, clipped to its strip, and shades the
    ''' reticle edges. It then fills the reticle (2 px taller) and the area below the strips with
    ''' the lighter background, covering the faint labels underneath. The current year and month are
    ''' redrawn there in solid black. The outline runs along the reticle's bottom across the strips,
    ''' with the reticle's sides rising from it.
    ''' </summary>
    Private Sub RenderSliders(canvas As GH_Canvas, graphics As Graphics)

      Dim hull = RectangleF.Union(Me.YearBounds, Me.MonthBounds)
      Dim reticle = RectangleF.Union(Me.YearReticle, Me.MonthReticle)

      Dim brush = New SolidBrush(Color.FromArgb(100, Color.Black))

      Dim years = Me.YearStrip()
      Dim months = Me.MonthStrip()

      If (years IsNot Nothing) Then
        graphics.SetClip(Me.YearBounds)

        For Each box In years
          graphics.DrawString(box.Date.Year.ToString(), GH_FontServer.StandardBold, brush, box.Bounds, GH_TextRenderingConstants.CenterCenter)
        Next
        graphics.ResetClip()
      End If

      If (months IsNot Nothing) Then
        graphics.SetClip(Me.MonthBounds)

        For Each box In months
          graphics.DrawString(MonthNames(box.Date.Month), GH_FontServer.StandardBold, brush, box.Bounds, GH_TextRenderingConstants.CenterCenter)
        Next
        graphics.ResetClip()
      End If


      brush.Dispose()

      GH_GraphicsUtil.ShadowVertical(graphics, reticle.Left, reticle.Top, reticle.Bottom, 50, False, 50)
      GH_GraphicsUtil.ShadowVertical(graphics, reticle.Right, reticle.Top, reticle.Bottom, 50, True, 50)

      GH_GraphicsUtil.ShadowHorizontal(graphics, hull.Left, reticle.Left, hull.Bottom, 15, False, 30)
      GH_GraphicsUtil.ShadowHorizontal(graphics, reticle.Right, hull.Right, hull.Bottom, 15, False, 30)

      Dim backBrush = New SolidBrush(CalendarBackground)

      Dim upper = reticle
      Dim lower = CalendarBounds
      upper.Height += 2 ' 2 for border
      lower.Y = hull.Bottom
      lower.Height = CalendarBounds.Bottom - hull.Bottom


      graphics.FillRectangle(backBrush, upper)
      graphics.FillRectangle(backBrush, lower)
      backBrush.Dispose()

      graphics.DrawLine(Pens.Black, hull.X, reticle.Bottom, reticle.X, reticle.Bottom)
      graphics.DrawLine(Pens.Black, reticle.X, reticle.Bottom, reticle.X, reticle.Top)
      graphics.DrawLine(Pens.Black, reticle.Right, reticle.Bottom, reticle.Right, reticle.Top)
      graphics.DrawLine(Pens.Black, reticle.Right, reticle.Bottom, hull.Right, reticle.Bottom)

      canvas.SetSmartTextRenderingHint()
      graphics.DrawString(CurrentYear.ToString(), GH_FontServer.StandardBold, Brushes.Black, YearReticle, GH_TextRenderingConstants.CenterCenter)
      graphics.DrawString(MonthNames(CurrentMonth), GH_FontServer.StandardBold, Brushes.Black, MonthReticle, GH_TextRenderingConstants.CenterCenter)

    End Sub

    ''' <summary>
    ''' Index 0 is a placeholder, so month numbers 1 to 12 index the array directly.
    ''' </summary>
    ReadOnly MonthNames As String() = {"???", "Jan", "Feb", "Mar", "Apr", "May", "June", "July", "Aug", "Sept", "Oct", "Nov", "Dec"}

    ''' <summary>
    ''' Every drag mode draws the grid for the rounded year and month, so during a drag the grid
    ''' switches exactly when the label under the reticle changes.
    ''' </summary>
    Private Sub RenderDayGrid(canvas As GH_Canvas, graphics As Graphics)

      Select Case (m_dragMode)
        Case DragMode.None
          RenderDayGrid(canvas, graphics, DayGridBounds, CurrentYear, CurrentMonth)
        Case DragMode.Month
          RenderDayGrid(canvas, graphics, DayGridBounds, CurrentYear, CurrentMonth)
        Case DragMode.Year
          RenderDayGrid(canvas, graphics, DayGridBounds, CurrentYear, CurrentMonth)
      End Select
    End Sub

    ''' <summary>
    ''' Draws, in this order: weekday letters, each cell, grid lines, then outlines around the
    ''' chosen and today's cells, so the outlines sit on top of the grid lines.
    ''' </summary>
    Private Sub RenderDayGrid(canvas As GH_Canvas, graphics As Graphics, gridBounds As RectangleF, year As Integer, month As Integer)

      Dim positions = DayGrid(year, month, gridBounds)

      Dim letters = New String() {"S", "M", "T", "W", "T", "F", "S"}

      canvas.SetSmartTextRenderingHint()

      'Draw day names along the top
      Dim ind = -1
      Dim brush = New SolidBrush(Color.FromArgb(150, Color.Black))
      ' The first seven cells form the first week row. Each one is shifted up a cell height into
      ' row 0, which DayGrid leaves empty. The letters start with Sunday, matching DayOfWeek 0 in
      ' column 0.
      For Each box In positions
        ind += 1
        If (ind >= 7) Then Exit For
        Dim bounds0 = box.Bounds
        bounds0.Y -= bounds0.Height
        graphics.DrawString(letters(ind), GH_FontServer.StandardBold, brush, bounds0, GH_TextRenderingConstants.CenterCenter)
      Next
      brush.Dispose()

      Dim currentBoxes = New List(Of Rectangle)
      For Each box In positions

        ' Cells of other months are hatched faintly and get no day number.
        If Not box.Date.Month = month Then

          Dim br = New HatchBrush(HatchStyle.DarkUpwardDiagonal, Color.Transparent, Color.FromArgb(10, Color.Black))
          graphics.FillRectangle(br, box.Bounds)
          br.Dispose()

        Else
          ' Year and day-of-year are compared, and the month is already known to match, so this
          ' means the same calendar day. The chosen day gets a blue gradient and white text, and
          ' today (system clock) gets a faint shade. A cell that is both gets the gradient plus
          ' today's shadow, and both kinds are collected for outlining.
          Dim cur = box.Date.Year = Me.Owner.LocalDate.Year AndAlso box.Date.DayOfYear = Me.Owner.LocalDate.DayOfYear
          Dim today = box.Date.Year = Date.Now.Year AndAlso box.Date.DayOfYear = Date.Now.DayOfYear

          If (cur) Then
            currentBoxes.Add(GH_Convert.ToRectangle(box.Bounds))
            Dim c0 = Color.FromArgb(45, 75, 135)
            Dim c1 = Color.FromArgb(80, 145, 205)
            Dim lgb = New LinearGradientBrush(box.Bounds, c1, c0, LinearGradientMode.Vertical)
            graphics.FillRectangle(lgb, box.Bounds)
            lgb.Dispose()

          ElseIf today Then
            currentBoxes.Add(GH_Convert.ToRectangle(box.Bounds))
            Dim sb = New SolidBrush(Color.FromArgb(20, Color.Black))
            graphics.FillRectangle(sb, box.Bounds)
            sb.Dispose()
          End If

          If (today) Then GH_GraphicsUtil.ShadowRectangle(graphics, GH_Convert.ToRectangle(box.Bounds), 6, 50)


          If (cur) Then
            graphics.DrawString(box.Date.Day.ToString(), GH_FontServer.StandardBold, Brushes.White, box.Bounds, GH_TextRenderingConstants.CenterCenter)
          Else
            graphics.DrawString(box.Date.Day.ToString(), GH_FontServer.StandardBold, Brushes.Black, box.Bounds, GH_TextRenderingConstants.CenterCenter)
          End If
        End If

      Next

      'heavy grid
      If (positions IsNot Nothing) Then

        ' There are eight column edges: the left sides of the first row's seven cells plus the
        ' right side of cell 6. There are seven row edges: the tops of cells 0, 7, 14, 21, 28 and
        ' 35 plus the bottom of cell 35. This relies on DayGrid returning 42 cells. Lines span
        ' rows 1 to 6 only, so the letter row stays unruled.
        Dim xpos = New List(Of Single)(8)
        Dim ypos = New List(Of Single)(7)

        xpos.Add(positions(0).Bounds.X)
        xpos.Add(positions(1).Bounds.X)
        xpos.Add(positions(2).Bounds.X)
        xpos.Add(positions(3).Bounds.X)
        xpos.Add(positions(4).Bounds.X)
        xpos.Add(positions(5).Bounds.X)
        xpos.Add(positions(6).Bounds.X)
        xpos.Add(positions(6).Bounds.Right)

        ypos.Add(positions(0).Bounds.Y)
        ypos.Add(positions(7).Bounds.Y)
        ypos.Add(positions(14).Bounds.Y)
        ypos.Add(positions(21).Bounds.Y)
        ypos.Add(positions(28).Bounds.Y)
        ypos.Add(positions(35).Bounds.Y)
        ypos.Add(positions(35).Bounds.Bottom)

        Dim bPen = New Pen(Color.FromArgb(30, Color.Black))
        Dim wPen = New Pen(Color.FromArgb(40, Color.White))

        ' Each dark edge is paired with a faint white line one pixel further in, drawn first. The
        ' white loops stop one edge early, so no light line falls outside the grid's bottom and
        ' right borders.
        For i = 0 To ypos.Count - 2
          graphics.DrawLine(wPen, xpos(0), ypos(i) + 1, xpos(7), ypos(i) + 1)
        Next

        For i = 0 To xpos.Count - 2
          graphics.DrawLine(wPen, xpos(i) + 1, ypos(0), xpos(i) + 1, ypos(6))
        Next

        For i = 0 To ypos.Count - 1
          graphics.DrawLine(bPen, xpos(0), ypos(i), xpos(7), ypos(i))
        Next


        For i = 0 To xpos.Count - 1
          graphics.DrawLine(bPen, xpos(i), ypos(0), xpos(i), ypos(6))
        Next

        bPen.Dispose()
        wPen.Dispose()
      End If


      'highlight current date
      If (currentBoxes.Count > 0) Then
        ' A translucent 3 px pen and then a 1 px black pen trace the same rectangle, giving a soft
        ' halo around a sharp border.
        Dim pw0 = New Pen(Color.FromArgb(30, Color.Black), 3)
        Dim pw1 = New Pen(Color.Black, 1)

        For Each rec In currentBoxes
          graphics.DrawRectangle(pw0, rec)
          graphics.DrawRectangle(pw1, rec)
        Next
        pw0.Dispose()
        pw1.Dispose()
      End If


    End Sub

    ''' <summary>
    ''' Stores the slider position as decimals. The chosen date itself is not written here.
    ''' </summary>
    Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
      writer.SetDecimal("DisplayYear", Me.YearParameter)
      writer.SetDecimal("DisplayMonth", Me.MonthParameter)
      Return MyBase.Write(writer)
    End Function

    ''' <summary>
    ''' Values pass through the clamping setters, so stored values outside 1 to 6000 or 1 to 12 are
    ''' pulled into range. A value saved mid-drag or mid-animation stays fractional and is shown
    ''' rounded.
    ''' </summary>
    Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
      Me.YearParameter = reader.GetDecimal("DisplayYear")
      Me.MonthParameter = reader.GetDecimal("DisplayMonth")
      Return MyBase.Read(reader)
    End Function

  End Class
End Namespace
