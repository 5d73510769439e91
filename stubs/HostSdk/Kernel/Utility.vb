' Stand-in for the host SDK: application settings, canvases and utilities, written from this project's calls.

Namespace Grasshopper
  Public NotInheritable Class CentralSettings
    ''' <summary>How much the icons may show; the stand-in shows everything.</summary>
    Public Shared ReadOnly Property PruderyLevel As GUI.GH_PruderyFilter = GUI.GH_PruderyFilter.adults_only
    Public Shared Event PruderyLevelChanged As EventHandler
  End Class

  Public NotInheritable Class Instances
    ''' <summary>The canvas being shown; Nothing in a program without a window.</summary>
    Public Shared Property ActiveCanvas As GUI.Canvas.GH_Canvas

    ''' <summary>Asks the canvas to redraw; the stand-in's canvas is drawn on request.</summary>
    Public Shared Sub InvalidateCanvas()
    End Sub

    ''' <summary>The main window; Nothing in a program without one, so dialogs have no owner.</summary>
    Public Shared ReadOnly Property DocumentEditor As Windows.Forms.Form
  End Class
End Namespace

Namespace Grasshopper.GUI
  Public Enum GH_PruderyFilter
    kid_safe = 0 : Clean = 0
    all_ages = 1
    adults_only = 2 : Everything = 2
  End Enum
End Namespace

Namespace Grasshopper.Kernel
  Public NotInheritable Class GH_MathUtil
    ''' <summary>Wraps a value into 0 to count - 1.</summary>
    Public Shared Function WrapInteger(value As Integer, count As Integer) As Integer
      Dim r As Integer = value Mod count
      Return If(r < 0, r + count, r)
    End Function
  End Class
End Namespace

Namespace Grasshopper.Kernel.Data
  ''' <summary>A relative offset in a data tree, written as a path offset in braces and an item
  ''' offset in brackets: {0;+1}[-1]. The path offset applies to the last elements of a path.</summary>
  Public Class GH_PathOffset
    Private m_path As Integer() = {}
    Private m_item As Integer

    Public Property PathWrap As Boolean
    Public Property ItemWrap As Boolean

    ''' <summary>Nothing where the mask does not parse.</summary>
    Public Shared Function ParseString(mask As String) As GH_PathOffset
      Dim m = Text.RegularExpressions.Regex.Match(mask.Replace(" ", ""), "^(?:\{([-+]?\d+(?:;[-+]?\d+)*)\})?(?:\[([-+]?\d+)\])?$")
      If Not m.Success OrElse mask.Trim().Length = 0 Then Return Nothing
      Dim result As New GH_PathOffset()
      If m.Groups(1).Success Then result.m_path = m.Groups(1).Value.Split(";"c).Select(Function(x) Integer.Parse(x)).ToArray()
      If m.Groups(2).Success Then result.m_item = Integer.Parse(m.Groups(2).Value)
      Return result
    End Function

    ''' <summary>The path and index that lie at this offset from path:index in the tree. Out of
    ''' bounds, a wrapped offset comes round again; an unwrapped one fails.</summary>
    Public Function OffsetPath(path As GH_Path, index As Integer, tree As IGH_Structure, ByRef targetPath As GH_Path, ByRef targetIndex As Integer) As Boolean
      Dim indices = path.Indices
      Dim shift = indices.Length - m_path.Length
      If shift < 0 Then Return False
      For k As Integer = 0 To m_path.Length - 1
        indices(shift + k) += m_path(k)
      Next
      targetPath = New GH_Path(indices)
      If Not tree.Paths.Contains(targetPath) AndAlso PathWrap Then
        For k As Integer = shift To indices.Length - 1
          Dim kk = k
          Dim count = tree.Paths.Where(Function(p) p.Length = indices.Length).Select(Function(p) p.Indices(kk)).DefaultIfEmpty(-1).Max() + 1
          If count > 0 Then indices(k) = GH_MathUtil.WrapInteger(indices(k), count)
        Next
        targetPath = New GH_Path(indices)
      End If
      Dim b = tree.Paths.IndexOf(targetPath)
      If b < 0 Then Return False
      Dim size = tree.Branch(b).Count
      targetIndex = index + m_item
      If targetIndex < 0 OrElse targetIndex >= size Then
        If Not ItemWrap OrElse size = 0 Then Return False
        targetIndex = GH_MathUtil.WrapInteger(targetIndex, size)
      End If
      Return True
    End Function
  End Class
End Namespace
