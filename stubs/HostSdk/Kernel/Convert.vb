' Stand-in for the host SDK: conversions the canvas code uses, written from this project's calls.
Imports System.Drawing
Imports System.Globalization

Namespace Grasshopper.Kernel
  ''' <summary>How far a conversion may go: Primary takes values of the type itself, Secondary
  ''' also reads them from other types such as text.</summary>
  Public Enum GH_Conversion
    Primary
    Secondary
    Both
  End Enum

  ''' <summary>What two times are: both pure times (on day one), both pure dates (midnight),
  ''' one of each or of a pure and an ordinary kind (mixed), or both ordinary.</summary>
  Public Enum GH_TimeKind
    ordinary
    pure_time
    pure_date
    mixed
  End Enum

  Public NotInheritable Class GH_Format
    Public Shared Function FormatDate(value As DateTime) As String
      Return value.ToString("d MMMM yyyy", CultureInfo.InvariantCulture)
    End Function
  End Class

  Partial Public NotInheritable Class GH_Convert
    ' A pure date is its midnight plus one tick; a pure time lies on 0001-01-01 with its last
    ' tick digit set to two. The marks tell them apart from ordinary dates and times.
    Public Shared Function CreatePureDate(value As DateTime) As DateTime
      Return value.Date.AddTicks(1)
    End Function

    Public Shared Function CreatePureTime(value As DateTime) As DateTime
      Dim ticks = value.TimeOfDay.Ticks
      Return New DateTime(ticks - ticks Mod 10 + 2)
    End Function

    Public Shared Function CreatePureTime(hours As Integer, minutes As Integer, seconds As Integer) As DateTime
      Return CreatePureTime(New DateTime(New TimeSpan(hours, minutes, seconds).Ticks))
    End Function

    Private Shared Function Kind(value As DateTime) As GH_TimeKind
      If value.Date = DateTime.MinValue.Date AndAlso value.Ticks Mod 10 = 2 Then Return GH_TimeKind.pure_time
      If value.TimeOfDay.Ticks = 1 Then Return GH_TimeKind.pure_date
      Return GH_TimeKind.ordinary
    End Function

    Public Shared Function GetTimeKind(a As DateTime, b As DateTime) As GH_TimeKind
      Return If(Kind(a) = Kind(b), Kind(a), GH_TimeKind.mixed)
    End Function

    Public Shared Function StringToDate(text As String, ByRef result As DateTime) As Boolean
      Return DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
    End Function

    ''' <summary>Reads a time of day; the result lies on 0001-01-01.</summary>
    Public Shared Function StringToTime(text As String, ByRef result As DateTime) As Boolean
      Dim d As DateTime
      If Not DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, d) Then Return False
      result = New DateTime(d.TimeOfDay.Ticks)
      Return True
    End Function

    Public Shared Function ToPointF(point As Rhino.Geometry.Point3d) As PointF
      Return New PointF(CSng(point.X), CSng(point.Y))
    End Function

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
