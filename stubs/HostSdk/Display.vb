' Stand-in for the host SDK: display colours and materials, written from this project's calls.
' Every channel is a fraction 0..1: CMYK and HSL by their formulas, XYZ through the sRGB matrix
' and gamma (D65), L*ab and LCH through XYZ with the CIE formulas. A channel outside 0..255 is
' clamped.
Imports System.Drawing

Namespace Rhino.Display
  Public Structure ColorCMYK
    Private ReadOnly m_colour As Color

    Public Sub New(cyan As Double, magenta As Double, yellow As Double, key As Double)
      m_colour = Color.FromArgb(Channel((1 - cyan) * (1 - key)), Channel((1 - magenta) * (1 - key)), Channel((1 - yellow) * (1 - key)))
    End Sub

    Friend Shared Function Channel(fraction As Double) As Integer
      Return CInt(Math.Max(0, Math.Min(255, Math.Round(fraction * 255))))
    End Function

    Public Shared Widening Operator CType(c As ColorCMYK) As Color
      Return c.m_colour
    End Operator
  End Structure

  Public Structure ColorHSL
    Private ReadOnly m_colour As Color

    ''' <summary>Each channel is L - a * clamp(min(k - 3, 9 - k), -1, 1), a = S * min(L, 1 - L), k
    ''' the hue in twelfths offset by 0 (red), 8 (green) or 4 (blue).</summary>
    Public Sub New(alpha As Double, hue As Double, saturation As Double, luminance As Double)
      Dim a = saturation * Math.Min(luminance, 1 - luminance)
      Dim channel As Func(Of Integer, Integer) =
        Function(n)
          Dim k = (n + hue * 12) Mod 12
          If k < 0 Then k += 12
          Return ColorCMYK.Channel(luminance - a * Math.Max(-1, Math.Min(1, Math.Min(k - 3, 9 - k))))
        End Function
      m_colour = Color.FromArgb(ColorCMYK.Channel(alpha), channel(0), channel(8), channel(4))
    End Sub

    Public Shared Widening Operator CType(c As ColorHSL) As Color
      Return c.m_colour
    End Operator
  End Structure

  ''' <summary>CIE XYZ with each stimulus 0..1 of the D65 white (Y = 1 is full luminance).</summary>
  Public Structure ColorXYZ
    Private ReadOnly m_colour As Color

    Public Sub New(alpha As Double, x As Double, y As Double, z As Double)
      m_colour = Color.FromArgb(ColorCMYK.Channel(alpha), Gamma(3.2406 * x - 1.5372 * y - 0.4986 * z),
                                Gamma(-0.9689 * x + 1.8758 * y + 0.0415 * z), Gamma(0.0557 * x - 0.204 * y + 1.057 * z))
    End Sub

    ''' <summary>A linear sRGB value as a channel, through the sRGB gamma.</summary>
    Private Shared Function Gamma(linear As Double) As Integer
      Return ColorCMYK.Channel(If(linear <= 0.0031308, 12.92 * linear, 1.055 * linear ^ (1 / 2.4) - 0.055))
    End Function

    Public Shared Widening Operator CType(c As ColorXYZ) As Color
      Return c.m_colour
    End Operator

    ''' <summary>CIE L*a*b* (L 0..100, a and b about -128..128) to XYZ fractions, D65 white.</summary>
    Friend Shared Function FromLab(alpha As Double, l As Double, a As Double, b As Double) As ColorXYZ
      Dim fy = (l + 16) / 116, fx = fy + a / 500, fz = fy - b / 200
      Dim f As Func(Of Double, Double) = Function(t) If(t ^ 3 > 216 / 24389, t ^ 3, (116 * t - 16) * 27 / 24389)
      Return New ColorXYZ(alpha, 0.95047 * f(fx), 1.0 * f(fy), 1.08883 * f(fz))
    End Function
  End Structure

  ''' <summary>L*a*b*: L 0..1 is 0..100, a and b 0..1 are -128..128 with 0.5 neutral.</summary>
  Public Structure ColorLAB
    Private ReadOnly m_xyz As ColorXYZ

    Public Sub New(alpha As Double, l As Double, a As Double, b As Double)
      m_xyz = ColorXYZ.FromLab(alpha, l * 100, (a - 0.5) * 256, (b - 0.5) * 256)
    End Sub

    Public Shared Widening Operator CType(c As ColorLAB) As Color
      Return c.m_xyz
    End Operator
  End Structure

  ''' <summary>LCH, the polar form of L*a*b*: L 0..1 is 0..100, chroma 0..1 is 0..128, hue
  ''' 0..1 is a full turn.</summary>
  Public Structure ColorLCH
    Private ReadOnly m_xyz As ColorXYZ

    Public Sub New(alpha As Double, l As Double, c As Double, h As Double)
      Dim angle = h * 2 * Math.PI
      m_xyz = ColorXYZ.FromLab(alpha, l * 100, c * 128 * Math.Cos(angle), c * 128 * Math.Sin(angle))
    End Sub

    Public Shared Widening Operator CType(c As ColorLCH) As Color
      Return c.m_xyz
    End Operator
  End Structure

  ''' <summary>The colours and finish of a shaded material.</summary>
  Public Class DisplayMaterial
    Public Sub New(diffuse As Color, specular As Color, ambient As Color, emission As Color, shine As Double, transparency As Double)
      Me.Diffuse = diffuse : Me.Specular = specular : Me.Ambient = ambient : Me.Emission = emission
      Me.Shine = shine : Me.Transparency = transparency
    End Sub

    Public ReadOnly Property Diffuse As Color
    Public ReadOnly Property Specular As Color
    Public ReadOnly Property Ambient As Color
    Public ReadOnly Property Emission As Color
    Public ReadOnly Property Shine As Double
    Public ReadOnly Property Transparency As Double
  End Class
End Namespace
