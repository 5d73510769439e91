' Canvas attributes for Component_Evaluate. They add a tooltip hint and open the expression editor
' on double-click. Both behaviours apply only when the pointer is over the component body and the
' first input has no wires. In every other case, control falls back to the standard component
' behaviour.
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel.Attributes

Namespace ExpressionComponents
Public Class Component_Evaluate_Attributes
  Inherits GH_ComponentAttributes
  '****************************************************************************************
  Public Sub New(owner As Component_Evaluate)
    MyBase.New(owner)
  End Sub
  '****************************************************************************************
  Public Overrides Sub SetupTooltip(canvasPoint As System.Drawing.PointF, e As Grasshopper.GUI.GH_TooltipDisplayEventArgs)
    MyBase.SetupTooltip(canvasPoint, e)
    ' m_innerBounds is the component body rectangle from the base attributes. Pointers outside it
    ' keep the standard tooltip.
    If Not m_innerBounds.Contains(canvasPoint) Then Return
    ' A wired first input takes its expression from upstream, so the edit hint is not shown.
    If Me.Owner.Params.Input(0).SourceCount > 0 Then Return
    e.Description = "Double click to edit the expression"
  End Sub
  '****************************************************************************************
  Public Overrides Function RespondToMouseDoubleClick(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    ' Clicks outside the body or on a wired first input get the base class's double-click
    ' handling.
    If Not m_innerBounds.Contains(e.CanvasLocation) Then Return MyBase.RespondToMouseDoubleClick(sender, e)
    If Me.Owner.Params.Input(0).SourceCount > 0 Then Return MyBase.RespondToMouseDoubleClick(sender, e)

    ' The editor can only open if input 0 really is an ExpressionParameter. Otherwise handling
    ' defers to the base class.
    Dim ep = TryCast(Me.Owner.Params.Input(0), ExpressionParameter)
    If ep Is Nothing Then Return MyBase.RespondToMouseDoubleClick(sender, e)
    ep.DisplayExpressionEditor()
    ' Returning Handled tells the canvas that this double-click has been consumed.
    Return GH_ObjectResponse.Handled
  End Function
End Class
End Namespace
