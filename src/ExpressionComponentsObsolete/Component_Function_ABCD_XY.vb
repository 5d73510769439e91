' Six-variable form of the expression function component, hidden from the toolbar. The base class
' registers the expression input and one optional input per name, and it handles caching and
' evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_ABCD_XY
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F6", "F(a,b,c,d,x,y)", "A function of six variables; {a,b,c,d,x,y}.")
        End Sub

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Six names give inputs 1 to 6 as a, b, c, d, x and y after the expression at
                ' index 0; the expression refers to them by these names.
                Return New String() {"a", "b", "c", "d", "x", "y"}
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{4783B96F-6197-4058-A688-B4BA04C00962}")
            End Get
        End Property
    End Class
End Namespace
