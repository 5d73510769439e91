' Handles double clicks on the expression-function components. A click whose canvas location lies
' inside the component bounds opens the expression editor of input 0 and is reported as handled.
' Any other click is ignored, so normal canvas handling continues.
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Attributes
Imports MathComponents.ExpressionComponents

Namespace ExpressionComponentsObsolete
    Public Class AbstractFunctionComponentAttributes
        Inherits GH_ComponentAttributes

        Public Sub New(ByVal comp As Component_AbstractFunction_OBSOLETE)
            MyBase.New(comp)
        End Sub

        Public Overrides Function RespondToMouseDoubleClick(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
            Dim expressionParam As ExpressionParameter
            If Bounds.Contains(e.CanvasLocation) Then
                expressionParam = DirectCast(Owner.Params.Input(0), ExpressionParameter)
                expressionParam.DisplayExpressionEditor()
                Return GH_ObjectResponse.Handled
            End If
            Return GH_ObjectResponse.Ignore
        End Function
    End Class
End Namespace
