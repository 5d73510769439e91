''' <summary>
''' Covers the domain components. A domain prints as "start To end", and a two-dimensional one
''' prints as two such ranges joined by " x ". Each test runs a component by name and compares the
''' printed items of its named outputs.
''' </summary>
Public Class DomainTests
  <Fact>
  Public Sub ConstructDomain()
    Assert.Equal({"1 To 5"}, Items(Run("Construct Domain", "A=1", "B=5"), "I"))
  End Sub

  <Fact>
  Public Sub DeconstructDomain()
    Dim printed = Run("Deconstruct Domain", "I=2 To 7")
    Assert.Equal({"2"}, Items(printed, "S"))
    Assert.Equal({"7"}, Items(printed, "E"))
  End Sub

  <Fact>
  Public Sub ConstructDomain2FromDomains()
    ' The 2D constructor is found by its type name, and its output is named I².
    Assert.Equal({"0 To 1 x 2 To 3"}, Items(Run("Component_Construct2DInterval", "U=0 To 1", "V=2 To 3"), "I²"))
  End Sub

  <Fact>
  Public Sub ConstructDomain2FromNumbers()
    Assert.Equal({"1 To 2 x 3 To 4"}, Items(Run("Dom²Num", "U0=1", "U1=2", "V0=3", "V1=4"), "I²"))
  End Sub

  <Fact>
  Public Sub DeconstructDomain2IntoDomains()
    Dim printed = Run("DeDom2", "I=0 To 1 x 2 To 3")
    Assert.Equal({"0 To 1"}, Items(printed, "U"))
    Assert.Equal({"2 To 3"}, Items(printed, "V"))
  End Sub

  <Fact>
  Public Sub DeconstructDomain2IntoNumbers()
    Dim printed = Run("DeDom2Num", "I=0 To 1 x 2 To 3")
    Assert.Equal({"1"}, Items(printed, "U1"))
    Assert.Equal({"2"}, Items(printed, "V0"))
  End Sub

  <Fact>
  Public Sub DivideDomain()
    ' Splitting the decreasing domain 4 To 2 into two parts keeps its direction: 4 To 3, then 3 To
    ' 2.
    Assert.Equal({"4 To 3", "3 To 2"}, Items(Run("Divide Domain", "I=4 To 2", "C=2"), "S"))
  End Sub

  <Fact>
  Public Sub DivideDomain2()
    ' Dividing 0 To 1 x 0 To 2 into 2 by 2 lists both V halves under one U half before moving on
    ' to the next U half.
    Assert.Equal({"0 To 0.5 x 0 To 1", "0 To 0.5 x 1 To 2", "0.5 To 1 x 0 To 1", "0.5 To 1 x 1 To 2"},
                 Items(Run("Divide Domain²", "I=0 To 1 x 0 To 2", "U=2", "V=2"), "S"))
  End Sub

  <Fact>
  Public Sub FindDomain()
    Dim domains = "D=0 To 1;1 To 2;2 To 3"
    ' The value 1 sits on the shared end of the first two domains. The loose search reports index
    ' 0, while strict mode reports -1 and prints 0 on N.
    Assert.Equal({"0"}, Items(Run("Find Domain", domains, "N=1"), "I"))
    Dim strict = Run("Find Domain", domains, "N=1", "S=true")
    Assert.Equal({"-1"}, Items(strict, "I"))
    Assert.Equal({"0"}, Items(strict, "N"))
  End Sub

  <Fact>
  Public Sub Includes()
    ' 1.5 lies outside 0 To 1, and D reports its distance of 0.5 from the nearest end.
    Dim printed = Run("Includes", "V=1.5", "D=0 To 1")
    Assert.Equal({"False"}, Items(printed, "I"))
    Assert.Equal({"0.5"}, Items(printed, "D"))
  End Sub

  <Fact>
  Public Sub ConsecutiveDomains()
    ' With A true, the numbers are lengths laid end to end (1, then 1+2 = 3, then 3+4 = 7). With A
    ' false, they are the boundaries themselves.
    Assert.Equal({"1 To 3", "3 To 7"}, Items(Run("Consecutive Domains", "N=1;2;4", "A=true"), "D"))
    Assert.Equal({"1 To 2", "2 To 4"}, Items(Run("Consecutive Domains", "N=1;2;4", "A=false"), "D"))
  End Sub

  <Fact>
  Public Sub Bounds()
    Assert.Equal({"-1 To 7"}, Items(Run("Bounds", "N=3;-1;7"), "I"))
  End Sub

  <Fact>
  Public Sub Bounds2D()
    ' The x values span 1 to 4 and the y values span -1 to 2, which gives the box. A null input
    ' prints a null domain.
    Assert.Equal({"1 To 4 x -1 To 2"}, Items(Run("Bounds 2D", "C={1,2,3};{4,-1,0}"), "I"))
    Assert.Equal({"<null>"}, Items(Run("Bounds 2D", "C=<null>"), "I"))
  End Sub

  <Fact>
  Public Sub RemapNumbers()
    ' 7 maps from 2 To 6 as (7−2)/4 = 1.25 on R, while C clips it to 1.
    Dim printed = Run("Remap Numbers", "V=7", "S=2 To 6", "T=0 To 1")
    Assert.Equal({"1.25"}, Items(printed, "R"))
    Assert.Equal({"1"}, Items(printed, "C"))
  End Sub

  <Fact>
  Public Sub HiddenRemapNumbers()
    ' Without a source or target, 2;4;6 come out as 0, 0.5 and 1, the same as mapping from their
    ' bounds 2 To 6 onto 0 To 1. The second call maps 4, halfway through 2 To 6, onto the reversed
    ' 10 To 0, which gives 5.
    Assert.Equal({"0", "0.5", "1"}, Items(Run("Component_RemapNumbers_OBSOLETE", "V=2;4;6"), "R"))
    Assert.Equal({"5"}, Items(Run("Component_RemapNumbers_OBSOLETE_AS_WELL", "V=4", "S=2 To 6", "T=10 To 0"), "R"))
  End Sub

  <Fact>
  Public Sub UpgradeRemapNumbers()
    ' The --upgrade switch swaps in the replacement component before it runs, and prints the new
    ' type name followed by how each output was mapped.
    Dim printed = Run("Component_RemapNumbers_OBSOLETE_AS_WELL", "V=7", "S=2 To 6", "--upgrade")
    Assert.StartsWith("Upgraded to DomainComponents.Component_RemapNumbers" & vbLf & "Mapped (R)" & vbLf, printed)
    Assert.Equal({"1.25"}, Items(printed, "R"))
    Assert.Equal({"1"}, Items(printed, "C"))
    ' Exactly one printed line starts with "Clipped", so the upgraded clipped output appears once.
    Assert.Equal(1, printed.Split(ChrW(10)).Count(Function(l) l.StartsWith("Clipped")))
  End Sub
End Class
