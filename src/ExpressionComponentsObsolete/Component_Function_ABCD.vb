' Four-variable form of the expression function component, hidden from the toolbar. The base class
' supplies the expression input, the variable inputs, caching and evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_ABCD
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F4", "F(a,b,c,d)", "A function of four variables; {a,b,c,d}.")
        End Sub

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Input order follows this array: the expression sits at index 0, then a, b, c and
                ' d sit at indices 1 to 4.
                Return New String() {"a", "b", "c", "d"}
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
                Return New Guid("{07EFD5E1-D7F4-4205-AB99-83E68175564E}")
            End Get
        End Property
    End Class
End Namespace
