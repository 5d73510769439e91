' Three-variable form of the expression function component, hidden from the toolbar. The base
' class registers the expression input and the variable inputs, and it handles caching and
' evaluation.
Imports Grasshopper.Kernel

Namespace ExpressionComponentsObsolete
    <Obsolete()>
    Public Class Component_Function_XYZ
        Inherits Component_AbstractFunction_OBSOLETE

        Public Sub New()
            MyBase.New("F3", "F(x,y,z)", "A function of three variables; {x,y,z}.")
        End Sub

        Protected Overrides ReadOnly Property InputVariableNames As String()
            Get
                ' Inputs 1 to 3 are x, y and z, in this order, after the expression at index 0;
                ' the expression refers to them by these names.
                Return New String() {"x", "y", "z"}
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
                Return New Guid("{2F77B45B-034D-4053-8872-F38D87CBC676}")
            End Get
        End Property
    End Class
End Namespace
