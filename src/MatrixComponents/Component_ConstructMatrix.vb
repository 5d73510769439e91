' Builds a matrix from a row count, a column count and an optional list of values. No values
' yields an identity-style matrix with ones on the main diagonal. A single value fills every cell.
' Exactly rows×columns values are written in row-major order. Any other value count, or a
' non-positive dimension, reports an error and sets no output.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace MatrixComponents
Public Class Component_ConstructMatrix
    Inherits GH_Component

#Region " Constructor "

    Public Sub New()
        MyBase.New("Construct Matrix", "Matrix", "Construct a matrix from initial values", "Maths", "Matrix")
    End Sub

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.CreateMatrix_24x24
        End Get
    End Property

#End Region

#Region " Component Properties "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{54AC80CF-74F3-43f7-834C-0E3FE94632C6}")
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        ' Both dimensions default to 3, so an unwired component produces a 3×3 identity matrix.
        pManager.AddIntegerParameter("Rows", "R", "Number of rows in the matrix", GH_ParamAccess.item, 3)
        pManager.AddIntegerParameter("Columns", "C", "Number of columns in the matrix", GH_ParamAccess.item, 3)
        pManager.AddNumberParameter("Values", "V", "Optional matrix values, if omitted, an identity matrix will be created", GH_ParamAccess.list)
        pManager(2).Optional = True
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddMatrixParameter("Matrix", "M", "A newly created matrix", GH_ParamAccess.item)
    End Sub

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim R As Integer = 0, C As Integer = 0
        If Not DA.GetData(0, R) Then Return
        If Not DA.GetData(1, C) Then Return

        If R <= 0 Then Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Matrix must have at least one row") : Return
        If C <= 0 Then Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Matrix must have at least one column") : Return

        Dim lstValues As New List(Of Double)()
        DA.GetDataList(2, lstValues)
        ' A single value is allowed here as the fill case; only counts above 1 must match R*C.
        If lstValues.Count > 1 AndAlso lstValues.Count <> R * C Then Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Amount of Matrix values must equal rows*columns") : Return

        Dim M As New Rhino.Geometry.Matrix(R, C)
        If lstValues.Count = 0 Then
            ' For non-square matrices only cells where row equals column become 1, for example
            ' (0,0) and (1,1) in a 2×3 matrix.
            M.SetDiagonal(1.0)
        Else
            Dim i As Integer, j As Integer, k As Integer

            If lstValues.Count = 1 Then
                For i = 0 To R - 1
                    For j = 0 To C - 1
                        M(i, j) = lstValues(0)
                    Next
                Next
            Else
                ' k starts at -1 because it is incremented before each read. With R=2, C=3 and
                ' values {1..6}, row 0 gets 1,2,3 and row 1 gets 4,5,6.
                k = -1
                For i = 0 To R - 1
                    For j = 0 To C - 1
                        k += 1
                        M(i, j) = lstValues(k)
                    Next
                Next
            End If

        End If

        DA.SetData(0, M)
    End Sub

#End Region

End Class
End Namespace
