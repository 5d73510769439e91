' Grasshopper component that shrinks every input list longer than the shortest non-empty one down
' to that length, using a trim mode chosen from the context menu. SolveInstance reads all inputs
' and finds the smallest non-zero count. It then writes each list to the output at the same index,
' trimmed or unchanged. The mode lives in m_mode, changes through the menu handlers with an undo
' record and a recompute, and is saved and loaded under the key TrimMode. The pairing of inputs
' and outputs comes from the base class.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Imports Rhino
Imports Rhino.Geometry

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Special

Namespace ArrayComponents
  Public Class Component_MatchListShortest
    Inherits Component_MatchListAbstract

#Region " Constructor "
    Public Sub New()
      MyBase.New("Shortest List", "Short", "Shrink a collection of lists to the shortest length amongst them", "Sets", "List")
      ' Default for new components; Read replaces it when a saved file is loaded and falls back to
      ' this same value.
      m_mode = TrimMode.TrimFromEnd
    End Sub
#End Region

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.ShortestList_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.quarternary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{5A13EC19-E4E9-43da-BF65-F93025FA87CA}")
      End Get
    End Property

#Region " Trimming Modes "
    ''' <summary>
    ''' The integer values are what Write stores and Read casts back, so renumbering them would
    ''' change how saved files load.
    ''' </summary>
    Private Enum TrimMode As Integer
      None = 0
      TrimFromStart = 1
      TrimFromEnd = 2
      Interpolate = 3
    End Enum
#End Region
    Private m_mode As TrimMode

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      ' The mode label under the component is set once per solution, on the first iteration.
      If (DA.Iteration = 0) Then
        Select Case (m_mode)
          Case TrimMode.None : Me.Message = Nothing
          Case TrimMode.TrimFromEnd : Me.Message = "Trim End"
          Case TrimMode.TrimFromStart : Me.Message = "Trim Start"
          Case TrimMode.Interpolate : Me.Message = "Interpolate"
        End Select
      End If

      Dim allLists As New List(Of List(Of Types.IGH_Goo))
      ' Starts at Int32.MaxValue and only non-empty lists lower it, so empty inputs never make the
      ' target zero. If it stays at MaxValue, every input was empty and nothing is written.
      Dim shortest As Integer = Int32.MaxValue
      For i As Integer = 0 To Params.Input.Count - 1
        'Get the list.
        Dim list As New List(Of Types.IGH_Goo)() : DA.GetDataList(Of Types.IGH_Goo)(i, list)
        allLists.Add(list)

        'Keep track of shortest list for later.
        If (list.Count > 0) Then shortest = Math.Min(shortest, list.Count)
      Next

      'All lists appear to be empty.
      If (shortest = Int32.MaxValue) Then Return
      If (shortest = 0) Then Return

      ' Empty lists and lists no longer than shortest are written unchanged.
      For i As Integer = 0 To allLists.Count - 1
        'Current list.
        Dim list As List(Of Types.IGH_Goo) = allLists(i)

        'Trim the list if too long.
        If (list.Count > shortest) Then
          Select Case m_mode
            Case TrimMode.TrimFromStart
              ' Example: a, b, c, d, e trimmed to 3 becomes c, d, e.
              list.RemoveRange(0, list.Count - shortest)
              DA.SetDataList(i, list)
              Continue For

            Case TrimMode.TrimFromEnd
              ' Example: a, b, c, d, e trimmed to 3 becomes a, b, c.
              list.RemoveRange(shortest, list.Count - shortest)
              DA.SetDataList(i, list)
              Continue For

            Case TrimMode.Interpolate
              Dim rebuilt As New List(Of Types.IGH_Goo)()
              For ip As Integer = 0 To shortest - 1
                Dim fraction As Double = 0.0
                ' With shortest = 1 the fraction stays 0, which avoids dividing by zero and keeps
                ' only the first item.
                If (shortest > 1) Then fraction = CDbl(ip) / CDbl(shortest - 1)
                ' Scales to the range 0 to Count and shifts down by a half; Convert.ToInt32 rounds
                ' halves to even. Example: 5 items trimmed to 3 give -0.5, 2 and 4.5, which round
                ' to 0, 2 and 4, so a, c, e.
                Dim ix As Integer = Convert.ToInt32((fraction * CDbl(list.Count)) - 0.5)
                If (ix < 0) Then ix = 0
                ' Needed at the top end: 4 items trimmed to 2 give 3.5 for the last pick, which
                ' rounds to 4 and is clamped to 3, so the result is a, d.
                If (ix >= list.Count) Then ix = list.Count - 1

                rebuilt.Add(list(ix))
              Next

              DA.SetDataList(i, rebuilt)
              Continue For

            Case Else
              Continue For
          End Select
        End If

        'Unmodified list.
        DA.SetDataList(i, list)
        Continue For
      Next
    End Sub

    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)
      ' Each entry is shown checked when it matches m_mode, so the menu marks the active trim.
      Dim menuTrimStart As ToolStripMenuItem = Menu_AppendItem(menu, "Trim Start", AddressOf Menu_TrimStartClicked, True, (m_mode = TrimMode.TrimFromStart))
      Dim menuTrimEnd As ToolStripMenuItem = Menu_AppendItem(menu, "Trim End", AddressOf Menu_TrimEndClicked, True, (m_mode = TrimMode.TrimFromEnd))
      Dim menuInterpolate As ToolStripMenuItem = Menu_AppendItem(menu, "Interpolate", AddressOf Menu_InterpolateClicked, True, (m_mode = TrimMode.Interpolate))
      menuTrimStart.ToolTipText = "Remove items from the beginning of long lists."
      menuTrimEnd.ToolTipText = "Remove items from the end of long lists."
      menuInterpolate.ToolTipText = "Remove interspersed items from long lists."
    End Sub
    ''' <summary>
    ''' Clicking the active mode does nothing. Otherwise the undo event is recorded before m_mode
    ''' changes, so undo restores the previous mode, and ExpireSolution(True) recomputes; the other
    ''' handlers do the same.
    ''' </summary>
    Private Sub Menu_TrimStartClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = TrimMode.TrimFromStart) Then Return

      Me.RecordUndoEvent("Trim Start")
      Me.m_mode = TrimMode.TrimFromStart
      Me.ExpireSolution(True)
    End Sub
    Private Sub Menu_TrimEndClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = TrimMode.TrimFromEnd) Then Return
      Me.RecordUndoEvent("Trim End")
      Me.m_mode = TrimMode.TrimFromEnd
      Me.ExpireSolution(True)
    End Sub
    Private Sub Menu_InterpolateClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = TrimMode.Interpolate) Then Return
      Me.RecordUndoEvent("Trim Interpolate")
      Me.m_mode = TrimMode.Interpolate
      Me.ExpireSolution(True)
    End Sub

    Public Overrides Function Write(ByVal writer As GH_IO.Serialization.GH_IWriter) As Boolean
      ' Stored as an integer under TrimMode, the key Read looks for.
      writer.SetInt32("TrimMode", CType(Me.m_mode, Int32))
      Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(ByVal reader As GH_IO.Serialization.GH_IReader) As Boolean
      ' Preset to TrimFromEnd so files without the key load with the constructor default; the
      ' integer is then cast to the enum without a range check.
      Dim mode As Integer = CType(TrimMode.TrimFromEnd, Int32)
      reader.TryGetInt32("TrimMode", mode)
      Me.m_mode = CType(mode, TrimMode)
      Return MyBase.Read(reader)
    End Function

  End Class
End Namespace
