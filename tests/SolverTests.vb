''' <summary>The solving rules the components rest on, as the host stand-in applies them.</summary>
Public Class SolverTests
  <Fact>
  Public Sub ItemInputsMatchLongestList()
    Assert.Equal({"1 To 10", "2 To 10", "3 To 10"}, Items(Run("Construct Domain", "A=1;2;3", "B=10"), "I"))
  End Sub

  <Fact>
  Public Sub BranchesMatchByIndexAndKeepTheirPaths()
    Dim printed = Run("Construct Domain", "A={0;1}1|{0;2}2", "B=10")
    Assert.Contains("  {0;1}" & vbLf & "    1 To 10" & vbLf & "  {0;2}" & vbLf & "    2 To 10", printed)
  End Sub

  <Fact>
  Public Sub ListInputTakesAWholeBranch()
    Assert.Equal({"1 To 5"}, Items(Run("Bounds", "N=1;5|2;3"), "I"))
    Assert.Contains("  {1}" & vbLf & "    2 To 3", Run("Bounds", "N=1;5|2;3"))
  End Sub

  <Fact>
  Public Sub ThrownExceptionBecomesAnError()
    Assert.Contains("Error: Out of memory", Run("Construct Matrix", "R=2000000000", "C=2000000000"))
  End Sub

  <Fact>
  Public Sub InputsCastTheirItems()
    Assert.Equal({"3-2i"}, Items(Run("Create Complex", "R=Integer:3", "i=-2"), "C"))
    Assert.Contains("Error: Data conversion failed from Text to Matrix", Run("Deconstruct Matrix", "M=bad"))
  End Sub

  <Fact>
  Public Sub MissingRequiredInputStopsTheSolution()
    Dim printed = Run("Complex Modulus")
    Assert.Contains("Warning: Input parameter C failed to collect data", printed)
    Assert.Empty(Items(printed, "M"))
  End Sub

  <Fact>
  Public Sub UnknownObjectOrInputIsAnError()
    Assert.Equal(1, Global.Run.Runner.Execute({"No such thing"}, New StringWriter()))
    Assert.Equal(1, Global.Run.Runner.Execute({"Complex Modulus", "Q=1"}, New StringWriter()))
  End Sub
End Class
