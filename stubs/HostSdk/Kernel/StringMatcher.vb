' Stand-in for the host SDK: text distances, written from this project's calls; hands on to Fastenshtein.
Namespace Grasshopper.Kernel
  Public NotInheritable Class GH_StringMatcher
    Public Shared Function LevenshteinDistance(a As String, b As String) As Integer
      Return Fastenshtein.Levenshtein.Distance(a, b)
    End Function
  End Class
End Namespace
