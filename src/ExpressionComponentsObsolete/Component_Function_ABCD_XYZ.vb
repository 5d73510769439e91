' Seven-variable form of the expression function component, hidden from the toolbar. The base
' class registers the expression input and one optional input per name, and it handles caching and
' evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_ABCD_XYZ
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F7", "F(a,b,c,d,x,y,z)", "A function of seven variables; {a,b,c,d,x,y,z}.")
        End Sub

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Seven names give inputs 1 to 7 as a, b, c, d, x, y and z after the expression at
                ' index 0; the expression uses these names.
                Return New String() {"a", "b", "c", "d", "x", "y", "z"}
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{E9628B21-49D6-4e56-900E-49F4BD4ADC85}")
            End Get
        End Property
    End Class
End Namespace
