' Lays out and draws the Expression component as a capsule whose middle holds a box showing the
' expression text, sized from that text and from the parameter count. Layout computes this box
' first and places the input and output parameters around it. The same inner bounds drive the text
' box drawn in Render and the hit test for double-clicks, which open the component's expression
' editor.
Imports System.Collections.Generic
Imports System.Linq
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Attributes
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Grasshopper

Namespace ExpressionComponents
    ''' <summary>
    ''' Class defining the layout, input and interaction of the math expression component
    ''' </summary>
    Public Class Component_Expression_Attributes
        Inherits GH_ComponentAttributes

        ''' <summary>
        ''' Owner cast to Component_Expression, giving access to Expression and
        ''' ShowExpressionEditor.
        ''' </summary>
        Private ReadOnly Property Component As Component_Expression
            Get
                Return CType(Owner, Component_Expression)
            End Get
        End Property

        Public Sub New(owner As Component_Expression)
            MyBase.New(owner)
        End Sub

        Protected Overrides Sub Layout()
            ' The pivot is rounded to whole coordinates, so every rectangle derived from it starts
            ' on whole values.
            Pivot = GH_Convert.ToPoint(Pivot)
            m_innerBounds = LayoutExpressionBox()
            LayoutInputParams(Owner, m_innerBounds)
            LayoutOutputParams(Owner, m_innerBounds)
            Bounds = LayoutBounds(Owner, m_innerBounds)
        End Sub

        Private Function LayoutExpressionBox() As RectangleF
            ' Height allows 20 units per row for the longer parameter side, with a floor of 24.
            ' Two inputs and one output give 40, while a single input gives 20, which is raised to
            ' 24.
            Dim boxHeight As Integer = Math.Max(Owner.Params.Input.Count, Owner.Params.Output.Count) * 20
            boxHeight = Math.Max(boxHeight, 24)

            ' Width is the expression's width in the console font plus 16. The box is then centred
            ' on the pivot and rounded to whole numbers.
            Dim textWidth As Integer = GH_FontServer.StringWidth(Component.Expression, GH_FontServer.Console) + 16

            Dim box As New RectangleF(Pivot.X - 0.5F * textWidth, Pivot.Y - 0.5F * boxHeight, textWidth, boxHeight)
            Return GH_Convert.ToRectangle(box)
        End Function

        Public Overrides Sub AppendToAttributeTree(attributes As List(Of IGH_Attributes))
            attributes.Add(Me)

            ' Each parameter's attributes are appended after the component's own, so they join the
            ' same attribute tree.
            For Each param As IGH_Param In Owner.Params
                param.Attributes.AppendToAttributeTree(attributes)
            Next
        End Sub

        ''' <summary>
        ''' The text box is the inner bounds with its left edge moved 10 units right. For example,
        ''' an inner x of 100 and width of 80 give x 110 and width 70.
        ''' </summary>
        Private ReadOnly Property ExpressionBounds As Rectangle
            Get
                Dim rc As Rectangle = GH_Convert.ToRectangle(m_innerBounds)
                rc.X += 10
                rc.Width -= 10
                Return rc
            End Get
        End Property


        Public Overrides Function RespondToMouseDoubleClick(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
            ' A double-click inside the text box opens the editor. A double-click anywhere else
            ' gets the default component behaviour.
            If CType(ExpressionBounds, RectangleF).Contains(e.CanvasLocation) Then
                Component.ShowExpressionEditor()
                Return GH_ObjectResponse.Handled
            End If

            Return MyBase.RespondToMouseDoubleClick(sender, e)
        End Function

        Protected Overrides Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
            Select Case channel
                Case GH_CanvasChannel.Wires
                    MyBase.Render(canvas, graphics, channel)

                Case GH_CanvasChannel.Objects
                    ' On the objects channel, a component outside the viewport (allowing 10 units
                    ' of margin) is not drawn.
                    If canvas.Viewport.IsVisible(Me.Bounds, 10) = False Then Return
                    graphics.SmoothingMode = SmoothingMode.HighQuality

                    Dim palette As GH_Palette = GH_Palette.Normal
                    ' The palette follows the runtime message level, so warnings and errors from
                    ' SolveInstance colour the capsule.
                    Select Case Owner.RuntimeMessageLevel
                        Case GH_RuntimeMessageLevel.Warning
                            palette = GH_Palette.Warning
                        Case GH_RuntimeMessageLevel.Error
                            palette = GH_Palette.Error
                    End Select

                    Dim capsule As GH_Capsule = GH_Capsule.CreateCapsule(Bounds, palette)
                    For Each p As IGH_Param In Owner.Params.Input
                        capsule.AddInputGrip(p.Attributes.InputGrip.Y)
                    Next
                    ' The left edge is drawn jagged when there are no inputs. A single output grip
                    ' is added, since outputs can't be inserted or removed.
                    capsule.SetJaggedEdges(Owner.Params.Input.Count = 0, False)
                    capsule.AddOutputGrip(Owner.Params.Output(0).Attributes.OutputGrip.Y)

                    capsule.Render(graphics, Selected, Owner.Locked, CType(Owner, IGH_PreviewObject).Hidden)

                    Dim style As GH_PaletteStyle = GH_CapsuleRenderEngine.GetImpliedStyle(capsule.Palette, Selected, Owner.Locked, CType(Owner, IGH_PreviewObject).Hidden)
                    GH_ComponentAttributes.RenderComponentParameters(canvas, graphics, Owner, style)

                    'Render text if at high enough zoom level
                    Dim transparency As Integer = GH_GraphicsUtil.BlendInteger(0.5, 0.8, 0, 255, canvas.Viewport.Zoom)
                    ' Transparency scales with zoom between 0 and 255, and the text box is skipped
                    ' at 5 or below. The fill uses 30 percent of it: at 255, 0.3 * 255 = 76.5,
                    ' which Convert.ToInt32 rounds to 76.
                    If transparency > 5 Then
                        Dim fillBrush As New SolidBrush(Color.FromArgb(Convert.ToInt32((0.3 * transparency)), Color.White))
                        Dim edgePen As New Pen(Color.FromArgb(transparency, style.Edge))
                        Dim textBrush As New SolidBrush(Color.FromArgb(transparency, style.Text))
                        Dim rc As Rectangle = ExpressionBounds
                        graphics.FillRectangle(fillBrush, rc)
                        graphics.DrawRectangle(edgePen, rc)
                        ' Crisp text is used only at exactly 100 percent zoom, and smooth text at
                        ' any other zoom.
                        If canvas.Viewport.Zoom = 1 Then
                            graphics.TextRenderingHint = GH_TextRenderingConstants.GH_CrispText
                        Else
                            graphics.TextRenderingHint = GH_TextRenderingConstants.GH_SmoothText
                        End If
                        graphics.DrawString(Component.Expression, GH_FontServer.Console, textBrush, rc, GH_TextRenderingConstants.CenterCenter)
                        fillBrush.Dispose() : edgePen.Dispose() : textBrush.Dispose()
                    End If

                    ' The capsule is released before the variable parameter controls are drawn on
                    ' top.
                    capsule.Dispose()

                    'Render variable mini UI elements
                    RenderVariableParameterUI(canvas, graphics)

            End Select
        End Sub

    End Class
End Namespace
