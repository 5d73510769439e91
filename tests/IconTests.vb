Public Class IconTests
  <Fact>
  Public Sub IconIsABitmap()
    Dim icon = New MathComponents.ComplexComponents.Component_CreateComplex().Icon_24x24
    Assert.Equal(24, icon.Width)
  End Sub
End Class
