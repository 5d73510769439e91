Imports System.Drawing
Imports Grasshopper.Kernel.Types

Namespace ColourComponents
  ''' <summary>
  ''' Builds colours from channel values that may lie outside the valid range. Sums above 255 and
  ''' negative differences are clamped instead of throwing, as Color.FromArgb would.
  ''' </summary>
  Public NotInheritable Class ColourUtil

    ''' <summary>
    ''' Colour from byte channels, each clamped to 0..255.
    ''' </summary>
    Public Shared Function ColourFromARGB(ByVal a As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As GH_Colour
      Return New GH_Colour(Color.FromArgb(Clamp(a), Clamp(r), Clamp(g), Clamp(b)))
    End Function

    ''' <summary>
    ''' Colour from fractional channels, each clamped to 0..1 and scaled to 0..255, so 1.0 is
    ''' full intensity (or opaque, for alpha).
    ''' </summary>
    Public Shared Function ColourFromARGB(ByVal a As Double, ByVal r As Double, ByVal g As Double, ByVal b As Double) As GH_Colour
      Return ColourFromARGB(CInt(Math.Max(0.0, Math.Min(1.0, a)) * 255), CInt(Math.Max(0.0, Math.Min(1.0, r)) * 255), CInt(Math.Max(0.0, Math.Min(1.0, g)) * 255), CInt(Math.Max(0.0, Math.Min(1.0, b)) * 255))
    End Function

    Private Shared Function Clamp(ByVal channel As Integer) As Integer
      Return Math.Max(0, Math.Min(255, channel))
    End Function
  End Class
End Namespace
