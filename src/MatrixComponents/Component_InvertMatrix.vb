' Inverts an input matrix using a zero-tolerance and reports whether the inversion succeeded. The
' input is cloned first, so the upstream matrix is not modified. The (possibly unsuccessful) clone
' and the success flag are both output.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace MatrixComponents
Public Class Component_InvertMatrix
    Inherits GH_Component

#Region " Constructor "

    Public Sub New()
        MyBase.New("Invert Matrix", "MInvert", "Invert a matrix", "Maths", "Matrix")
    End Sub

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.InvertMatrix_24x24
        End Get
    End Property

#End Region

#Region " Component Properties "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{F986E79A-1215-4822-A1E7-3311DBDEB851}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddMatrixParameter("Matrix", "M", "Matrix to invert", GH_ParamAccess.item)
        ' The default tolerance is 0.0; the same value is kept if the input yields nothing.
        pManager.AddNumberParameter("Tolerance", "t", "Zero-tolerance for inversion", GH_ParamAccess.item, 0.0)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddMatrixParameter("Matrix", "M", "Inverted matrix", GH_ParamAccess.item)
        pManager.AddBooleanParameter("Success", "S", "Boolean indicating inversion success", GH_ParamAccess.item)
    End Sub

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim M As Rhino.Geometry.Matrix = Nothing
        If Not DA.GetData(0, M) Then Return

        Dim tolerance As Double = 0.0
        DA.GetData(1, tolerance)

        ' Invert works in place, so cloning protects the matrix shared with upstream components.
        M = GH_Matrix.CloneMatrix(M)
        Dim bOK As Boolean = M.Invert(tolerance)

        ' The matrix is output even when bOK is False, so downstream users should check S.
        DA.SetData(0, M)
        DA.SetData(1, bOK)

    End Sub

#End Region

End Class
End Namespace
