' Stand-in for the host SDK: conversions the canvas code uses, written from this project's calls.
Imports System.Drawing

Namespace Grasshopper.Kernel
  ''' <summary>How far a conversion may go: Primary takes values of the type itself, Secondary
  ''' also reads them from other types such as text.</summary>
  Public Enum GH_Conversion
    Primary
    Secondary
    Both
  End Enum

  Partial Public NotInheritable Class GH_Convert
    ''' <summary>Reads a colour from text (R,G,B, A,R,G,B or a colour name), a secondary conversion.</summary>
    Public Shared Function ToColor(text As String, ByRef colour As Color, conversion As GH_Conversion) As Boolean
      Dim goo As New Types.GH_Colour()
      If conversion = GH_Conversion.Primary OrElse text Is Nothing OrElse Not goo.CastFrom(text) Then Return False
      colour = goo.Value
      Return True
    End Function

    ''' <summary>The English plural of a type name: Number, Numbers; Complex, Complexes.</summary>
    Public Shared Function ToPlural(text As String) As String
      If String.IsNullOrEmpty(text) Then Return text
      If System.Text.RegularExpressions.Regex.IsMatch(text, "(s|x|z|ch|sh)$") Then Return text & "es"
      If System.Text.RegularExpressions.Regex.IsMatch(text, "[^aeiou]y$") Then Return text.Substring(0, text.Length - 1) & "ies"
      Return text & "s"
    End Function

    ''' <summary>The point rounded to whole units.</summary>
    Public Shared Function ToPoint(point As PointF) As Point
      Return New Point(CInt(Math.Round(point.X)), CInt(Math.Round(point.Y)))
    End Function

    ''' <summary>The rectangle rounded to whole units.</summary>
    Public Shared Function ToRectangle(rectangle As RectangleF) As Rectangle
      Return System.Drawing.Rectangle.Round(rectangle)
    End Function
  End Class
End Namespace
