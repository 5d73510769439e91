Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace MatrixComponents
''' <summary>
''' Outputs a transposed copy of the input: an R×C matrix becomes C×R.
''' </summary>
Public Class Component_TransposeMatrix
    Inherits GH_Component

#Region " Constructor "

    Public Sub New()
        ' Shares the "Maths" tab and "Matrix" panel with the other matrix components.
        MyBase.New("Transpose Matrix", "Transpose", "Transpose a matrix (swap rows and columns)", "Maths", "Matrix")
    End Sub

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.TransposeMatrix_24x24
        End Get
    End Property

#End Region

#Region " Component Properties "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            ' Sits in the secondary section of the panel and also carries the obscure flag.
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Must stay fixed, since saved definitions locate the component through this GUID.
            Return New Guid("{0E90B1F3-B870-4e09-8711-4BF819675D90}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        ' Item access runs SolveInstance once per incoming matrix, producing one transposed matrix
        ' for each.
        pManager.AddMatrixParameter("Matrix", "M", "A newly created matrix", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddMatrixParameter("Matrix", "M", "Transposed matrix", GH_ParamAccess.item)
    End Sub

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim M As Rhino.Geometry.Matrix = Nothing
        ' With no input matrix the method stops here and the output stays empty.
        If Not DA.GetData(0, M) Then Return

        ' Transpose works in place. Cloning first keeps the incoming matrix, which may be shared
        ' upstream, unchanged.
        M = GH_Matrix.CloneMatrix(M)
        ' Swaps rows and columns, so a 2×3 matrix whose value sits at (0, 2) becomes 3×2 with that
        ' value at (2, 0).
        M.Transpose()

        ' Outputs the transposed clone, not the matrix that came in.
        DA.SetData(0, M)
    End Sub

#End Region
End Class
End Namespace
