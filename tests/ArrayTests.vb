''' <summary>
''' Runs array, list and tree components end to end and checks the text each run prints, mostly
''' through the items of one named output. Inputs are written as nickname=items, with ; between
''' items, a {path} before a branch, | between branches, &lt;null&gt; for a null and a prefix such
''' as Number: or Path: for typed items. Switches such as --menu, --reload, --add-output, --init,
''' --read and --upgrade come before the data. Most expected values can be traced by hand from the
''' inputs: wrapped indices, padded or trimmed lists, and obsolete components that must match their
''' newer forms.
''' </summary>
Public Class ArrayTests
  ''' <summary>One job each: the items of one output's first branch, space-separated.</summary>
  <Theory>
  <InlineData("L", "3", "List Length", "L=a;b;c")>
  <InlineData("i", "b", "List Item", "L=a;b;c", "i=4")>
  <InlineData("i", "1", "Item Index", "L=a;b;c", "i=b")>
  <InlineData("i", "-1", "Item Index", "L=a;b;c", "i=z")>
  <InlineData("L", "a x y b c", "Insert Items", "L=a;b;c", "I=x;y", "i=1")>
  <InlineData("L", "x a b c y", "Insert Items", "L=a;b;c", "I=x;y", "i=0;3")>
  <InlineData("L", "a x b c", "Insert Items", "L=a;b;c", "I=x", "i=5", "W=true")>
  <InlineData("L", "a x c", "Component_ReplaceItems", "L=a;b;c", "I=x", "i=1")>
  <InlineData("L", "x b y", "Component_ReplaceItems", "L=a;b;c", "I=x;y", "i=0;2")>
  <InlineData("L", "a b x", "Component_ReplaceItems", "L=a;b;c", "I=x", "i=-1", "W=true")>
  <InlineData("I", "a x c x", "Replace Nulls", "I=a;<null>;c;<null>", "R=x")>
  <InlineData("L", "b c d a", "Shift List", "L=a;b;c;d", "S=1")>
  <InlineData("L", "b c d", "Shift List", "L=a;b;c;d", "S=1", "W=false")>
  <InlineData("R", "x b", "Combine Data", "0=<null>;b", "1=x;<null>")>
  <InlineData("A", "1 3", "Dispatch", "L=1;2;3;4")>
  <InlineData("R", "a b c", "Pick'n'Choose", "P=0;1;2", "0=a;a;a", "1=b;b;b", "2=c;c;c")>
  <InlineData("W", "a b c a c", "Weave", "P=0;1;2", "0=a;a", "1=b", "2=c;c")>
  <InlineData("L", "a c", "Cull Index", "L=a;b;c;d", "I=-1;1")>
  <InlineData("L", "a c d", "Cull Index", "L=a;b;c;d", "I=-1;1", "W=false")>
  <InlineData("L", "1 2 4 5", "Cull Nth", "L=1;2;3;4;5;6", "N=3")>
  <InlineData("L", "3 4", "Cull Pattern", "L=1;2;3;4;5;6")>
  <InlineData("D", "a b a b", "Duplicate Data", "D=a;b", "N=2", "O=true")>
  <InlineData("D", "a a b b", "Duplicate Data", "D=a;b", "N=2", "O=false")>
  <InlineData("D", "a b c a b", "Repeat Data", "D=a;b;c", "L=5")>
  <InlineData("D", "A B B C C C D D D D", "Stack Data")>
  <InlineData("E", "b", "Tree Item", "T={0;0}a;b|{0;1}c", "P=Path:{0;0}", "i=3")>
  <InlineData("B", "{0;2;5}", "Construct Path", "I=0;2;5")>
  <InlineData("I", "0 2 5", "Deconstruct Path", "B=Path:{0;2;5}")>
  <InlineData("B", "d e", "Relative Item", "T={0}a;b;c|{1}d;e;f", "O={+1}[-1]")>
  <InlineData("B", "y z", "Relative Items", "A={0}a;b;c", "B={0}x;y;z", "O=[+1]")>
  <InlineData("F", "<null>", "Component_BooleanDataSplit_OBSOLETE", "D=a;b", "B=true")>
  <InlineData("T", "a <null> c", "Component_BooleanDataSplit_OBSOLETE_AS_WELL", "D=a;b;c", "F=true;false;true")>
  <InlineData("L", "a c", "Component_CullIndex_OBSOLETE", "L=a;b;c", "I=1")>
  <InlineData("D", "a b a b", "Component_DuplicateData_OBSOLETE", "D=a;b", "N=2")>
  <InlineData("X", "False True", "Component_IsNullOrInvalid_OBSOLETE", "I=a;<null>")>
  <InlineData("E", "b", "Component_ListItem_OBSOLETE", "L=a;b", "i=1")>
  <InlineData("E", "b", "Component_ListItem_OBSOLETE_ASWELL", "L=a;b", "i=3", "W=true")>
  <InlineData("R", "a b c", "Component_PickNChoose_OBSOLETE", "P=0;1;2", "0=a;a;a", "1=b;b;b", "2=c;c;c")>
  <InlineData("W", "a b c", "Component_Weave_OBSOLETE", "P=0;1;2", "0=a", "1=b", "2=c")>
  Public Sub ListJobs(output As String, expected As String, ParamArray args As String())
    ' Where W is not given, the results show wrapping: List Item with i=4 on three items picks 4
    ' mod 3 = 1, b. Insert Items with i=5 and W=true wraps over the four slots to 1, giving a x b
    ' c. Cull Index with I=-1;1 culls d and b, but with W=false the -1 is dropped and only b goes.
    ' Both indices in i=0;3 count in the original list, so y lands after c. Weave skips a spent
    ' stream, so its second round is a c.
    Assert.Equal(expected, String.Join(" ", Items(Run(args), output)))
  End Sub

  <Fact>
  Public Sub ListItemNeighbourOutputs()
    ' The two added outputs print as -1 and +1 and hold the neighbours of index 1, a and c, beside
    ' the picked b.
    Dim printed = Run("List Item", "--add-output", "0", "--add-output", "2", "--reload", "L=a;b;c", "i=1")
    Assert.Equal({"a"}, Items(printed, "-1"))
    Assert.Equal({"b"}, Items(printed, "i"))
    Assert.Equal({"c"}, Items(printed, "+1"))
    ' With W=false a negative index is not wrapped round but reported as a warning.
    Assert.Contains("Warning: Supplied index too low.", Run("List Item", "L=a;b;c", "i=-1", "W=false"))
  End Sub

  <Fact>
  Public Sub ListItemBatchPath()
    Dim indices = String.Join(";", Enumerable.Range(0, 60))
    ' Item k must be index k mod 3, so index 59 gives c.
    Assert.Equal(Enumerable.Range(0, 60).Select(Function(i) "abc"(i Mod 3).ToString()).ToArray(), Items(Run("List Item", "L=a;b;c", "i=" & indices), "i"))
    ' An empty data branch, or an empty branch of a wrap tree, gives nulls.
    Dim emptyList = Run("List Item", "L={0}a;b|{1}", "i=" & indices, "W=true")
    Assert.DoesNotContain("Error", emptyList)
    Assert.Contains("  {1}" & vbLf & "    <null>", emptyList)
    Dim half = String.Join(";", Enumerable.Range(0, 30))
    ' Here both data branches are full, but branch {1} of the wrap tree is empty, and each index
    ' branch holds 0 to 29.
    Dim emptyWrap = Run("List Item", "L={0}a;b|{1}c;d", "i={0}" & half & "|{1}" & half, "W={0}true;false|{1}")
    Assert.DoesNotContain("Error", emptyWrap)
    Assert.Contains("  {1}" & vbLf & "    <null>", emptyWrap)
  End Sub

  <Fact>
  Public Sub ReplaceNullsInvalidMode()
    ' The null and the NaN are both replaced, taking x and y from R in turn, and N reports 2.
    Dim printed = Run("Replace Nulls", "--menu", "Replace Invalid Data", "--reload", "I=a;<null>;Number:NaN", "R=x;y")
    Assert.Equal({"a", "x", "y"}, Items(printed, "I"))
    Assert.Equal({"2"}, Items(printed, "N"))
    Assert.Contains("Message: Invalids", Run("Replace Nulls", "--menu", "Replace Invalid Data", "I=a;<null>", "R=x"))
    ' After ReplaceInvalids=true has been read, the same menu entry leaves no message line.
    Assert.DoesNotContain("Message:", Run("Replace Nulls", "--read", "ReplaceInvalids=true", "--menu", "Replace Invalid Data", "I=a;<null>", "R=x"))
  End Sub

  <Fact>
  Public Sub SortList()
    ' The keys 3;1;2 sort to 1 2 3, and A and B are reordered by the same moves.
    Dim printed = Run("Sort List", "K=3;1;2", "A=c;a;b", "B=z;x;y")
    Assert.Equal({"1", "2", "3"}, Items(printed, "K"))
    Assert.Equal({"a", "b", "c"}, Items(printed, "A"))
    Assert.Equal({"x", "y", "z"}, Items(printed, "B"))
  End Sub

  <Fact>
  Public Sub SiftPatternWithAnAddedOutput()
    ' The pattern repeats over five items as 0 1 2 0 1, so output 2 keeps only c at index 2 and
    ' nulls elsewhere.
    Dim printed = Run("Sift Pattern", "--add-output", "2", "L=a;b;c;d;e", "P=0;1;2")
    Assert.Equal({"<null>", "<null>", "c", "<null>", "<null>"}, Items(printed, "2"))
  End Sub

  <Fact>
  Public Sub WeaveInsertsNulls()
    ' In the second round stream 1 is spent; here it gives <null> where the plain weave skips it.
    Dim printed = Run("Weave", "--menu", "Insert nulls", "--reload", "P=0;1;2", "0=a;a", "1=b", "2=c;c")
    Assert.Equal({"a", "b", "c", "a", "<null>", "c"}, Items(printed, "W"))
  End Sub

  <Theory>
  <InlineData("Repeat First", "10 10 10 10 20")>
  <InlineData("Repeat Last", "10 20 20 20 20")>
  <InlineData("Interpolate", "10 10 10 20 20")>
  <InlineData("Wrap", "10 20 10 20 10")>
  <InlineData("Flip", "10 20 10 20 10")>
  Public Sub LongestList(mode As String, expected As String)
    ' B is padded to A's five items; Flip of only two items gives the same cycle as Wrap.
    Dim printed = Run("Longest List", "--menu", mode, "--reload", "A=1;2;3;4;5", "B=10;20")
    Assert.Equal(expected, String.Join(" ", Items(printed, "B")))
    Assert.Contains("Message: " & mode, printed)
  End Sub

  <Fact>
  Public Sub LongestListInterpolatesEveryItem()
    ' Item k of five reads B at k·3/4: 0, 0.75, 1.5, 2.25, 3. The values match rounding to the
    ' nearest index with halves going to the even one: 1.5 gives 2 here, and 0.5 gave 0 above.
    Assert.Equal({"10", "20", "30", "30", "40"}, Items(Run("Longest List", "--menu", "Interpolate", "A=1;2;3;4;5", "B=10;20;30;40"), "B"))
  End Sub

  <Theory>
  <InlineData("Trim Start", "4 5", "y z")>
  <InlineData("Trim End", "1 2", "x y")>
  <InlineData("Interpolate", "1 5", "x z")>
  Public Sub ShortestList(mode As String, a As String, c As String)
    ' All lists are cut to B's two items; Interpolate keeps the first and the last.
    Dim printed = Run("Shortest List", "--menu", mode, "--reload", "A=1;2;3;4;5", "B=10;20", "C=x;y;z")
    Assert.Equal(a, String.Join(" ", Items(printed, "A")))
    Assert.Equal(c, String.Join(" ", Items(printed, "C")))
  End Sub

  <Fact>
  Public Sub PartitionList()
    ' Six items split into three branches of three, two and one items.
    Assert.Contains("  {0;0}" & vbLf & "    1" & vbLf & "    2" & vbLf & "    3" & vbLf & "  {0;1}" & vbLf & "    4" & vbLf & "    5" & vbLf & "  {0;2}" & vbLf & "    6", Run("Partition List", "L=1;2;3;4;5;6"))
  End Sub

  <Fact>
  Public Sub NullItem()
    ' NaN is not null but is invalid, and D is empty for valid data.
    Dim printed = Run("Null Item", "I=a;<null>;Number:NaN")
    Assert.Equal({"False", "True", "False"}, Items(printed, "N"))
    Assert.Equal({"False", "True", "True"}, Items(printed, "X"))
    Assert.Equal({"", "Data does not exist", "This Number is not valid"}, Items(printed, "D"))
  End Sub

  <Fact>
  Public Sub OutOfRangeIndicesAreReportedNotThrown()
    ' Index 0 still replaces a, while index 5 gives exactly one error line instead of an
    ' exception, so y is unused.
    Dim replaced = Run("Component_ReplaceItems", "L=a;b;c", "I=x;y", "i=0;5")
    Assert.Equal({"x", "b", "c"}, Items(replaced, "L"))
    Assert.Equal({"Error: Index [5] out of range"}, replaced.Split(ChrW(10)).Where(Function(l) l.StartsWith("Error")).ToArray())
    Assert.Equal({"Error: Negative indices are not allowed"}, Run("Insert Items", "L=a;b;c", "I=x;y", "i=-1;1", "W=false").Split(ChrW(10)).Where(Function(l) l.StartsWith("Error")).ToArray())
  End Sub

  <Fact>
  Public Sub CullNthNeedsAFrequencyOfTwo()
    Assert.Contains("Error: Frequency must be at least 2", Run("Cull Nth", "L=1;2;3", "N=1"))
  End Sub

  <Fact>
  Public Sub RandomReduceRepeatsWithTheSameSeed()
    ' Removing two of five leaves three, and the same seed must repeat them in the same order.
    Dim first = Items(Run("Random Reduce", "L=1;2;3;4;5", "R=2", "S=7"), "L")
    Assert.Equal(3, first.Length)
    Assert.Equal(first, Items(Run("Random Reduce", "L=1;2;3;4;5", "R=2", "S=7"), "L"))
  End Sub

  <Fact>
  Public Sub TreeBranch()
    Dim tree = "T={0;0}a;b|{0;1}c"
    Assert.Contains("  {0;1}" & vbLf & "    c", Run("Tree Branch", tree, "P=Path:{0;1}"))
    ' After the menu entry the branch comes out renumbered as {0}, with the message Renumber.
    Dim renumbered = Run("Tree Branch", "--menu", "Maintain Paths", "--reload", tree, "P=Path:{0;1}")
    Assert.Contains("  {0}" & vbLf & "    c", renumbered)
    Assert.Contains("Message: Renumber", renumbered)
  End Sub

  <Fact>
  Public Sub TreeStatistics()
    Dim printed = Run("Tree Statistics", "T={0;0}a;b|{0;1}c")
    Assert.Equal({"{0;0}", "{0;1}"}, Items(printed, "P"))
    Assert.Equal({"2", "1"}, Items(printed, "L"))
    Assert.Equal({"2"}, Items(printed, "C"))
  End Sub

  <Fact>
  Public Sub RelativeItemWrapsPathsAndItems()
    ' With both wraps, item i of branch {p} takes item i-1 of branch {p+1}: branch {0} gets f d e
    ' and branch {1} wraps to {0}, giving c a b. Without wraps, pairs with no partner are dropped,
    ' so ListJobs expects only d e.
    Dim printed = Run("Relative Item", "T={0}a;b;c|{1}d;e;f", "O={+1}[-1]", "Wp=true", "Wi=true")
    Assert.Contains("Item B (B)" & vbLf & "  {0}" & vbLf & "    f" & vbLf & "    d" & vbLf & "    e" & vbLf & "  {1}" & vbLf & "    c" & vbLf & "    a" & vbLf & "    b", printed)
    Assert.Contains("Error: Offset mask is not valid", Run("Relative Item", "T={0}a;b", "O=bad"))
  End Sub

  <Theory>
  <InlineData("Cull Index", "0", "L=a;b;c", "L", "b c")>
  <InlineData("Cull Nth", "2", "L=1;2;3;4", "L", "1 3")>
  <InlineData("Duplicate Data", "3", "D=a", "D", "a a a")>
  <InlineData("List Item", "2", "L=a;b;c", "i", "c")>
  <InlineData("Random Reduce", "2", "L=1;2;3", "L", "2")>
  <InlineData("Repeat Data", "4", "D=a;b", "D", "a b a b")>
  <InlineData("Shift List", "2", "L=a;b;c", "L", "c a b")>
  Public Sub InitCode(name As String, code As String, data As String, output As String, expected As String)
    ' The init code stands in for the count or index: cull index 0 drops a, and shifting a b c by
    ' 2 gives c a b.
    Assert.Equal(expected, String.Join(" ", Items(Run(name, "--init", code, data), output)))
  End Sub

  <Theory>
  <InlineData("Component_ListItem_OBSOLETE_ASWELL", "ArrayComponents.Component_ListItemVariable", "i", "b", "L=a;b", "i=3", "W=true")>
  <InlineData("Component_Weave_OBSOLETE", "ArrayComponents.Component_Weave", "W", "a b c", "P=0;1;2", "0=a", "1=b", "2=c")>
  <InlineData("Component_PickNChoose_OBSOLETE", "ArrayComponents.Component_PickNChoose", "R", "a b c", "P=0;1;2", "0=a;a;a", "1=b;b;b", "2=c;c;c")>
  Public Sub Upgrades(name As String, upgraded As String, output As String, expected As String, ParamArray args As String())
    ' The upgraded component must name its new type first and still give the same items.
    Dim printed = Run({name, "--upgrade"}.Concat(args).ToArray())
    Assert.StartsWith("Upgraded to " & upgraded, printed)
    Assert.Equal(expected, String.Join(" ", Items(printed, output)))
  End Sub

  <Fact>
  Public Sub UpgradeNullItem()
    Dim printed = Run("Component_IsNullOrInvalid_OBSOLETE", "--upgrade", "I=a;<null>")
    Assert.Contains("Upgraded to ArrayComponents.Component_IsNullOrInvalid" & vbLf & "Null Flags (N)", printed)
    ' Unindented lines ending in ")" are output headers, so exactly these three outputs must
    ' exist, in this order.
    Assert.Equal({"Null Flags (N)", "Invalid Flags (X)", "Description (D)"}, printed.Split(ChrW(10)).Where(Function(l) l.EndsWith(")") AndAlso Not l.StartsWith(" ")).ToArray())
    Assert.Equal({"", "Data does not exist"}, Items(printed, "D"))
  End Sub
End Class
