' Five-variable form of the expression function component, hidden from the toolbar. The base class
' registers the expression input and one optional input per name, and it handles caching and
' evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_ABCD_X
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F5", "F(a,b,c,d,x)", "A function of five variables; {a,b,c,d,x}.")
        End Sub

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Five names give inputs 1 to 5 as a, b, c, d and x after the expression at index
                ' 0; the expression refers to them by these names.
                Return New String() {"a", "b", "c", "d", "x"}
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{322F0E6E-D434-4d07-9F8D-F214BB248CB1}")
            End Get
        End Property
    End Class
End Namespace
