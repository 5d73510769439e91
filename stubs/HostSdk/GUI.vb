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
    Public Property Title As String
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

    ''' <summary>The host redraws after the delay; the stand-in's canvas is drawn on request.</summary>
    Public Sub ScheduleRegen(delay As Integer)
    End Sub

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
  End Class

  Public NotInheritable Class GH_Skin
    Public Shared ReadOnly Property palette_normal_standard As New GH_PaletteStyle(Color.FromArgb(200, 200, 200), Color.Black, Color.Black)
    Public Shared ReadOnly Property palette_normal_selected As New GH_PaletteStyle(Color.FromArgb(130, 210, 50), Color.FromArgb(0, 80, 0), Color.Black)
    Public Shared ReadOnly Property palette_warning_standard As New GH_PaletteStyle(Color.FromArgb(255, 140, 20), Color.FromArgb(80, 10, 0), Color.Black)
    Public Shared ReadOnly Property palette_error_standard As New GH_PaletteStyle(Color.FromArgb(200, 0, 0), Color.FromArgb(60, 0, 0), Color.White)
  End Class

  Public Class GH_CapsuleRenderEngine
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

    Public Sub AddInputGrip(y As Single)
      m_grips.Add(New PointF(m_box.Left, y))
    End Sub

    Public Sub AddOutputGrip(y As Single)
      m_grips.Add(New PointF(m_box.Right, y))
    End Sub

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

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class
End Namespace

Namespace Grasshopper.Kernel
  Public NotInheritable Class GH_FontServer
    Public Shared ReadOnly Property Standard As New Font(FontFamily.GenericSansSerif, 8.0F)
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
