' Eight-variable form of the expression function component, hidden from the toolbar. The base
' class registers the expression input and one optional input per name, and it handles caching and
' evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_ABCD_WXYZ
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F8", "F(a,b,c,d,w,x,y,z)", "A function of eight variables; {a,b,c,d,w,x,y,z}.")
        End Sub

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Eight names, so inputs 1 to 8 are a, b, c, d, w, x, y and z after the expression
                ' at index 0; each name must pass the parser's variable-name check.
                Return New String() {"a", "b", "c", "d", "w", "x", "y", "z"}
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{F2A97AC6-4F11-4c81-834D-50ECD782675C}")
            End Get
        End Property
    End Class
End Namespace
