' Stand-in for the host SDK: conversions the canvas code uses, written from this project's calls.
Imports System.Drawing

Namespace Grasshopper.Kernel
  Partial Public NotInheritable Class GH_Convert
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
