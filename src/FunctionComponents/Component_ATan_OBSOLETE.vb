' Returns the arctangent of the input, in radians, through Component_AbstractFunction. No domain
' guard is needed because every real number, including the infinities, has an arctangent.
Imports System.Drawing

Namespace FunctionComponents

    Public Class Component_ATan_OBSOLETE : Inherits Component_AbstractFunction

        ' Constructor
        Public Sub New()
            MyBase.New("ArcTangent", "ATan", "Compute the angle whose tangent is the specified number.", "Scalar", "Trig")
        End Sub

        ' Compute
        Protected Overrides Function PerformOperation(x As Double) As Double
            ' Results lie between -π/2 and π/2, so x = 1 gives π/4. Only a NaN input produces NaN
            ' and therefore an empty output.
            Return Math.Atan(x)
        End Function

        Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
            Get
                Return Grasshopper.Kernel.GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.ArcTangent_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{7B312903-4782-438f-AA37-BA43F5083460}")
            End Get
        End Property

    End Class

End Namespace
