Public Class ComplexTests
  <Fact>
  Public Sub CreateComplex()
    Assert.Equal({"3-2i"}, Items(Run("Create Complex", "R=3", "i=-2"), "C"))
  End Sub
End Class
