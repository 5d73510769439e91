''' <summary>
''' Runs text components by their display or internal names with named inputs, then reads the
''' printed items of a named output or searches the printed text for messages and errors. Menu
''' choices and --init text are applied before the run, and --reload checks that those choices
''' survive. Hidden components are called by their internal names and are expected to give the same
''' results as the visible ones.
''' </summary>
Public Class TextTests
  <Fact>
  Public Sub Concatenate()
    Assert.Equal({"xy"}, Items(Run("Concatenate", "A=x", "B=y"), "R"))
    Assert.Equal({"xyz"}, Items(Run("Concatenate", "A=x", "B=y", "C=z"), "R"))
  End Sub

  <Fact>
  Public Sub ConcatenateSeparatorTypedIntoTheMenuIsKept()
    ' Because of the reload, the separator set through the menu still joins A and B. The message
    ' shows only its first and last four characters around an ellipsis.
    Dim printed = Run("Concatenate", "--menu", "Seperator=abcdefghij", "--reload", "A=x", "B=y")
    Assert.Equal({"xabcdefghijy"}, Items(printed, "R"))
    Assert.Contains("Message: ""abcd…ghij""", printed)
  End Sub

  <Fact>
  Public Sub TextJoin()
    Assert.Equal({"a-b-c"}, Items(Run("Text Join", "T=a;b;c", "J=-"), "R"))
  End Sub

  <Fact>
  Public Sub TextSplit()
    ' Each character of C is a separate split point, so both the comma and the period cut the
    ' text.
    Assert.Equal({"a", "b", "c"}, Items(Run("Text Split", "T=a,b.c", "C=,."), "R"))
  End Sub

  <Fact>
  Public Sub TextLength()
    Assert.Equal({"5"}, Items(Run("Text Length", "T=hello"), "L"))
  End Sub

  <Fact>
  Public Sub TextCaseWithACulture()
    ' The Turkish culture maps i to a dotted capital İ, and lowercasing leaves the text unchanged.
    Dim printed = Run("Text Case", "T=istanbul", "C=tr-TR")
    Assert.Equal({"İSTANBUL"}, Items(printed, "U"))
    Assert.Equal({"istanbul"}, Items(printed, "L"))
  End Sub

  <Fact>
  Public Sub Characters()
    Dim printed = Run("Characters", "T=AbC")
    Assert.Equal({"A", "b", "C"}, Items(printed, "C"))
    ' U gives each character's code: A=65, b=98, C=67.
    Assert.Equal({"65", "98", "67"}, Items(printed, "U"))
  End Sub

  <Fact>
  Public Sub TextTrim()
    ' S=false keeps the leading spaces and E=false keeps the trailing ones.
    Assert.Equal({"  ab"}, Items(Run("Text Trim", "T=  ab  ", "S=false"), "R"))
    Assert.Equal({"ab  "}, Items(Run("Text Trim", "T=  ab  ", "E=false"), "R"))
  End Sub

  <Fact>
  Public Sub TextFragment()
    ' The index is zero-based, so i=2 starts at c. N=3 takes cde, and without N the rest of the
    ' text is taken. -1 is below the start and 9 lies past the six characters.
    Assert.Equal({"cde"}, Items(Run("Text Fragment", "T=abcdef", "i=2", "N=3"), "F"))
    Assert.Equal({"cdef"}, Items(Run("Text Fragment", "T=abcdef", "i=2"), "F"))
    Assert.Contains("Error: Start index too low", Run("Text Fragment", "T=abcdef", "i=-1"))
    Assert.Contains("Error: Start index too high", Run("Text Fragment", "T=abcdef", "i=9"))
  End Sub

  <Fact>
  Public Sub ReplaceTextAndItsRecursiveMode()
    ' A single pass over aaaa turns each aa into a, giving aa. In recursive mode passes repeat
    ' until no aa is left, giving a.
    Assert.Equal({"aa"}, Items(Run("Replace Text", "T=aaaa", "F=aa", "R=a"), "R"))
    Dim printed = Run("Replace Text", "--menu", "Recursive", "--reload", "T=aaaa", "F=aa", "R=a")
    Assert.Equal({"a"}, Items(printed, "R"))
    Assert.Contains("Message: Recursive", printed)
    ' A replacement that holds the fragment is replaced once, not without end.
    Assert.Equal({"aab"}, Items(Run("Replace Text", "--menu", "Recursive", "T=ab", "F=a", "R=aa"), "R"))
  End Sub

  <Fact>
  Public Sub SortText()
    ' V is reordered along with K, so each value stays with its key.
    Dim printed = Run("Sort Text", "K=b;a;c", "V=2;1;3")
    Assert.Equal({"a", "b", "c"}, Items(printed, "K"))
    Assert.Equal({"1", "2", "3"}, Items(printed, "V"))
    Assert.Contains("Error: You must supply equal amounts of keys and values", Run("Sort Text", "K=b;a", "V=1"))
  End Sub

  <Fact>
  Public Sub TextDistance()
    ' kitten to sitting takes three edits. C=false ignores case, so ABC and abc are zero apart.
    Assert.Equal({"3"}, Items(Run("Text Distance", "A=kitten", "B=sitting"), "D"))
    Assert.Equal({"0"}, Items(Run("Text Distance", "A=ABC", "B=abc", "C=false"), "D"))
  End Sub

  <Fact>
  Public Sub MatchText()
    ' P is a wildcard pattern that hello matches. R is a regular expression whose ^h.l$ allows
    ' only three characters.
    Assert.Equal({"True"}, Items(Run("Match Text", "T=hello", "P=h*o"), "M"))
    Assert.Equal({"False"}, Items(Run("Match Text", "T=hello", "R=^h.l$"), "M"))
  End Sub

  <Fact>
  Public Sub FormatWithACultureAndMoreData()
    ' de-DE formats 3.14159 with two decimals as 3,14. Numbered inputs 0, 1 and 2 fill the
    ' matching placeholders.
    Assert.Equal({"3,14 and x"}, Items(Run("Format", "F=Text:{0:0.00} and {1}", "C=de-DE", "0=3.14159", "1=x"), "T"))
    Assert.Equal({"abc"}, Items(Run("Format", "F=Text:{0}{1}{2}", "0=a", "1=b", "2=c"), "T"))
    ' An empty input keeps its placeholder, in the hidden Format too.
    Assert.Equal({"-x"}, Items(Run("Component_FormatText", "F={0}-{1}", "1=x"), "T"))
    Assert.Equal({"-x"}, Items(Run("Component_FormatString_OBSOLETE", "F={0}-{1}", "1=x"), "T"))
  End Sub

  <Fact>
  Public Sub HiddenTextComponents()
    ' Hidden components can still be run by their internal names and give the same results as the
    ' visible ones.
    Assert.Equal({"AB"}, Items(Run("Component_Casing_OBSOLETE", "T=aB"), "U"))
    Assert.Equal({"xy"}, Items(Run("Component_Concatenate_OBSOLETE", "A=x", "B=y"), "R"))
    Assert.Equal({"1-2"}, Items(Run("Component_FormatString_OBSOLETE", "F=Text:{0}-{1}", "0=1", "1=2"), "T"))
    Assert.Equal({"a", "b"}, Items(Run("Component_SortString_OBSOLETE", "K=b;a"), "K"))
  End Sub

  <Fact>
  Public Sub InitCode()
    ' The --init text fills the value each component would otherwise lack: text appended after A,
    ' the joiner, the split character, or the text broken into characters.
    Assert.Equal({"xhello"}, Items(Run("Concatenate", "--init", "hello", "A=x"), "R"))
    Assert.Equal({"a+b"}, Items(Run("Text Join", "--init", "+", "T=a;b"), "R"))
    Assert.Equal({"a", "b"}, Items(Run("Text Split", "--init", "/", "T=a/b"), "R"))
    Assert.Equal({"x", "y"}, Items(Run("Characters", "--init", "xy"), "C"))
  End Sub
End Class
