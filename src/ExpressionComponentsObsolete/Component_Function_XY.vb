' Two-variable form of the expression function component, hidden from the toolbar. The base class
' registers the expression input and the variable inputs, and it handles caching and evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_XY
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F2", "F(x,y)", "A function of two variables; {x,y}")
        End Sub

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Inputs 1 and 2 are x and y, in this order, after the expression at index 0; the
                ' expression refers to them by these names.
                Return New String() {"x", "y"}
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
                Return New Guid("{00EC9ECD-4E1D-45ba-A8FC-DFF716DBD9E4}")
            End Get
        End Property
    End Class
End Namespace
