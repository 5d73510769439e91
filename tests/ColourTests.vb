''' <summary>
''' Runs colour components and checks the printed colour, written as R,G,B when alpha is 255 and as
''' A,R,G,B otherwise, or the split channels as numbers.
''' </summary>
Public Class ColourTests
  <Theory>
  <InlineData("255,128,0", "Colour RGB (f)", "R=1", "G=0.5", "B=0")>
  <InlineData("0,128,0", "Colour RGB (f)", "A=2", "R=-1", "G=0.5")>
  <InlineData("0,255,0", "Colour HSL", "H=1.3333333")>
  <InlineData("128,0,0,255", "Colour HSL", "A=0.5", "H=-0.3333333")>
  <InlineData("0,255,255", "Colour CMYK", "C=1")>
  <InlineData("128,128,128", "Colour CMYK", "K=0.5")>
  <InlineData("255,0,0", "Colour L*ab", "L=0.5324", "A=0.8129", "B=0.7625")>
  <InlineData("128,255,255,255", "Colour L*ab", "Alpha=0.5", "L=1", "A=0.5", "B=0.5")>
  <InlineData("119,119,119", "Colour LCH", "L=0.5", "C=0")>
  <InlineData("255,0,0", "Colour XYZ", "X=0.4124", "Y=0.2126", "Z=0.0193")>
  <InlineData("255,0,21", "Colour XYZ", "X=0.5", "Y=0.1", "Z=0")>
  <InlineData("120,0,11", "Colour L*ab")>
  <InlineData("0,49,0", "Colour LCH")>
  <InlineData("170,85,85", "Colour HSL", "H=0", "S=0.335", "L=0.5")>
  <InlineData("128,167,19", "Colour CMYK", "C=0.333", "M=0.125", "Y=0.9", "K=0.25")>
  <InlineData("64,64,64", "Component_InterpolateColours", "A=0,0,0", "B=255,255,255", "F=0.25")>
  <InlineData("255,200,10", "Component_ColourAddition_OBSOLETE", "A=200,100,0", "B=100,100,10")>
  <InlineData("0,50,0,0", "Component_SubtractColours_OBSOLETE", "A=100,50,0", "B=50,100,10")>
  <InlineData("128,128,0", "Component_MultiplyColours_OBSOLETE", "A=255,128,0", "B=128,255,255")>
  Public Sub Colours(expected As String, ParamArray args As String())
    ' Unit channels scale to 0..255 and round, so G=0.5 gives 128. Out-of-range values clamp: A=2
    ' gives full alpha and R=-1 gives 0. Hue wraps, so H=-0.3333 becomes 2/3, which is blue.
    Assert.Equal({expected}, Items(Run(args), "C"))
  End Sub

  <Fact>
  Public Sub SplitARGB()
    ' 128/255 is 0.50196…, and integer channels print the same green as 128.
    Assert.Equal({"0.501960784313725"}, Items(Run("Split ARGB", "C=255,128,0"), "G"))
    Dim printed = Run("Split ARGB", "--menu", "Integer Channels", "--reload", "C=255,128,0")
    Assert.Equal({"128"}, Items(printed, "G"))
    Assert.Contains("Message: [0-255]", printed)
  End Sub

  <Fact>
  Public Sub SplitAHSV()
    Dim printed = Run("Split AHSV", "C=128,0,255,0")
    Assert.Equal({"0.501960784313725"}, Items(printed, "A"))
    Assert.Equal({"0.333333333333333"}, Items(printed, "H"))
    Assert.Equal({"1"}, Items(printed, "S"))
    Assert.Equal({"1"}, Items(printed, "V"))
    Dim pastel = Run("Split AHSV", "C=255,200,200")
    ' For 255,200,200, S is (255-200)/255 = 0.2157 and V is 255/255 = 1.
    Assert.Equal({"0.215686274509804"}, Items(pastel, "S"))
    Assert.Equal({"1"}, Items(pastel, "V"))
  End Sub

  <Fact>
  Public Sub CreateMaterial()
    Assert.Equal({"Diffuse Red; Specular White; Ambient Black; Emission Black; Shine 0.5; Transparency 0.25"},
                 Items(Run("Create Material", "Kd=Red", "S=50", "T=0.25"), "M"))
  End Sub
End Class
