' Stand-in for the host SDK: the canvas, palettes, capsules, fonts and dialogs, written from this
' project's calls. It draws plainly with System.Drawing; no rendering engine is rebuilt.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions

Namespace Grasshopper.GUI
  Public Class GH_TooltipDisplayEventArgs
    Inherits EventArgs
    Public Property Description As String
  End Class

  ''' <summary>A mouse event at a point of the canvas.</summary>
  Public Class GH_CanvasMouseEvent
    Public Sub New(canvasLocation As PointF, button As MouseButtons)
      Me.CanvasLocation = canvasLocation : Me.Button = button
    End Sub
    Public ReadOnly Property CanvasLocation As PointF
    Public ReadOnly Property Button As MouseButtons
  End Class

  Public NotInheritable Class GH_TextRenderingConstants
    Public Shared ReadOnly Property CenterCenter As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
    Public Shared ReadOnly Property GH_SmoothText As TextRenderingHint = TextRenderingHint.AntiAlias
    Public Shared ReadOnly Property GH_CrispText As TextRenderingHint = TextRenderingHint.ClearTypeGridFit
  End Class

  Public NotInheritable Class GH_GraphicsUtil
    Public Shared Function Distance(a As PointF, b As PointF) As Double
      Return Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2)
    End Function

    Public Shared Function BoxClosestPoint(point As PointF, box As RectangleF) As PointF
      Return New PointF(Math.Max(box.Left, Math.Min(box.Right, point.X)), Math.Max(box.Top, Math.Min(box.Bottom, point.Y)))
    End Function

    ''' <summary>A soft shadow: lines fading out from the edge over size units.</summary>
    Public Shared Sub ShadowVertical(graphics As Graphics, x As Single, y0 As Single, y1 As Single, size As Integer, rightSide As Boolean, alpha As Integer)
      For i As Integer = 0 To size - 1
        Using pen As New Pen(Color.FromArgb(alpha * (size - i) \ size, Color.Black))
          Dim xi = If(rightSide, x + i, x - i)
          graphics.DrawLine(pen, xi, y0, xi, y1)
        End Using
      Next
    End Sub

    Public Shared Sub ShadowHorizontal(graphics As Graphics, x0 As Single, x1 As Single, y As Single, size As Integer, below As Boolean, alpha As Integer)
      For i As Integer = 0 To size - 1
        Using pen As New Pen(Color.FromArgb(alpha * (size - i) \ size, Color.Black))
          Dim yi = If(below, y + i, y - i)
          graphics.DrawLine(pen, x0, yi, x1, yi)
        End Using
      Next
    End Sub

    Public Shared Sub ShadowRectangle(graphics As Graphics, rectangle As Rectangle, radius As Integer, alpha As Integer)
      ShadowRectangle(graphics, rectangle, radius, Color.FromArgb(alpha, Color.Black))
    End Sub

    Public Shared Sub ShadowRectangle(graphics As Graphics, rectangle As Rectangle, radius As Integer, colour As Color)
      For i As Integer = 1 To radius
        Using pen As New Pen(Color.FromArgb(colour.A * (radius - i + 1) \ (radius + 1), colour))
          graphics.DrawRectangle(pen, rectangle.X - i, rectangle.Y - i, rectangle.Width + 2 * i, rectangle.Height + 2 * i)
        End Using
      Next
    End Sub

    Public Shared Sub RenderCenteredText(graphics As Graphics, text As String, font As Font, colour As Color, point As PointF)
      Using brush As New SolidBrush(colour)
        graphics.DrawString(text, font, brush, point, GH_TextRenderingConstants.CenterCenter)
      End Using
    End Sub

    ''' <summary>v0 at t0 or below, v1 at t1 or above, linear between.</summary>
    Public Shared Function BlendInteger(t0 As Double, t1 As Double, v0 As Integer, v1 As Integer, t As Double) As Integer
      If t <= t0 Then Return v0
      If t >= t1 Then Return v1
      Return CInt(v0 + (v1 - v0) * (t - t0) / (t1 - t0))
    End Function
  End Class

  ''' <summary>A plain dialog: the expression, the variables it may use, OK and Cancel. The preview
  ''' delegate hears every change of the text.</summary>
  Public Class GH_ExpressionEditor
    Inherits Form

    Public Delegate Sub GH_PreviewExpression(expression As String)

    Private ReadOnly m_text As New TextBox() With {.Dock = DockStyle.Top}
    Private ReadOnly m_list As New ListBox() With {.Dock = DockStyle.Fill}

    Public Property PreviewDelegate As GH_PreviewExpression
    Public ReadOnly Property Variables As New Dictionary(Of String, GH_Variant)

    Public Sub New()
      Text = "Expression Editor"
      Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
      Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}
      Dim buttons As New Panel() With {.Dock = DockStyle.Bottom, .Height = 28}
      buttons.Controls.AddRange({ok, cancel})
      Controls.AddRange({m_list, m_text, buttons})
      AcceptButton = ok : CancelButton = cancel
      AddHandler m_text.TextChanged, Sub() If PreviewDelegate IsNot Nothing Then PreviewDelegate.Invoke(m_text.Text)
    End Sub

    Public Property Expression As String
      Get
        Return m_text.Text
      End Get
      Set(value As String)
        m_text.Text = value
      End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
      m_list.Items.AddRange(Variables.Select(Function(v) v.Key & " = " & If(v.Value Is Nothing, "null", v.Value.ToString())).ToArray())
      MyBase.OnLoad(e)
    End Sub
  End Class

  Public NotInheritable Class GH_WindowsFormUtil
    ''' <summary>
    ''' The limitToScreen argument is ignored here, so the form can be placed partly off the screen;
    ''' in the host, limitToScreen keeps the form inside the screen bounds.
    ''' </summary>
    Public Shared Sub CenterFormOnCursor(form As Form, limitToScreen As Boolean)
      form.StartPosition = FormStartPosition.Manual
      form.Location = New Point(Cursor.Position.X - form.Width \ 2, Cursor.Position.Y - form.Height \ 2)
    End Sub
  End Class
End Namespace

Namespace Grasshopper.GUI.Canvas
  Public Enum GH_ObjectResponse
    Ignore
    Capture
    Release
    Handled
  End Enum

  Public Enum GH_CanvasChannel
    Wires
    Objects
  End Enum

  Public Enum GH_Palette
    Normal
    Warning
    [Error]
  End Enum

  Public Enum GH_AnimationPhase
    Running
    Finished
  End Enum

  Public NotInheritable Class GH_Animator
    Public Shared Function InterpolateDecimal(a As Decimal, b As Decimal, t As Double) As Decimal
      Return a + (b - a) * CDec(t)
    End Function
  End Class

  ''' <summary>A value that moves from start to end over the duration, timed by the clock.</summary>
  Public Class GH_Animator(Of T)
    Public Delegate Function Interpolate(a As T, b As T, fraction As Double) As T

    Private ReadOnly m_start, m_end As T
    Private ReadOnly m_duration As TimeSpan
    Private ReadOnly m_interpolate As Interpolate
    Private ReadOnly m_clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()

    Public Sub New(start As T, [end] As T, duration As TimeSpan, interpolator As Interpolate)
      m_start = start : m_end = [end] : m_duration = duration : m_interpolate = interpolator
    End Sub

    Public ReadOnly Property Phase As GH_AnimationPhase
      Get
        Return If(m_clock.Elapsed >= m_duration, GH_AnimationPhase.Finished, GH_AnimationPhase.Running)
      End Get
    End Property

    Public Function CurrentValue() As T
      Return m_interpolate(m_start, m_end, Math.Min(1.0, m_clock.Elapsed.TotalMilliseconds / Math.Max(1.0, m_duration.TotalMilliseconds)))
    End Function
  End Class

  ''' <summary>Follows the mouse around a pivot and counts the turns it makes, clockwise on the
  ''' screen positive.</summary>
  Public Class GH_RotationalTuningData(Of T)
    Private m_last As PointF

    Public Sub New(initialValue As T, pivot As PointF, start As PointF)
      Me.InitialValue = initialValue : Me.Pivot = pivot : m_last = start
    End Sub

    Public ReadOnly Property InitialValue As T
    Public Property Pivot As PointF
    Public ReadOnly Property TotalTurns As Double

    Public Sub AddFrame(point As PointF)
      Dim delta = Math.Atan2(point.Y - Pivot.Y, point.X - Pivot.X) - Math.Atan2(m_last.Y - Pivot.Y, m_last.X - Pivot.X)
      If delta > Math.PI Then delta -= 2 * Math.PI
      If delta <= -Math.PI Then delta += 2 * Math.PI
      _TotalTurns += delta / (2 * Math.PI)
      m_last = point
    End Sub
  End Class

  Public Class GH_Viewport
    Public Property Zoom As Single = 1.0F

    Public ReadOnly Property ZoomInverse As Single
      Get
        Return 1.0F / Zoom
      End Get
    End Property

    ''' <summary>The stand-in's canvas shows everything it is asked to draw.</summary>
    Public Function IsVisible(box As RectangleF, margin As Single) As Boolean
      Return True
    End Function
  End Class

  ''' <summary>The surface objects are drawn on: here a control whose Graphics is a bitmap's.</summary>
  Public Class GH_Canvas
    Inherits Control

    Public Sub New()
    End Sub

    Public Sub New(graphics As Graphics)
      Me.Graphics = graphics
    End Sub

    Public ReadOnly Property Graphics As Graphics
    Public ReadOnly Property Viewport As New GH_Viewport()

    ''' <summary>The alpha of details that fade out at low zoom; at the stand-in's zoom of one, opaque.</summary>
    Public Shared ReadOnly Property ZoomFadeLow As Integer = 255

    ''' <summary>The object the mouse is captured by.</summary>
    Public Property ActiveObject As Object

    ''' <summary>The gesture in progress, such as panning.</summary>
    Public Property ActiveInteraction As Object

    ''' <summary>The host redraws after the delay; the stand-in's canvas is drawn on request.</summary>
    Public Sub ScheduleRegen(delay As Integer)
    End Sub

    ''' <summary>
    ''' This stub always sets the smooth hint; the host chooses between the smooth and crisp hints
    ''' depending on the canvas zoom.
    ''' </summary>
    Public Sub SetSmartTextRenderingHint()
      Graphics.TextRenderingHint = GUI.GH_TextRenderingConstants.GH_SmoothText
    End Sub
  End Class

  Public Class GH_PaletteStyle
    Public Sub New(fill As Color, edge As Color, text As Color)
      Me.Fill = fill : Me.Edge = edge : Me.Text = text
    End Sub
    Public ReadOnly Property Fill As Color
    Public ReadOnly Property Edge As Color
    Public ReadOnly Property Text As Color

    ''' <summary>
    ''' The box and zoom are ignored here and a flat fill is returned; the host builds a gradient
    ''' brush that spans the box.
    ''' </summary>
    Public Function CreateBrush(box As RectangleF, zoom As Single) As Brush
      Return New SolidBrush(Fill)
    End Function
  End Class

  Public NotInheritable Class GH_Skin
    Public Shared ReadOnly Property palette_normal_standard As New GH_PaletteStyle(Color.FromArgb(200, 200, 200), Color.Black, Color.Black)
    Public Shared ReadOnly Property palette_normal_selected As New GH_PaletteStyle(Color.FromArgb(130, 210, 50), Color.FromArgb(0, 80, 0), Color.Black)
    Public Shared ReadOnly Property palette_warning_standard As New GH_PaletteStyle(Color.FromArgb(255, 140, 20), Color.FromArgb(80, 10, 0), Color.Black)
    Public Shared ReadOnly Property palette_error_standard As New GH_PaletteStyle(Color.FromArgb(200, 0, 0), Color.FromArgb(60, 0, 0), Color.White)
  End Class

  Public Class GH_CapsuleRenderEngine
    Private ReadOnly m_box As RectangleF

    Friend Sub New(box As RectangleF)
      m_box = box
    End Sub

    ''' <summary>Writes the message under the capsule.</summary>
    Public Sub RenderMessage(graphics As Graphics, message As String, style As GH_PaletteStyle)
      Using brush As New SolidBrush(style.Text)
        graphics.DrawString(message, Kernel.GH_FontServer.Standard, brush, New RectangleF(m_box.X, m_box.Bottom, m_box.Width, 16), GUI.GH_TextRenderingConstants.CenterCenter)
      End Using
    End Sub

    Public Shared Sub RenderOutputGrip(graphics As Graphics, zoom As Single, grip As PointF, connected As Boolean)
      graphics.FillEllipse(Brushes.White, grip.X - 3, grip.Y - 3, 6, 6)
      graphics.DrawEllipse(Pens.Black, grip.X - 3, grip.Y - 3, 6, 6)
    End Sub

    ''' <summary>
    ''' The locked and hidden flags are ignored here, and a selected warning or error object gets
    ''' the normal selected style. The host has its own locked, hidden and selected warning and
    ''' error palettes.
    ''' </summary>
    Public Shared Function GetImpliedStyle(palette As GH_Palette, selected As Boolean, locked As Boolean, hidden As Boolean) As GH_PaletteStyle
      If selected Then Return GH_Skin.palette_normal_selected
      Select Case palette
        Case GH_Palette.Warning : Return GH_Skin.palette_warning_standard
        Case GH_Palette.Error : Return GH_Skin.palette_error_standard
        Case Else : Return GH_Skin.palette_normal_standard
      End Select
    End Function
  End Class

  ''' <summary>The rounded box of an object with its grips.</summary>
  Public Class GH_Capsule
    Implements IDisposable

    Private ReadOnly m_box As RectangleF
    Private ReadOnly m_grips As New List(Of PointF)

    Private Sub New(box As RectangleF, palette As GH_Palette)
      m_box = box : Me.Palette = palette
    End Sub

    Public Shared Function CreateCapsule(box As RectangleF, palette As GH_Palette) As GH_Capsule
      Return New GH_Capsule(box, palette)
    End Function

    Public ReadOnly Property Palette As GH_Palette

    Public ReadOnly Property RenderEngine As GH_CapsuleRenderEngine
      Get
        Return New GH_CapsuleRenderEngine(m_box)
      End Get
    End Property

    Public Sub AddOutputGrip(grip As PointF)
      m_grips.Add(grip)
    End Sub

    Public Sub AddInputGrip(y As Single)
      m_grips.Add(New PointF(m_box.Left, y))
    End Sub

    Public Sub AddOutputGrip(y As Single)
      m_grips.Add(New PointF(m_box.Right, y))
    End Sub

    ''' <summary>
    ''' This stub does nothing; the host draws the chosen sides of the capsule with jagged edges.
    ''' </summary>
    Public Sub SetJaggedEdges(left As Boolean, right As Boolean)
    End Sub

    Public Sub Render(graphics As Graphics, selected As Boolean, locked As Boolean, hidden As Boolean)
      Dim style = GH_CapsuleRenderEngine.GetImpliedStyle(Palette, selected, locked, hidden)
      Using fill As New SolidBrush(style.Fill), edge As New Pen(style.Edge)
        graphics.FillRectangle(fill, m_box)
        graphics.DrawRectangle(edge, m_box.X, m_box.Y, m_box.Width, m_box.Height)
        For Each grip In m_grips
          graphics.FillEllipse(fill, grip.X - 3, grip.Y - 3, 6, 6)
          graphics.DrawEllipse(edge, grip.X - 3, grip.Y - 3, 6, 6)
        Next
      End Using
    End Sub

    ''' <summary>
    ''' This stub's Dispose does nothing; the host's capsule frees the drawing resources it holds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class
End Namespace

Namespace Grasshopper.GUI.Canvas.Interaction
  ''' <summary>Panning the canvas with the mouse.</summary>
  Public Class GH_PanInteraction
    ''' <summary>
    ''' This stub stores nothing and pans nothing; the host's interaction drags the view with the
    ''' mouse until the button is released.
    ''' </summary>
    Public Sub New(canvas As GH_Canvas, e As GUI.GH_CanvasMouseEvent)
    End Sub
  End Class
End Namespace

Namespace Grasshopper.Kernel
  Public NotInheritable Class GH_FontServer
    Public Shared ReadOnly Property Standard As New Font(FontFamily.GenericSansSerif, 8.0F)
    Public Shared ReadOnly Property StandardBold As New Font(FontFamily.GenericSansSerif, 8.0F, FontStyle.Bold)
    Public Shared ReadOnly Property StandardItalic As New Font(FontFamily.GenericSansSerif, 8.0F, FontStyle.Italic)
    Public Shared ReadOnly Property Console As New Font(FontFamily.GenericMonospace, 8.0F)

    Public Shared Function StringWidth(text As String, font As Font) As Integer
      If String.IsNullOrEmpty(text) Then Return 0
      Return TextRenderer.MeasureText(text, font).Width
    End Function

    Public Shared Function NewFont(font As Font, style As FontStyle) As Font
      Return New Font(font, style)
    End Function
  End Class
End Namespace
