' Grasshopper operator component that returns the remainder of dividing A by B. It overrides only
' the integer/integer and number/number handlers of AbstractGenericOperator. The constructor
' passes just the name, nickname and description to that base class.
Imports System.Drawing
Imports Grasshopper.Kernel

Namespace OperatorComponents

''' <summary>
''' Computes a % b.
''' </summary>
''' <remarks></remarks>
Public Class Operator_Modulus
    Inherits AbstractGenericOperator

#Region "Constructors"
    Public Sub New()
        MyBase.New("Modulus", "Mod", "Divides two numbers and returns only the remainder.")
    End Sub
#End Region

#Region "Properties"
    Protected Overloads Overrides ReadOnly Property Icon() As Bitmap
        Get
            Return My.Resources.Modulus_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{431BC610-8AE1-4090-B217-1A9D9C519FE2}")
        End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property
#End Region

#Region "Methods"
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddGenericParameter("A", "A", "First number for modulo (dividend)", GH_ParamAccess.item)
        pManager.AddGenericParameter("B", "B", "Second number for modulo (divisor)", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Result", "R", "The remainder of A/B", GH_ParamAccess.item)
    End Sub

    Protected Overrides Function IntInt(ByVal A As Integer, ByVal B As Integer) As Object
        ' VB Mod keeps the sign of the dividend, so 7 Mod 3 = 1 and -7 Mod 3 = -1. With integers,
        ' B = 0 throws a DivideByZeroException.
        Return A Mod B
    End Function
    Protected Overrides Function NumNum(ByVal A As Double, ByVal B As Double) As Object
        ' With doubles, 5.5 Mod 2 = 1.5, and B = 0 gives NaN instead of an exception.
        Return A Mod B
    End Function
#End Region

End Class
End Namespace
