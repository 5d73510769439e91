' Stand-in for the host SDK: display colours and materials, written from this project's calls.
' CMYK, HSL and XYZ hand on to ColorHelper; L*ab and LCH go through XYZ with the CIE formulas
' (D65 white). Every channel is a fraction 0..1, scaled to the package's range.
Imports System.Drawing
Imports ColorHelper

Namespace Rhino.Display
  Public Structure ColorCMYK
    Private ReadOnly m_rgb As RGB

    Public Sub New(cyan As Double, magenta As Double, yellow As Double, key As Double)
      m_rgb = ColorHelper.ColorConverter.CmykToRgb(New CMYK(Percent(cyan), Percent(magenta), Percent(yellow), Percent(key)))
    End Sub

    Friend Shared Function Percent(fraction As Double) As Byte
      Return CByte(Math.Max(0, Math.Min(100, Math.Round(fraction * 100))))
    End Function

    Friend Shared Function Channel(fraction As Double) As Integer
      Return CInt(Math.Max(0, Math.Min(255, Math.Round(fraction * 255))))
    End Function

    Public Shared Widening Operator CType(c As ColorCMYK) As Color
      Return Color.FromArgb(c.m_rgb.R, c.m_rgb.G, c.m_rgb.B)
    End Operator
  End Structure

  Public Structure ColorHSL
    Private ReadOnly m_alpha As Integer
    Private ReadOnly m_rgb As RGB

    Public Sub New(alpha As Double, hue As Double, saturation As Double, luminance As Double)
      m_alpha = ColorCMYK.Channel(alpha)
      m_rgb = ColorHelper.ColorConverter.HslToRgb(New HSL(CInt(Math.Round(hue * 360)) Mod 360, ColorCMYK.Percent(saturation), ColorCMYK.Percent(luminance)))
    End Sub

    Public Shared Widening Operator CType(c As ColorHSL) As Color
      Return Color.FromArgb(c.m_alpha, c.m_rgb.R, c.m_rgb.G, c.m_rgb.B)
    End Operator
  End Structure

  ''' <summary>CIE XYZ with each stimulus 0..1 of the D65 white (Y = 1 is full luminance).</summary>
  Public Structure ColorXYZ
    Private ReadOnly m_alpha As Integer
    Private ReadOnly m_rgb As RGB

    Public Sub New(alpha As Double, x As Double, y As Double, z As Double)
      m_alpha = ColorCMYK.Channel(alpha)
      m_rgb = ColorHelper.ColorConverter.XyzToRgb(New XYZ(x * 100, y * 100, z * 100))
    End Sub

    Public Shared Widening Operator CType(c As ColorXYZ) As Color
      Return Color.FromArgb(c.m_alpha, c.m_rgb.R, c.m_rgb.G, c.m_rgb.B)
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
