''' <summary>The solving rules the components rest on, as the host stand-in applies them.</summary>
Public Class SolverTests
  <Fact>
  Public Sub ItemInputsMatchLongestList()
    ' A has three items and B only one, so B's 10 is reused for each A item, giving three
    ' intervals rather than one.
    Assert.Equal({"1 To 10", "2 To 10", "3 To 10"}, Items(Run("Construct Domain", "A=1;2;3", "B=10"), "I"))
  End Sub

  <Fact>
  Public Sub BranchesMatchByIndexAndKeepTheirPaths()
    ' A holds two branches, {0;1} and {0;2}. B's single branch pairs with each of them by index,
    ' and each result keeps the path of its A branch.
    Dim printed = Run("Construct Domain", "A={0;1}1|{0;2}2", "B=10")
    Assert.Contains("  {0;1}" & vbLf & "    1 To 10" & vbLf & "  {0;2}" & vbLf & "    2 To 10", printed)
  End Sub

  <Fact>
  Public Sub EachIterationOfABranchGetsItsOwnListBranch()
    ' Dividing by C=2 splits each interval into two. Each input item gets its own branch: 0 To 1
    ' becomes 0 To 0.5 and 0.5 To 1 under {0;0}, and 10 To 4 under {0;1} starts with 10 To 7.
    Assert.Contains("  {0;0}" & vbLf & "    0 To 0.5" & vbLf & "    0.5 To 1" & vbLf & "  {0;1}" & vbLf & "    10 To 7", Run("Div", "I=0 To 1;10 To 4", "C=2"))
  End Sub

  <Fact>
  Public Sub ReloadKeepsTypedDataDegreesAndAttributes()
    ' Each run ends with --reload, so the asserted values must come from the restored state.
    ' Expression x*y-1 with x=3 and y=4;5 gives 11 and 14. Init 4 gives 17/4 = 4.25. cos of 60
    ' degrees gives 0.5.
    Assert.Equal({"11", "14"}, Items(Run("Evaluate", "x=3", "y=4;5", "--dblclick", "0,0=x*y-1", "--reload"), "r"))
    Assert.Equal({"4.25"}, Items(Run("Operator_Division", "A=17", "--init", "4", "--reload"), "R"))
    Assert.Equal({"0.5"}, Items(Run("FuncCos", "x=60", "--degrees", "x", "--reload"), "y"))
    Assert.Equal({"2024-03-15 00:00:00"}, Items(Run("Calendar", "--init", "2024-02-29", "--drag", "110,42:70,42", "--reload", "--click", "163,155")))
  End Sub

  <Fact>
  Public Sub ListInputTakesAWholeBranch()
    ' N is a list input, so each branch is consumed whole. Branch 1;5 gives 1 To 5, and branch 2;3
    ' appears under {1} as 2 To 3.
    Assert.Equal({"1 To 5"}, Items(Run("Bounds", "N=1;5|2;3"), "I"))
    Assert.Contains("  {1}" & vbLf & "    2 To 3", Run("Bounds", "N=1;5|2;3"))
  End Sub

  <Fact>
  Public Sub ThrownExceptionBecomesAnError()
    ' A 2000000000 by 2000000000 matrix cannot be built, and the exception shows up as an Error
    ' line.
    Assert.Contains("Error: Out of memory", Run("Construct Matrix", "R=2000000000", "C=2000000000"))
  End Sub

  <Fact>
  Public Sub InputsCastTheirItems()
    ' The text Integer:3 is cast to a number for R. The text bad cannot be cast to a matrix.
    Assert.Equal({"3-2i"}, Items(Run("Create Complex", "R=Integer:3", "i=-2"), "C"))
    Assert.Contains("Error: Data conversion failed from Text to Matrix", Run("Deconstruct Matrix", "M=bad"))
  End Sub

  <Fact>
  Public Sub MissingRequiredInputStopsTheSolution()
    ' With no inputs, the required C collects nothing, so M stays empty.
    Dim printed = Run("Complex Modulus")
    Assert.Contains("Warning: Input parameter C failed to collect data", printed)
    Assert.Empty(Items(printed, "M"))
  End Sub

  <Fact>
  Public Sub UnknownObjectOrInputIsAnError()
    ' Execute returns 1 for an unknown object name and for an unknown input name (Q).
    Assert.Equal(1, Global.Run.Runner.Execute({"No such thing"}, New StringWriter()))
    Assert.Equal(1, Global.Run.Runner.Execute({"Complex Modulus", "Q=1"}, New StringWriter()))
  End Sub
End Class
