' Stand-in for the host SDK: the attributes that lay out, draw and handle the mouse for an object on
' the canvas, written from this project's calls.
Imports System.Drawing
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas

Namespace Grasshopper.Kernel
  Public Enum GH_PickBox
    Inclusive
    Crossing
  End Enum

  ''' <summary>The on-canvas look of an object.</summary>
  Public Interface IGH_Attributes
    Property Pivot As PointF
    Property Bounds As RectangleF
    ReadOnly Property InputGrip As PointF
    ReadOnly Property OutputGrip As PointF
    Sub ExpireLayout()
    Sub PerformLayout()
    Sub RenderToCanvas(canvas As GH_Canvas, channel As GH_CanvasChannel)
    Sub AppendToAttributeTree(attributes As List(Of IGH_Attributes))
    Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function RespondToMouseDoubleClick(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
    Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
  End Interface

  Public Class GH_Attributes(Of T As IGH_DocumentObject)
    Implements IGH_Attributes

    Public Sub New(owner As T)
      Me.Owner = owner
    End Sub

    Public ReadOnly Property Owner As T
    Public Property Pivot As PointF Implements IGH_Attributes.Pivot
    Public Property Bounds As RectangleF Implements IGH_Attributes.Bounds
    Public Property Selected As Boolean

    Public Overridable ReadOnly Property InputGrip As PointF Implements IGH_Attributes.InputGrip
      Get
        Return New PointF(Bounds.Left, Bounds.Top + 0.5F * Bounds.Height)
      End Get
    End Property

    Public Overridable ReadOnly Property OutputGrip As PointF Implements IGH_Attributes.OutputGrip
      Get
        Return New PointF(Bounds.Right, Bounds.Top + 0.5F * Bounds.Height)
      End Get
    End Property

    Public Overridable ReadOnly Property AllowMessageBalloon As Boolean = True
    Public Overridable ReadOnly Property HasInputGrip As Boolean = True
    Public Overridable ReadOnly Property HasOutputGrip As Boolean = True

    Public Overridable Function IsPickRegion(point As PointF) As Boolean
      Return Bounds.Contains(point)
    End Function

    ''' <summary>Inclusive: the box holds all of the object; Crossing: it touches it.</summary>
    Public Overridable Function IsPickRegion(box As RectangleF, method As GH_PickBox) As Boolean
      If method = GH_PickBox.Inclusive Then Return box.Contains(Bounds)
      Return box.IntersectsWith(Bounds)
    End Function

    ''' <summary>
    ''' This stub writes nothing and reports success; the host's attributes store the pivot so a
    ''' reopened document puts the object back in place.
    ''' </summary>
    Public Overridable Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean Implements IGH_Attributes.Write
      Return True
    End Function

    Public Overridable Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean Implements IGH_Attributes.Read
      Return True
    End Function

    ''' <summary>
    ''' This stub does nothing; the host marks the layout as stale so that the next redraw lays the
    ''' object out again.
    ''' </summary>
    Public Sub ExpireLayout() Implements IGH_Attributes.ExpireLayout
    End Sub

    Public Sub PerformLayout() Implements IGH_Attributes.PerformLayout
      Layout()
    End Sub

    ''' <summary>A plain box with the owner's nickname.</summary>
    Protected Overridable Sub Layout()
      Bounds = New RectangleF(Pivot.X - 25, Pivot.Y - 10, 50, 20)
    End Sub

    Public Sub RenderToCanvas(canvas As GH_Canvas, channel As GH_CanvasChannel) Implements IGH_Attributes.RenderToCanvas
      Render(canvas, canvas.Graphics, channel)
    End Sub

    Protected Overridable Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
      If channel <> GH_CanvasChannel.Objects Then Return
      Using capsule = GH_Capsule.CreateCapsule(Bounds, GH_Palette.Normal)
        capsule.Render(graphics, Selected, False, False)
      End Using
      Using brush As New SolidBrush(Color.Black)
        graphics.DrawString(Owner.NickName, GH_FontServer.Standard, brush, Bounds, GH_TextRenderingConstants.CenterCenter)
      End Using
    End Sub

    Public Overridable Sub AppendToAttributeTree(attributes As List(Of IGH_Attributes)) Implements IGH_Attributes.AppendToAttributeTree
      attributes.Add(Me)
    End Sub

    Public Overridable Sub SetupTooltip(canvasPoint As PointF, e As GH_TooltipDisplayEventArgs)
      e.Description = Owner.Description
    End Sub

    Public Overridable Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseDown
      Return GH_ObjectResponse.Ignore
    End Function

    Public Overridable Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseMove
      Return GH_ObjectResponse.Ignore
    End Function

    Public Overridable Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseUp
      Return GH_ObjectResponse.Ignore
    End Function

    Public Overridable Function RespondToMouseDoubleClick(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseDoubleClick
      Return GH_ObjectResponse.Ignore
    End Function

    Public Overridable Function RespondToKeyDown(sender As GH_Canvas, e As Windows.Forms.KeyEventArgs) As GH_ObjectResponse
      Return GH_ObjectResponse.Ignore
    End Function
  End Class
End Namespace

Namespace Grasshopper.Kernel.Attributes
  ''' <summary>The attributes of a parameter that belongs to a component: its box is laid out by
  ''' the component's attributes.</summary>
  Public Class GH_LinkedParamAttributes
    Inherits GH_Attributes(Of IGH_Param)

    Public Sub New(owner As IGH_Param)
      MyBase.New(owner)
    End Sub

    Protected Overrides Sub Layout()
    End Sub
  End Class

  ''' <summary>A component's box: the inputs on the left, the outputs on the right, a 20 unit row
  ''' each, around an inner box centred on the pivot.</summary>
  Public Class GH_ComponentAttributes
    Inherits GH_Attributes(Of IGH_Component)

    Protected m_innerBounds As RectangleF

    Public Sub New(owner As IGH_Component)
      MyBase.New(owner)
      For Each p As IGH_Param In owner.Params
        p.Attributes = New GH_LinkedParamAttributes(p)
      Next
    End Sub

    Protected Overrides Sub Layout()
      Dim height = Math.Max(24, 20 * Math.Max(Owner.Params.Input.Count, Owner.Params.Output.Count))
      m_innerBounds = New RectangleF(Pivot.X - 12, Pivot.Y - 0.5F * height, 24, height)
      LayoutInputParams(Owner, m_innerBounds)
      LayoutOutputParams(Owner, m_innerBounds)
      Bounds = LayoutBounds(Owner, m_innerBounds)
    End Sub

    Private Shared Sub LayoutParams(params As List(Of IGH_Param), box As RectangleF, left As Boolean)
      For i As Integer = 0 To params.Count - 1
        Dim h = box.Height / params.Count
        Dim x = If(left, box.Left - 50, box.Right)
        If params(i).Attributes Is Nothing Then params(i).Attributes = New GH_LinkedParamAttributes(params(i))
        params(i).Attributes.Bounds = New RectangleF(x, box.Top + i * h, 50, h)
      Next
    End Sub

    Public Shared Sub LayoutInputParams(owner As IGH_Component, box As RectangleF)
      LayoutParams(owner.Params.Input, box, True)
    End Sub

    Public Shared Sub LayoutOutputParams(owner As IGH_Component, box As RectangleF)
      LayoutParams(owner.Params.Output, box, False)
    End Sub

    Public Shared Function LayoutBounds(owner As IGH_Component, box As RectangleF) As RectangleF
      Dim bounds = box
      For Each p As IGH_Param In owner.Params
        If p.Attributes IsNot Nothing Then bounds = RectangleF.Union(bounds, p.Attributes.Bounds)
      Next
      Return bounds
    End Function

    ''' <summary>
    ''' Only the capsule and the parameter nicknames are drawn here; the host also draws the
    ''' component's name or icon, its wire grips and its Message under the box.
    ''' </summary>
    Protected Overrides Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
      If channel <> GH_CanvasChannel.Objects Then Return
      Using capsule = GH_Capsule.CreateCapsule(Bounds, GH_Palette.Normal)
        capsule.Render(graphics, Selected, False, False)
      End Using
      RenderComponentParameters(canvas, graphics, Owner, GH_Skin.palette_normal_standard)
    End Sub

    ''' <summary>Writes each parameter's nickname in its box.</summary>
    Public Shared Sub RenderComponentParameters(canvas As GH_Canvas, graphics As Graphics, owner As IGH_Component, style As GH_PaletteStyle)
      Using brush As New SolidBrush(style.Text)
        For Each p As IGH_Param In owner.Params
          graphics.DrawString(p.NickName, GH_FontServer.Standard, brush, p.Attributes.Bounds, GH_TextRenderingConstants.CenterCenter)
        Next
      End Using
    End Sub

    ''' <summary>The host draws its zoom buttons for adding parameters here; the stand-in draws none.</summary>
    Protected Sub RenderVariableParameterUI(canvas As GH_Canvas, graphics As Graphics)
    End Sub
  End Class
End Namespace
