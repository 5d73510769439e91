' Draws a clock parameter as a round face with hour, minute and optional second hands, minute and
' hour ticks, the nickname and an AM/PM box, and lets the user set the time by dragging a hand. A
' left press near a hand records one undo event and captures the mouse. Each later move converts
' the accumulated rotation into ticks, adds it to the starting time and writes the result to
' Owner.LocalTime before expiring the solution. Mouse up ends the drag, and Escape ends it after
' restoring the starting time. Layout fixes Bounds and the ClockFace circle, and every hand tip is
' recomputed from that circle and the owner's current time.
Imports System.Drawing
Imports System.Windows.Forms
Imports Rhino.Geometry
Imports Grasshopper.Kernel
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas

Namespace TimeComponents

  Public Class ClockObjectAttributes
    Inherits GH_Attributes(Of ClockObject)

    ''' <summary>
    ''' Non-Nothing only while a hand is being dragged. The mouse and key handlers use it as the
    ''' drag flag.
    ''' </summary>
    Private m_tuningData As GH_RotationalTuningData(Of Long) = Nothing
    Private m_currentHand As ClockHand = ClockHand.None

    ''' <summary>
    ''' Radii are in canvas units. The face is 160 units across, and the second hand is the longest
    ''' hand.
    ''' </summary>
    Public Const ClockFaceRadius As Integer = 80
    Public Const HourHandRadius As Integer = 40
    Public Const MinuteHandRadius As Integer = 60
    Public Const SecondHandRadius As Integer = 65

#Region "State"

    Public Sub New(owner As ClockObject)
      MyBase.New(owner)
    End Sub

    Public Overrides ReadOnly Property AllowMessageBalloon As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overrides ReadOnly Property HasInputGrip As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overrides ReadOnly Property HasOutputGrip As Boolean
      Get
        Return True
      End Get
    End Property

#End Region

#Region "Mouse handling"

    Public Overrides Function RespondToMouseMove(sender As Canvas.GH_Canvas, e As GH_CanvasMouseEvent) As Canvas.GH_ObjectResponse
      ' Only a left drag that began on a hand reaches this branch. Other moves fall through to the
      ' base behaviour.
      If e.Button = Windows.Forms.MouseButtons.Left AndAlso m_tuningData IsNot Nothing Then

        m_tuningData.Pivot = Me.Pivot
        m_tuningData.AddFrame(e.CanvasLocation)

        Dim initialValue As Long = m_tuningData.InitialValue
        Dim newValue As Long = 0L

        ' TimeSpan ticks are 100 ns, so there are 1e7 ticks per second, 6e8 per minute and 3.6e10
        ' per hour. One full turn of a hand covers 12 hours, 60 minutes or 60 seconds.
        Dim ticksPerSecond As Double = 1.0E+7
        Dim ticksPerMinute As Double = ticksPerSecond * 60.0
        Dim ticksPerHour As Double = ticksPerMinute * 60.0
        Dim hoursPerTurn As Double = 12.0
        Dim secondsPerTurn As Double = 60.0
        Dim minutesPerTurn As Double = 60.0

        ' Turns are measured from the press point and can be negative or exceed one. For example,
        ' half a turn of the minute hand gives 0.5 × 60 × 6e8 = 1.8e10 ticks, or 30 minutes. A
        ' quarter turn of the hour hand gives 0.25 × 12 × 3.6e10 = 1.08e11 ticks, or 3 hours.
        Dim totalTurns As Double = m_tuningData.TotalTurns
        Select Case m_currentHand
          Case ClockHand.Hour
            newValue = Convert.ToInt64(totalTurns * hoursPerTurn * ticksPerHour)
          Case ClockHand.Minute
            newValue = Convert.ToInt64(totalTurns * minutesPerTurn * ticksPerMinute)
          Case ClockHand.Second
            newValue = Convert.ToInt64(totalTurns * secondsPerTurn * ticksPerSecond)
        End Select

        ' Clamping at zero keeps the DateTime constructor from negative ticks, so dragging back
        ' past midnight stops at 00:00. Values beyond one day are folded back to the first day in
        ' the next step, keeping only the hour and minute.
        newValue = Math.Max(0L, initialValue + newValue)

        Dim startTime As New DateTime(initialValue)
        Dim newTime As New DateTime(newValue)

        ' Hour and minute drags keep the seconds the drag started with, so moving those hands
        ' never disturbs the second. A second-hand drag takes all three fields. Fractions of a
        ' second are dropped in every case.
        Select Case m_currentHand
          Case ClockHand.Hour, ClockHand.Minute
            newTime = New DateTime(1, 1, 1, newTime.Hour, newTime.Minute, startTime.Second)
          Case ClockHand.Second
            newTime = New DateTime(1, 1, 1, newTime.Hour, newTime.Minute, newTime.Second)
        End Select

        Owner.LocalTime = newTime
        ' Expiring on every move updates downstream components live while the hand moves.
        Owner.ExpireSolution(True)
        Return GH_ObjectResponse.Handled
      End If
      Return MyBase.RespondToMouseMove(sender, e)
    End Function

    Public Overrides Function RespondToMouseDown(sender As Canvas.GH_Canvas, e As GH_CanvasMouseEvent) As Canvas.GH_ObjectResponse

      If e.Button = Windows.Forms.MouseButtons.Left Then
        ' Undo is recorded once at the press, so a whole drag is one undo step. Capture routes the
        ' following moves and the release to this object.
        Dim hand As ClockHand = GetRelevantClockHand(e.CanvasLocation)
        If hand <> ClockHand.None Then
          Owner.RecordUndoEvent("Drag clock hand")
          ' The tuning data starts from the owner's ticks, the dial centre and the press point.
          ' Later moves add rotation relative to these.
          m_tuningData = New GH_RotationalTuningData(Of Long)(Owner.LocalTime.Ticks, Pivot, e.CanvasLocation)
          m_currentHand = hand
          Return GH_ObjectResponse.Capture
        End If
      End If

      Return MyBase.RespondToMouseDown(sender, e)
    End Function

    Public Overrides Function RespondToMouseUp(sender As Canvas.GH_Canvas, e As GH_CanvasMouseEvent) As Canvas.GH_ObjectResponse
      ' A release without an active drag goes to the base class, so ordinary selection and
      ' dragging of the object still work.
      If e.Button = Windows.Forms.MouseButtons.Left AndAlso m_tuningData IsNot Nothing Then
        m_tuningData = Nothing
        m_currentHand = ClockHand.None
        Return GH_ObjectResponse.Release
      End If

      Return MyBase.RespondToMouseUp(sender, e)
    End Function

#End Region

#Region "Key handling"

    Public Overrides Function RespondToKeyDown(sender As Canvas.GH_Canvas, e As KeyEventArgs) As Canvas.GH_ObjectResponse
      If e.KeyCode = Keys.Escape AndAlso m_tuningData IsNot Nothing Then
        ' The undo event recorded at mouse down stays on the stack, even though the time returns
        ' to its starting value.
        Owner.LocalTime = New DateTime(m_tuningData.InitialValue)
        Owner.ExpireSolution(True)
        ' The drag ends here, as on mouse up.
        m_tuningData = Nothing
        m_currentHand = ClockHand.None
        Return GH_ObjectResponse.Release
      End If
      Return MyBase.RespondToKeyDown(sender, e)
    End Function

    Public Overrides Function RespondToMouseDoubleClick(sender As Canvas.GH_Canvas, e As GH_CanvasMouseEvent) As Canvas.GH_ObjectResponse
      If e.Button = Windows.Forms.MouseButtons.Left Then
        ' A left double click anywhere on the object resets the clock to the current time of day.
        Owner.LocalTime = GH_Convert.CreatePureTime(DateTime.Now)
        Owner.ExpireSolution(True)
        Return GH_ObjectResponse.Handled
      End If
      Return MyBase.RespondToMouseDoubleClick(sender, e)
    End Function

#End Region

#Region "Tooltips"

    Public Overrides Sub SetupTooltip(point As PointF, e As GH_TooltipDisplayEventArgs)
      MyBase.SetupTooltip(point, e)

      ' The hit test is the one the mouse-down uses, so the tip names exactly the hand a press
      ' would grab. Elsewhere on the face the description is cleared.
      Select Case GetRelevantClockHand(point)

        Case ClockHand.Hour
          e.Description = "Click and drag to change the hour"
        Case ClockHand.Minute
          e.Description = "Click and drag to change the minute"
        Case ClockHand.Second
          e.Description = "Click and drag to change the second"
        Case Else
          e.Description = Nothing
      End Select
    End Sub

#End Region

#Region "Layout"

    Protected Overrides Sub Layout()
      ' The pivot is snapped to a whole canvas point so the face and its ticks draw on stable
      ' pixels.
      Pivot = GH_Convert.ToPoint(Pivot)

      ' The bounds form a square of twice the face radius, centred on the pivot.
      Bounds = New RectangleF(Pivot.X - ClockFaceRadius, Pivot.Y - ClockFaceRadius, 2.0F * ClockFaceRadius, 2.0F * ClockFaceRadius)

      ' The plane's x axis points up the screen, because canvas Y grows downward, and its y axis
      ' points right. Angle 0 on ClockFace is therefore 12 o'clock, and growing angles run
      ' clockwise: π/2 lands at 3 o'clock.
      Dim ClockBaseLine As Vector3d = -Vector3d.YAxis
      Dim ClockBaseX As Vector3d = Vector3d.XAxis
      Dim ClockFacePlane = New Plane(New Point3d(Pivot.X, Pivot.Y, 0), ClockBaseLine, ClockBaseX)

      ClockFace = New Circle(ClockFacePlane, ClockFaceRadius)

    End Sub

#End Region

#Region "Properties"

    Public Property ClockFace As Circle

    Private Enum ClockHand
      None
      Hour
      Minute
      Second
    End Enum

    ''' <summary>
    ''' A hand is picked only if the point lies within 10 units of its segment. The nearest
    ''' qualifying hand wins, a later hand replaces an earlier one only when strictly closer, and
    ''' the second hand is ignored while hidden.
    ''' </summary>
    Private Function GetRelevantClockHand(position As PointF) As ClockHand
      Dim point = New Point3d(position.X, position.Y, 0)
      Dim best_distance As Double = 10
      Dim best_hand As ClockHand = ClockHand.None
      Dim distance As Double

      distance = HourHand.DistanceTo(point, True)
      If distance < best_distance Then
        best_distance = distance
        best_hand = ClockHand.Hour
      End If

      distance = MinuteHand.DistanceTo(point, True)
      If distance < best_distance Then
        best_distance = distance
        best_hand = ClockHand.Minute
      End If

      If Owner.ShowSecondHand Then
        distance = SecondHand.DistanceTo(point, True)
        If distance < best_distance Then
          best_distance = distance
          best_hand = ClockHand.Second
        End If
      End If

      Return best_hand
    End Function

    ''' <summary>
    ''' The angle is π/6 per hour, so 12 hours make a full turn. It is not reduced: 15:00 gives
    ''' 2.5π, which the circle evaluates at the 3 o'clock position.
    ''' </summary>
    Public Function HourToAngle(time As Long) As Double
      Dim ts As New TimeSpan(time)
      Dim hours As Double = ts.TotalHours
      Return (hours * Math.PI / 6)
    End Function
    ''' <summary>
    ''' The angle is π/30 per total minute, including the hours and the seconds fraction, so the
    ''' hand moves smoothly. For example, 1:30 gives 90 minutes, or 3π, which points at 6 o'clock.
    ''' </summary>
    Public Function MinuteToAngle(time As Long) As Double
      Dim ts As New TimeSpan(time)
      Dim minutes As Double = ts.TotalMinutes
      Return (minutes * Math.PI / 30)
    End Function
    ''' <summary>
    ''' The angle is π/30 per total second, so 60 seconds make a full turn. For example, 12:00:15
    ''' gives 43215 seconds, which points at 3 o'clock.
    ''' </summary>
    Public Function SecondToAngle(time As Long) As Double
      Dim ts As New TimeSpan(time)
      Dim seconds As Double = ts.TotalSeconds
      Return (seconds * Math.PI / 30)
    End Function

    Public ReadOnly Property HourTip As Point3d
      Get
        ' Circle is a structure, so f is a copy and changing its radius leaves ClockFace
        ' untouched.
        Dim f = ClockFace
        f.Radius = HourHandRadius
        Dim a As Double = HourToAngle(Owner.LocalTime.Ticks)
        Return f.PointAt(a)
      End Get
    End Property

    Public ReadOnly Property MinuteTip As Point3d
      Get
        Dim f = ClockFace
        f.Radius = MinuteHandRadius
        Dim a As Double = MinuteToAngle(Owner.LocalTime.Ticks)
        Return f.PointAt(a)
      End Get
    End Property

    Public ReadOnly Property SecondTip As Point3d
      Get
        Dim f = ClockFace
        f.Radius = SecondHandRadius
        Dim a As Double = SecondToAngle(Owner.LocalTime.Ticks)
        Return f.PointAt(a)
      End Get
    End Property

    Public ReadOnly Property HourHand As Line
      Get
        Return New Line(New Point3d(Pivot.X, Pivot.Y, 0), HourTip)
      End Get
    End Property

    Public ReadOnly Property MinuteHand As Line
      Get
        Return New Line(New Point3d(Pivot.X, Pivot.Y, 0), MinuteTip)
      End Get
    End Property

    Public ReadOnly Property SecondHand As Line
      Get
        Return New Line(New Point3d(Pivot.X, Pivot.Y, 0), SecondTip)
      End Get
    End Property

    ''' <summary>
    ''' The 24 × 16 box sits 40 units right of the centre, halfway to the 3 o'clock rim.
    ''' </summary>
    Public ReadOnly Property AMPMBounds As Rectangle
      Get
        Return GH_Convert.ToRectangle(New RectangleF(Pivot.X + 0.5F * ClockFaceRadius - 12.0F, Pivot.Y - 8.0F, 24.0F, 16.0F))
      End Get
    End Property
    Public ReadOnly Property NameBounds As Rectangle
      Get
        ' The name strip is 120 × 16 units and sits 20 units below the centre.
        Return GH_Convert.ToRectangle(RectangleF.FromLTRB(Pivot.X - 60.0F, Pivot.Y + 20.0F, Pivot.X + 60, Pivot.Y + 36.0F))
      End Get
    End Property
    Public ReadOnly Property ShinePath As Drawing2D.GraphicsPath
      Get
        ' The outline runs along the top of the face ellipse and closes along the lower rim of a
        ' circle of radius 295 centred 300 units above the pivot. The path is created on each
        ' call, so the caller must dispose it.
        Dim d As RectangleF = RectangleF.FromLTRB(Pivot.X - 295.0F, Pivot.Y - 595.0F, Pivot.X + 295.0F, Pivot.Y - 5.0F)
        Dim p = New System.Drawing.Drawing2D.GraphicsPath()
        p.AddArc(Bounds, 191.26F, 157.48F)
        p.AddArc(d, 74.58F, 30.85F)
        p.CloseAllFigures()
        Return p
      End Get
    End Property

#End Region

#Region "Picking"

    Public Overrides Function IsPickRegion(point As PointF) As Boolean
      ' The rectangle test is a quick rejection. The distance test limits picking to the disc plus
      ' a 2-unit margin, so the corners of Bounds are not pickable.
      If Not Bounds.Contains(point) Then Return False
      Dim distance As Double = ClockFace.Center.DistanceTo(New Point3d(point.X, point.Y, 0))
      Return (distance < ClockFaceRadius + 2)
    End Function

    Public Overrides Function IsPickRegion(box As RectangleF, method As GH_PickBox) As Boolean
      Select Case (method)
        Case Grasshopper.Kernel.GH_PickBox.Inclusive
          Return MyBase.IsPickRegion(box, method)
        Case Grasshopper.Kernel.GH_PickBox.Crossing
          ' A crossing box picks the clock when its closest point to the pivot lies within the
          ' disc plus the 2-unit margin, that is, when the box touches the face. Any other pick
          ' method never selects it.
          Dim p As PointF = GH_GraphicsUtil.BoxClosestPoint(Pivot, box)
          Return (GH_GraphicsUtil.Distance(Pivot, p) < ClockFaceRadius + 2)
        Case Else
          Return False
      End Select
    End Function

#End Region

#Region "Rendering"

    Protected Overrides Sub Render(canvas As Canvas.GH_Canvas, graphics As Graphics, channel As Canvas.GH_CanvasChannel)
      Select Case channel
        Case GH_CanvasChannel.Wires

          ' Everything draws in the wires channel and is skipped when the bounds, with a 5-unit
          ' margin, are off screen. The hands are drawn last so they sit on top of the face, name
          ' and AM/PM box.
          If (canvas.Viewport.IsVisible(Bounds, 5.0F) = False) Then Return

          GH_CapsuleRenderEngine.RenderOutputGrip(graphics, canvas.Viewport.Zoom, OutputGrip, True)
          RenderClockFace(canvas, graphics)
          RenderClockName(canvas, graphics)
          RenderClockAMPM(canvas, graphics)
          RenderClockHands(canvas, graphics)
      End Select
    End Sub

    Private Sub RenderClockFace(canvas As Canvas.GH_Canvas, graphics As Graphics)
      Dim pal As Canvas.GH_PaletteStyle = Nothing
      If Selected Then pal = GH_Skin.palette_normal_selected Else pal = GH_Skin.palette_normal_standard
      Dim faceBrush As Brush = pal.CreateBrush(Bounds, canvas.Viewport.Zoom)
      graphics.FillEllipse(faceBrush, Bounds)
      faceBrush.Dispose()

      ' The face gets two outlines: a faint halo that widens as the view zooms out, and a crisp
      ' 1-unit edge.
      Dim facePen1 As New Pen(Color.FromArgb(50, pal.Edge), 1.0F + 2.0F * canvas.Viewport.ZoomInverse)
      Dim facePen2 As New Pen(pal.Edge, 1.0F)
      graphics.DrawEllipse(facePen1, Bounds)
      graphics.DrawEllipse(facePen2, Bounds)
      facePen1.Dispose()
      facePen2.Dispose()

      ' The tick alpha is half the zoom fade, so the ticks fade out and are skipped entirely once
      ' the fade reaches zero.
      Dim facetick As Integer = GH_Canvas.ZoomFadeLow
      facetick = facetick \ 2
      If facetick > 0 Then
        Dim MinuteTickPen As New Pen(Color.FromArgb(facetick, pal.Edge), 1.5F)
        Dim Ra As Double = ClockFaceRadius - 5
        Dim Ri As Double = Ra - 4
        Dim i As Integer
        ' Minute ticks go every 6 degrees. Multiples of 30 are left to the hour loop below, so no
        ' position is drawn twice.
        For i = 0 To 359 Step 6
          If Not (i Mod 30) = 0 Then 'skip 5 minute ticks
            Dim angle As Double = i * Math.PI / 180
            Dim sinA As Double = Math.Sin(angle)
            Dim cosA As Double = Math.Cos(angle)
            Dim xa As Double = Pivot.X + Ra * sinA
            Dim xi As Double = Pivot.X + Ri * sinA
            Dim ya As Double = Pivot.Y + Ra * cosA
            Dim yi As Double = Pivot.Y + Ri * cosA
            graphics.DrawLine(MinuteTickPen, Convert.ToSingle(xa), Convert.ToSingle(ya), Convert.ToSingle(xi), Convert.ToSingle(yi))
          End If
        Next
        MinuteTickPen.Dispose()
      End If

      If facetick > 0 Then
        Dim HourTickPen As New Pen(Color.FromArgb(facetick, pal.Edge), 2.5F)
        Dim Ra As Double = ClockFaceRadius - 5
        ' Hour ticks are 10 units long and 2.5 wide, against 4 units and 1.5 wide for the minute
        ' ticks.
        Dim Ri As Double = Ra - 10
        Dim i As Integer
        For i = 0 To 359 Step 30
          Dim angle As Double = i * Math.PI / 180
          Dim sinA As Double = Math.Sin(angle)
          Dim cosA As Double = Math.Cos(angle)
          Dim xa As Double = Pivot.X + Ra * sinA
          Dim xi As Double = Pivot.X + Ri * sinA
          Dim ya As Double = Pivot.Y + Ra * cosA
          Dim yi As Double = Pivot.Y + Ri * cosA
          graphics.DrawLine(HourTickPen, Convert.ToSingle(xa), Convert.ToSingle(ya), Convert.ToSingle(xi), Convert.ToSingle(yi))
        Next
        HourTickPen.Dispose()
      End If

    End Sub

    ''' <summary>
    ''' An empty or whitespace nickname draws nothing.
    ''' </summary>
    Private Sub RenderClockName(canvas As Canvas.GH_Canvas, graphics As Graphics)
      ' draw name
      If String.IsNullOrWhiteSpace(Owner.NickName) Then Return
      canvas.SetSmartTextRenderingHint()
      Dim pal As Canvas.GH_PaletteStyle = Nothing
      If Selected Then pal = Grasshopper.GUI.Canvas.GH_Skin.palette_normal_selected Else pal = Grasshopper.GUI.Canvas.GH_Skin.palette_normal_standard
      Dim brush As New SolidBrush(Color.FromArgb(Grasshopper.GUI.Canvas.GH_Canvas.ZoomFadeLow \ 2, pal.Text))
      graphics.DrawString(Owner.NickName, Grasshopper.Kernel.GH_FontServer.StandardItalic, brush, NameBounds, Grasshopper.GUI.GH_TextRenderingConstants.CenterCenter)
      brush.Dispose()

    End Sub

    Private Sub RenderClockAMPM(canvas As Canvas.GH_Canvas, graphics As Graphics)
      Dim fade As Integer = GH_Canvas.ZoomFadeLow
      ' A zero fade means the view is zoomed too far out, and the box is not drawn.
      If fade = 0 Then Return

      Dim pal As Canvas.GH_PaletteStyle = Nothing
      If Selected Then pal = GH_Skin.palette_normal_selected Else pal = GH_Skin.palette_normal_standard

      'render AM/PM indicator
      Dim smalRect As Rectangle = AMPMBounds

      ' The fill, shadow and edge use a sixth, a quarter and all of the fade alpha.
      Dim amFill As New SolidBrush(Color.FromArgb(fade \ 6, pal.Edge))
      graphics.FillRectangle(amFill, smalRect)
      amFill.Dispose()

      Grasshopper.GUI.GH_GraphicsUtil.ShadowRectangle(graphics, smalRect, 4, Color.FromArgb(fade \ 4, pal.Edge))

      Dim amEdge As New Pen(Color.FromArgb(fade, pal.Edge))
      graphics.DrawRectangle(amEdge, smalRect)
      amEdge.Dispose()

      Dim textColor As Color = Color.FromArgb(fade, pal.Text)
      Dim textPivot As New PointF(smalRect.X + 0.5F * smalRect.Width, smalRect.Y + 0.5F * smalRect.Height)
      graphics.TextRenderingHint = Grasshopper.GUI.GH_TextRenderingConstants.GH_SmoothText
      ' Exactly noon counts as AM. 12:00:00 is 12 × TicksPerHour ticks and shows AM, while
      ' 12:00:01 shows PM. This relies on LocalSpan holding only the time of day.
      If Owner.LocalSpan.Ticks <= TimeSpan.TicksPerHour * 12 Then
        Grasshopper.GUI.GH_GraphicsUtil.RenderCenteredText(graphics, "AM", Grasshopper.Kernel.GH_FontServer.Console, textColor, textPivot)
      Else
        Grasshopper.GUI.GH_GraphicsUtil.RenderCenteredText(graphics, "PM", Grasshopper.Kernel.GH_FontServer.Console, textColor, textPivot)
      End If

    End Sub

    Private Sub RenderClockHands(canvas As Canvas.GH_Canvas, graphics As Graphics)
      Dim pal As Canvas.GH_PaletteStyle = Nothing
      If Selected Then pal = GH_Skin.palette_normal_selected Else pal = GH_Skin.palette_normal_standard

      'draw clock hands
      Dim sec As Color = Drawing.Color.FromArgb(200, 0, 0)

      ' All tips are read once, so the hands are drawn from a single time value.
      Dim h As Point3d = HourTip
      Dim m As Point3d = MinuteTip
      Dim s As Point3d = SecondTip

      ' The hour hand is 6 units wide and the minute hand 4. The red second hand and its smaller
      ' centre dot are drawn last, so they lie over the others.
      RenderHand(graphics, Pivot, GH_Convert.ToPointF(h), pal.Edge, 6)
      RenderHand(graphics, Pivot, GH_Convert.ToPointF(m), pal.Edge, 4)

      RenderDot(graphics, pal.Edge, Pivot.X, Pivot.Y, 6.0F)
      If Owner.ShowSecondHand Then
        RenderHand(graphics, Pivot, GH_Convert.ToPointF(s), sec, 2)
        RenderDot(graphics, sec, Pivot.X, Pivot.Y, 3.0F)
      End If
    End Sub

    ''' <summary>
    ''' Each hand is drawn as a solid line over two faint black halos. For width 6 the pens are 6
    ''' solid, 8 at alpha 20 and 10 at alpha 10. The list is reversed so the widest, faintest pen is
    ''' drawn first, and each pen is disposed right after use.
    ''' </summary>
    Private Sub RenderHand(graphics As Graphics, A As PointF, B As PointF, color As Color, width As Integer)
      Dim pens As New List(Of Pen)
      pens.Add(New Pen(color, width))
      For Each alpha As Integer In New Integer() {20, 10}
        pens.Add(New Pen(Color.FromArgb(alpha, Color.Black), width + 2.0F * pens.Count))
      Next
      For Each pen As Pen In pens
        pen.StartCap = Drawing2D.LineCap.Round
        pen.EndCap = Drawing2D.LineCap.Round
      Next
      pens.Reverse()
      For Each pen As Pen In pens
        graphics.DrawLine(pen, A, B)
        pen.Dispose()
      Next

    End Sub

    Private Sub RenderClockShine(canvas As Canvas.GH_Canvas, graphics As Graphics)
      Dim fade As Integer = GH_Canvas.ZoomFadeLow
      If fade = 0 Then Return

      ' The gradient spans the upper half of the bounds, from a third down to an eighth of the
      ' fade alpha. Flip tiling keeps the fill continuous past that band.
      Dim r As RectangleF = Bounds
      r.Height = 0.5F * r.Height
      Dim p = ShinePath
      Dim b As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(fade \ 3, Color.White), Color.FromArgb(fade \ 8, Color.White), Drawing2D.LinearGradientMode.Vertical)
      b.WrapMode = Drawing2D.WrapMode.TileFlipXY
      graphics.FillPath(b, p)
      b.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' The dot is a filled circle centred on x and y with the given radius.
    ''' </summary>
    Private Sub RenderDot(graphics As Graphics, colour As Color, x As Double, y As Double, radius As Single)
      Dim b As New SolidBrush(colour)
      graphics.FillEllipse(b, Convert.ToSingle(x - radius), Convert.ToSingle(y - radius), 2.0F * radius, 2.0F * radius)
      b.Dispose()
    End Sub

#End Region

  End Class

End Namespace
