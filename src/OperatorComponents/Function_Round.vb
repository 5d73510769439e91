' Grasshopper component that turns one floating-point input into three integers: the nearest, the
' floor and the ceiling. SolveInstance computes each of the three outputs separately from the same
' input value.
Imports System

Namespace OperatorComponents

''' <summary>
''' Round a double-precision number
''' </summary>
''' <remarks></remarks>
Public Class Function_Round
    Inherits Grasshopper.Kernel.GH_Component

#Region "Constructors"
    Public Sub New()
        MyBase.New("Round", "Round", "Round a floating point value.", "Maths", "Util")
    End Sub
#End Region

#Region "Properties"
    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.Round_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{A50C4A3B-0177-4c91-8556-DB95DE6C56C8}")
        End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return Grasshopper.Kernel.GH_Exposure.secondary Or Grasshopper.Kernel.GH_Exposure.obscure
        End Get
    End Property
#End Region

#Region "Methods"
    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddNumberParameter("Number", "x", "Number to round", Grasshopper.Kernel.GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddIntegerParameter("Nearest", "N", "Integer nearest to x", Grasshopper.Kernel.GH_ParamAccess.item)
        pManager.AddIntegerParameter("Floor", "F", "First integer smaller than or equal to x", Grasshopper.Kernel.GH_ParamAccess.item)
        pManager.AddIntegerParameter("Ceiling", "C", "First integer larger than or equal to x", Grasshopper.Kernel.GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        ' Assigning Nothing to a Double gives 0. If GetData fails, the method returns before x is
        ' used.
        Dim x As Double = Nothing
        If Not DA.GetData(0, x) Then Return

        ' AwayFromZero rounds halves outward, so 2.5 gives 3 and -2.5 gives -3, where the default
        ' banker's rounding would give 2 and -2. Results beyond the Int32 range make
        ' Convert.ToInt32 throw an OverflowException.
        DA.SetData(0, Convert.ToInt32(Math.Round(x, MidpointRounding.AwayFromZero)))
        ' For negative inputs, floor moves away from zero and ceiling moves toward it: x = -1.2
        ' gives a floor of -2 and a ceiling of -1.
        DA.SetData(1, Convert.ToInt32(Math.Floor(x)))
        DA.SetData(2, Convert.ToInt32(Math.Ceiling(x)))
    End Sub
#End Region

End Class
End Namespace
