Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace MatrixComponents
''' <summary>
''' Splits a matrix into its row count, its column count and a flat list of values.
''' </summary>
Public Class Component_DeconstructMatrix
    Inherits GH_Component

#Region " Constructor "

    ''' <summary>
    ''' Registers the display name, nickname, description, and the "Maths" tab and "Matrix" panel
    ''' where Grasshopper places the component.
    ''' </summary>
    Public Sub New()
        MyBase.New("Deconstruct Matrix", "DeMatrix", "Deconstruct a matrix into its component parts", "Maths", "Matrix")
    End Sub

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.DecomposeMatrix_24x24
        End Get
    End Property

#End Region

#Region " Component Properties "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            ' Places the component in the primary section of its panel and also sets the obscure
            ' flag.
            Return GH_Exposure.primary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Saved definitions find this component by this GUID, so changing it stops existing
            ' files from resolving it.
            Return New Guid("{3AA2A080-E322-4be3-8C6E-BAF6C8000CF1}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        ' Item access means SolveInstance runs once for each incoming matrix, so every matrix
        ' yields its own Rows, Columns and Values.
        pManager.AddMatrixParameter("Matrix", "M", "Matrix to deconstruct", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddIntegerParameter("Rows", "R", "Number of rows in the matrix", GH_ParamAccess.item)
        pManager.AddIntegerParameter("Columns", "C", "Number of columns in the matrix", GH_ParamAccess.item)
        ' List access lets all R*C values of one matrix leave as a single list rather than one
        ' item per solution.
        pManager.AddNumberParameter("Values", "V", "Matrix values", GH_ParamAccess.list)
    End Sub

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim M As Rhino.Geometry.Matrix = Nothing
        ' When no matrix arrives, GetData returns False and the early return leaves all three
        ' outputs empty.
        If Not DA.GetData(0, M) Then Return

        Dim R As Integer = M.RowCount
        Dim C As Integer = M.ColumnCount

        ' Ends up holding exactly R*C values; a 3×4 matrix gives 12.
        Dim lst As New List(Of Double)()

        Dim i As Integer, j As Integer
        ' Values are listed row-major, the same order Construct Matrix reads them. For example,
        ' [[a,b],[c,d]] gives a,b,c,d, and feeding R, C and V back rebuilds the matrix.
        For i = 0 To R - 1
            For j = 0 To C - 1
                ' M(i, j) reads row i, column j, so the inner loop walks across one row before
                ' moving down.
                lst.Add(M(i, j))
            Next
        Next

        ' Output indices follow the registration order: 0 is Rows, 1 is Columns, 2 is Values.
        DA.SetData(0, R)
        DA.SetData(1, C)
        DA.SetDataList(2, lst)
    End Sub

#End Region

End Class
End Namespace
