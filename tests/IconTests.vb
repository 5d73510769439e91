''' <summary>
''' Instantiates every concrete document-object type in the components assembly and checks that each
''' icon present is 24 pixels wide; a missing icon is allowed.
''' </summary>
Public Class IconTests
  <Fact>
  Public Sub EveryIconLoadsFromTheEmbeddedResources()
    For Each t In GetType(MathComponents.ComplexComponents.Component_CreateComplex).Assembly.GetTypes()
      If t.IsAbstract OrElse Not GetType(Grasshopper.Kernel.GH_DocumentObject).IsAssignableFrom(t) Then Continue For
      Dim icon = DirectCast(Activator.CreateInstance(t), Grasshopper.Kernel.GH_DocumentObject).Icon_24x24
      If icon IsNot Nothing Then Assert.Equal(24, icon.Width)
    Next
  End Sub
End Class
