''' <summary>
''' Checks the matrix components, where a matrix prints as bracketed rows of comma-separated values
''' and semicolons separate input values.
''' </summary>
Public Class MatrixTests
  <Fact>
  Public Sub ConstructMatrix()
    ' With no inputs, the result is the 3×3 identity.
    Assert.Equal({"[1,0,0][0,1,0][0,0,1]"}, Items(Run("Construct Matrix"), "M"))
    Assert.Equal({"[5,5][5,5]"}, Items(Run("Construct Matrix", "R=2", "C=2", "V=5"), "M"))
    ' A single value fills every cell, and a full list fills row by row: 1,2,3 then 4,5,6.
    Assert.Equal({"[1,2,3][4,5,6]"}, Items(Run("Construct Matrix", "R=2", "C=3", "V=1;2;3;4;5;6"), "M"))
  End Sub

  <Theory>
  <InlineData("R=0", "Matrix must have at least one row")>
  <InlineData("C=-1", "Matrix must have at least one column")>
  <InlineData("V=1;2", "Amount of Matrix values must equal rows*columns")>
  Public Sub ConstructMatrixErrors(arg As String, message As String)
    ' The default size is 3×3, so two values fall short of the nine required, and zero rows or
    ' negative columns are refused.
    Assert.Contains("Error: " & message, Run("Construct Matrix", arg))
  End Sub

  <Fact>
  Public Sub DeconstructMatrix()
    Dim printed = Run("Deconstruct Matrix", "M=[1,2,3][4,5,6]")
    Assert.Equal({"2"}, Items(printed, "R"))
    Assert.Equal({"3"}, Items(printed, "C"))
    Assert.Equal({"1", "2", "3", "4", "5", "6"}, Items(printed, "V"))
  End Sub

  <Fact>
  Public Sub InvertMatrix()
    Dim printed = Run("Invert Matrix", "M=[0,2][4,0]")
    Assert.Equal({"[0,0.25][0.5,0]"}, Items(printed, "M"))
    Assert.Equal({"True"}, Items(printed, "S"))
    ' [1,2][2,4] has determinant 1·4−2·2 = 0, so the matrix comes back unchanged and S is False.
    Dim singular = Run("Invert Matrix", "M=[1,2][2,4]")
    Assert.Equal({"[1,2][2,4]"}, Items(singular, "M"))
    Assert.Equal({"False"}, Items(singular, "S"))
  End Sub

  <Fact>
  Public Sub SwapRows()
    Assert.Equal({"[3,4][1,2]"}, Items(Run("Swap Rows", "M=[1,2][3,4]", "A=0", "B=1"), "M"))
  End Sub

  <Fact>
  Public Sub SwapColumns()
    Assert.Equal({"[2,1][4,3]"}, Items(Run("Swap Columns", "M=[1,2][3,4]", "A=0", "B=1"), "M"))
    ' Indices are zero-based, so column 2 does not exist in a two-column matrix.
    Assert.Contains("Error: Column index must be smaller than the matrix column count", Run("Swap Columns", "M=[1,2][3,4]", "A=0", "B=2"))
  End Sub

  <Fact>
  Public Sub TransposeMatrix()
    Assert.Equal({"[1,4][2,5][3,6]"}, Items(Run("Transpose Matrix", "M=[1,2,3][4,5,6]"), "M"))
  End Sub
End Class
