''' <summary>
''' Checks the set components, which compare list items by value across types, so that 2 and 2.0
''' count as one member.
''' </summary>
Public Class SetTests
  <Fact>
  Public Sub SetUnion()
    ' Duplicates collapse, so 2, 2 and 2.0 become a single 2, and members keep their order of
    ' first appearance.
    Assert.Equal({"1", "2", "3"}, Items(Run("Set Union", "A=1;2;2", "B=2.0;3"), "U"))
    Assert.Equal({"1", "2", "x", "4"}, Items(Run("Set Union", "A=1;2", "B=x", "C=x;4"), "U"))
  End Sub

  <Fact>
  Public Sub SetIntersection()
    ' The result follows the order of the last set: 3,2 for two sets, and 2,3 once C=2;3;4 is
    ' added. The obsolete version keeps B's duplicate 3.
    Assert.Equal({"3", "2"}, Items(Run("Component_SetIntersection", "A=1;2;3", "B=3;2;5"), "U"))
    Assert.Equal({"2", "3"}, Items(Run("Component_SetIntersection", "A=1;2;3", "B=3;2;5", "C=2;3;4"), "U"))
    Assert.Equal({"3", "3", "2"}, Items(Run("Component_SetIntersection_OBSOLETE", "A=1;2;3", "B=3;3;5;2"), "U"))
  End Sub

  <Fact>
  Public Sub SetDifference()
    ' Every copy of 2 is removed from A, and the symmetric difference of 1;2 and 2;3 is 1;3.
    Assert.Equal({"1", "3"}, Items(Run("Set Difference", "A=1;2;3;2", "B=2"), "U"))
    Assert.Equal({"1", "3"}, Items(Run("Set Difference (S)", "A=1;2", "B=2;3"), "X"))
  End Sub

  <Fact>
  Public Sub SubSetAndDisjoint()
    Assert.Equal({"True"}, Items(Run("SubSet", "A=1;2;3", "B=3;1"), "R"))
    Assert.Equal({"False"}, Items(Run("Disjoint", "A=1;2", "B=3;1"), "R"))
  End Sub

  <Fact>
  Public Sub CarthesianProduct()
    ' Each pair gets its own branch, with the path extended by A's index and then B's index.
    Assert.Contains("  {0;0;0}" & vbLf & "    1" & vbLf & "    a" & vbLf & "  {0;0;1}" & vbLf & "    1" & vbLf & "    b" & vbLf & "  {0;1;0}" & vbLf & "    2" & vbLf & "    a" & vbLf & "  {0;1;1}" & vbLf & "    2" & vbLf & "    b", Run("Carthesian Product", "A=1;2", "B=a;b"))
    ' Here A holds two items and B only one.
    Assert.Contains("Error: A and B must have the same cardinality", Run("Carthesian Product", "A=1;2", "B=a"))
  End Sub

  <Fact>
  Public Sub MemberIndex()
    Dim printed = Run("Member Index", "S=a;b;a", "M=a")
    Assert.Equal({"0", "2"}, Items(printed, "I"))
    ' N counts the matches found at indices 0 and 2.
    Assert.Equal({"2"}, Items(printed, "N"))
  End Sub

  <Fact>
  Public Sub SetMajorityCountsEachSetOnce()
    ' A member counts when at least two of the three sets hold it. A repeat inside one set, such
    ' as 5;5, counts once, so no majority forms.
    Assert.Equal({"2", "3", "1"}, Items(Run("Set Majority", "A=1;2", "B=2;3", "C=3;4;1"), "R"))
    Assert.Empty(Items(Run("Set Majority", "A=9", "B=5;5", "C=7"), "R"))
    Assert.Empty(Items(Run("Set Majority", "A=9", "B=5", "C=7;7"), "R"))
  End Sub

  <Fact>
  Public Sub ReplaceMembers()
    Assert.Equal({"a", "x", "c", "x"}, Items(Run("Replace Members", "S=a;b;c;b", "F=b", "R=x"), "R"))
    ' With no replacement given, the members found are removed.
    Assert.Equal({"a"}, Items(Run("Replace Members", "S=a;b;c;b", "F=b;c"), "R"))
  End Sub

  <Fact>
  Public Sub DeleteConsecutive()
    Assert.Equal({"1", "2", "1"}, Items(Run("Delete Consecutive", "S=1;1;2;2;1"), "S"))
    ' W treats the list as a ring, so the last 1 repeats the first and is dropped.
    Assert.Equal({"1", "2"}, Items(Run("Delete Consecutive", "S=1;1;2;2;1", "W=true"), "S"))
  End Sub

  <Fact>
  Public Sub KeyValueSearch()
    Assert.Equal({"2"}, Items(Run("Key/Value Search", "K=a;b", "V=1;2", "S=b"), "R"))
    ' A missing key is only a remark, while unequal key and value counts raise a warning.
    Assert.Contains("Remark: Search key [z] was not found", Run("Key/Value Search", "K=a;b", "V=1;2", "S=z"))
    Assert.Contains("Warning: You must supply equal numbers of keys and values", Run("Key/Value Search", "K=a;b", "V=1", "S=a"))
  End Sub

  <Fact>
  Public Sub FindSimilarMember()
    ' 2 is nearest to 2.4 and sits at index 2; text members cannot be measured against x.
    Dim printed = Run("Find similar member", "D=2.4", "S=1;3;2")
    Assert.Equal({"2"}, Items(printed, "H"))
    Assert.Equal({"2"}, Items(printed, "i"))
    Assert.Contains("Remark: None of the members in S could be measured", Run("Find similar member", "D=x", "S=a;b"))
  End Sub

  <Theory>
  <InlineData("Block", "20", "0 To 1", "{10, 0, 0}", "0,0,0")>
  <InlineData("Linear", "18", "5 To 10.5", "{10, 5, 0}", "128,128,128")>
  <InlineData("Cubic", "16", "7.5 To 15.375", "{11.25, 3.75, 0}", "128,128,128")>
  <InlineData("Catmull", "17", "6.25 To 12.9375", "{10.625, 4.375, 0}", "128,128,128")>
  Public Sub InterpolateData(mode As String, number As String, domain As String, point As String, colour As String)
    ' With 0;10;20;40 and t = 0.6, the position is 0.6·3 = 1.8, so Linear gives 10+0.8·10 = 18 and
    ' Block gives 20. Cubic and Catmull give 16 and 17.
    Dim printed = Run("Interpolate data", "--menu", mode, "--reload", "D=0;10;20;40", "t=0.6")
    Assert.Equal({number}, Items(printed, "V"))
    Assert.Contains("Message: " & mode, printed)
    Assert.Equal({domain}, Items(Run("Interpolate data", "--menu", mode, "D=Domain:0 To 1;Domain:10 To 20;Domain:0 To 0", "t=0.25"), "V"))
    ' For points, the position 0.75·2 = 1.5 falls between {10,0,0} and {10,10,0}, and Linear gives
    ' {10,5,0}. For domains, 0.25·2 = 0.5 falls between 0 To 1 and 10 To 20, which gives 5 To
    ' 10.5.
    Assert.Equal({point}, Items(Run("Interpolate data", "--menu", mode, "D=Point:{0,0,0};Point:{10,0,0};Point:{10,10,0}", "t=0.75"), "V"))
    Assert.Equal({colour}, Items(Run("Interpolate data", "--menu", mode, "D=Colour:0,0,0;Colour:255,255,255", "t=0.5"), "V"))
  End Sub

  <Fact>
  Public Sub QuickCastsCompareAcrossTypes()
    ' Text:x equals x and 1.0 equals 1, so the union keeps one of each.
    Assert.Equal({"1", "x"}, Items(Run("Set Union", "A=1;x", "B=1.0;Text:x"), "U"))
    Assert.Equal({"True"}, Items(Run("SubSet", "A=Point:{1,2,3}", "B=Point:{1,2,3}"), "R"))
    ' A number and a text cannot be interpolated together.
    Assert.Contains("Error: Only lists of similar data types can be interpolated", Run("Interpolate data", "D=1;x", "t=0.5"))
  End Sub
End Class
