''' <summary>
''' Checks the components that combine data trees from several inputs. An input value such as
''' "{0;0}1;2" is a path in braces followed by items, and | separates branches.
''' </summary>
Public Class MergeTests
  <Fact>
  Public Sub MergeAddsAFreeInputWhenTheLastIsWired()
    Dim printed = Run("Merge", "D1={0;0}1;2", "D2={0;0}3|{1}4", "D3=5")
    ' Items on matching paths join in input order (1 and 2 from D1, then 3 from D2), and the plain
    ' 5 lands on {0}, which prints first.
    Assert.Contains("  {0}" & vbLf & "    5" & vbLf & "  {0;0}" & vbLf & "    1" & vbLf & "    2" & vbLf & "    3" & vbLf & "  {1}" & vbLf & "    4", printed)
  End Sub

  <Fact>
  Public Sub EntwineFlattensOrGrafts()
    Dim flat = Run("Entwine", "{0;0}=1;2", "{0;1}={3}3|{4}4")
    Assert.Contains("  {0;1}" & vbLf & "    3" & vbLf & "    4", flat)
    ' Toggling "Flatten Inputs" switches to grafting, where each input's path is prefixed to its
    ' branches, so {1;x} with branch {2;5} becomes {1;2;5}.
    Dim grafted = Run("Entwine", "--menu", "Flatten Inputs", "--reload", "{0;x}=1", "{1;x}={2;5}4")
    Assert.Contains("  {0;0}" & vbLf & "    1" & vbLf & "  {1;2;5}" & vbLf & "    4", grafted)
    Assert.Contains("Message: Graft", grafted)
  End Sub

  <Theory>
  <InlineData("Component_Merge2", "A;B")>
  <InlineData("Component_Merge3", "A;B;C")>
  <InlineData("Component_Merge4", "A;B;C;D")>
  <InlineData("Component_Merge5", "A;B;C;D;E")>
  <InlineData("Component_Merge6", "A;B;C;D;E;F")>
  <InlineData("Component_Merge8", "A;B;C;D;E;F;G;H")>
  <InlineData("Component_Merge10", "A;B;C;D;E;F;G;H;I;J")>
  Public Sub HiddenMerges(name As String, inputs As String)
    Dim names = inputs.Split(";"c)
    ' Input number n is fed the value n, so S must list 0 through n−1 in input order.
    Dim printed = Run({name}.Concat(names.Select(Function(n, i) n & "=" & i)).ToArray())
    Assert.Equal(Enumerable.Range(0, names.Length).Select(Function(i) CStr(i)).ToArray(), Items(printed, "S"))
  End Sub

  <Fact>
  Public Sub MergeMultipleAddsStreamsThroughTheOlderInterface()
    Assert.Equal({"a", "b", "c", "d"}, Items(Run("Component_MergeN", "0=a", "1=b", "2=c", "3=d"), "S"))
  End Sub
End Class
