' Swaps two columns of a matrix, given zero-based column indices. Negative indices and indices at
' or beyond the column count raise an error and produce no output. Equal indices pass the input
' through unchanged. Otherwise a clone is modified, so the upstream matrix stays unaltered.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace MatrixComponents
Public Class Component_SwapMatrixColumns
    Inherits GH_Component

#Region " Constructor "

    Public Sub New()
        MyBase.New("Swap Columns", "SwapC", "Swap two columns in a matrix", "Maths", "Matrix")
    End Sub

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.MatrixSwapColumns_24x24
        End Get
    End Property

#End Region

#Region " Component Properties "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.tertiary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{4CEBCAF7-9A6A-435b-8F8F-95A62BACB0F2}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddMatrixParameter("Matrix", "M", "Matrix for column swap", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Column A", "A", "First column index", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Column B", "B", "Second column index", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddMatrixParameter("Matrix", "M", "Matrix with swapped rows", GH_ParamAccess.item)
    End Sub

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim M As Rhino.Geometry.Matrix = Nothing
        If Not DA.GetData(0, M) Then Return

        Dim A As Integer = -1, B As Integer = -1

        If Not DA.GetData(1, A) Then Return
        If Not DA.GetData(2, B) Then Return

        If A < 0 OrElse B < 0 Then Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Column index must be larger than or equal to zero") : Return
        ' Valid indices run from 0 to ColumnCount-1; for a 3-column matrix, 3 is rejected.
        If A >= M.ColumnCount OrElse B >= M.ColumnCount Then Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Column index must be smaller than the matrix column count") : Return

        ' Swapping a column with itself changes nothing, so the input is passed on without
        ' cloning.
        If A = B Then
            DA.SetData(0, M)
            Return
        End If

        M = GH_Matrix.CloneMatrix(M)
        ' For example, swapping columns 0 and 2 of row {1, 2, 3} gives {3, 2, 1}.
        M.SwapColumns(A, B)

        DA.SetData(0, M)
    End Sub

#End Region

End Class
End Namespace
