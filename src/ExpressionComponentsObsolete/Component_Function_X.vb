' Single-variable form of the expression function component, hidden from the toolbar. The base
' class registers the expression input and the variable input, and it handles caching and
' evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_X
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F1", "F(x)", "A function of a single variable; {x}.")
        End Sub

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' With one name, x is input 1 after the expression at index 0, and it must be
                ' written as x in the expression.
                Return New String() {"x"}
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{0B7D1129-7B88-4322-AAD3-56FD1036A8F6}")
            End Get
        End Property
    End Class
End Namespace
