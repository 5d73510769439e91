' Grasshopper component that grows every non-empty input list to the length of the longest one,
' using a padding mode chosen from the context menu. SolveInstance reads all inputs and finds the
' longest count. It then writes each list to the output at the same index, padded or unchanged.
' The mode lives in m_mode, changes through the menu handlers with an undo record and a recompute,
' and is saved and loaded under the key PaddingMode. The pairing of inputs and outputs comes from
' the base class.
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
  Public Class Component_MatchListLongest
    Inherits Component_MatchListAbstract

#Region " Constructor "
    Public Sub New()
      MyBase.New("Longest List", "Long", "Grow a collection of lists to the longest length amongst them", "Sets", "List")
      ' Default for new components; Read replaces it when a saved file is loaded and falls back to
      ' this same value.
      m_mode = PaddingMode.RepeatLast
    End Sub
#End Region

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.LongestList_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
      Get
        Return Grasshopper.Kernel.GH_Exposure.quarternary Or Grasshopper.Kernel.GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{8440FD1B-B6E0-4bdb-AA93-4EC295C213E9}")
      End Get
    End Property

#Region " Padding Modes "
    ''' <summary>
    ''' The integer values are what Write stores and Read casts back, so renumbering them would
    ''' change how saved files load.
    ''' </summary>
    Private Enum PaddingMode As Integer
      None = 0
      RepeatFirst = 1
      RepeatLast = 2
      Interpolate = 3
      RepeatWrapped = 4
      RepeatFlipped = 5
    End Enum
#End Region
    Private m_mode As PaddingMode

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      ' The mode label under the component is set once per solution, on the first iteration.
      If (DA.Iteration = 0) Then
        Select Case m_mode
          Case PaddingMode.None : Me.Message = Nothing
          Case PaddingMode.RepeatFirst : Me.Message = "Repeat First"
          Case PaddingMode.RepeatLast : Me.Message = "Repeat Last"
          Case PaddingMode.Interpolate : Me.Message = "Interpolate"
          Case PaddingMode.RepeatFlipped : Me.Message = "Flip"
          Case PaddingMode.RepeatWrapped : Me.Message = "Wrap"
        End Select
      End If

      ' All lists are read before any padding because the target length depends on every input; if
      ' all are empty, nothing is written.
      Dim allLists As New List(Of List(Of Types.IGH_Goo))
      Dim longest As Integer = 0
      For i As Integer = 0 To Params.Input.Count - 1
        'Get the list.
        Dim list As New List(Of Types.IGH_Goo)() : DA.GetDataList(Of Types.IGH_Goo)(i, list)
        allLists.Add(list)

        'Keep track of longest list for later.
        longest = Math.Max(longest, list.Count)
      Next

      'All lists appear to be empty.
      If (longest = 0) Then Return

      ' Empty lists and lists already at the longest length skip padding and are written
      ' unchanged; an empty list has no item to repeat.
      For i As Integer = 0 To allLists.Count - 1
        'Current list.
        Dim list As List(Of Types.IGH_Goo) = allLists(i)

        'Pad the list if too short.
        If (list.Count > 0) AndAlso (list.Count < longest) Then
          Select Case m_mode
            Case PaddingMode.RepeatFirst
              ' Example: a, b grown to 4 becomes a, a, a, b.
              Dim padgoo As Types.IGH_Goo = list(0)
              While list.Count <> longest
                list.Insert(0, padgoo)
              End While

              DA.SetDataList(i, list)
              Continue For

            Case PaddingMode.RepeatLast
              ' Example: a, b grown to 4 becomes a, b, b, b.
              Dim padGoo As Types.IGH_Goo = list(list.Count - 1)
              While list.Count <> longest
                list.Add(padGoo)
              End While

              DA.SetDataList(i, list)
              Continue For

            Case PaddingMode.Interpolate
              Dim rebuilt As New List(Of Types.IGH_Goo)()
              For ip As Integer = 0 To longest - 1
                ' Here list.Count is at least 1 and below longest, so longest is at least 2 and
                ' the divisor is never zero.
                Dim fraction As Double = CDbl(ip) / CDbl(longest - 1)
                ' The fraction spans the first to the last item, and halves round to even.
                ' Example: 2 items grown to 5 gives 0, 0.25, 0.5, 0.75 and 1, which round to 0, 0,
                ' 0, 1 and 1, giving a, a, a, b, b; 4 items grown to 5 give a, b, c, c, d.
                Dim ix As Integer = Convert.ToInt32(fraction * CDbl(list.Count - 1))
                ' The fraction stays between 0 and 1, so these clamps only guard the index range.
                If (ix < 0) Then ix = 0
                If (ix >= list.Count) Then ix = list.Count - 1

                rebuilt.Add(list(ix))
              Next

              DA.SetDataList(i, rebuilt)
              Continue For

            Case PaddingMode.RepeatWrapped
              Dim rebuilt As New List(Of Types.IGH_Goo)()
              ' Starts at -1 so the first increment selects item 0. Example: a, b, c grown to 7
              ' gives a, b, c, a, b, c, a.
              Dim itemIndex As Integer = -1
              For ip As Integer = 0 To longest - 1
                itemIndex += 1
                If (itemIndex >= list.Count) Then itemIndex = 0
                rebuilt.Add(list(itemIndex))
              Next

              DA.SetDataList(i, rebuilt)
              Continue For

            Case PaddingMode.RepeatFlipped
              Dim rebuilt As New List(Of Types.IGH_Goo)()
              Dim itemIndex As Integer = -1
              ' Bounces between the ends without repeating the end items. Example: a, b, c grown
              ' to 7 gives a, b, c, b, a, b, c.
              Dim movingUp As Boolean = True
              For ip As Integer = 0 To longest - 1
                If movingUp Then
                  itemIndex += 1
                  ' On passing the end it steps back to the second to last item; Math.Max keeps a
                  ' one-item list at index 0.
                  If (itemIndex >= list.Count) Then itemIndex = Math.Max(list.Count - 2, 0) : movingUp = False
                Else
                  itemIndex -= 1
                  ' On passing the start it steps to the second item; Math.Min keeps a one-item
                  ' list at index 0, so that list just repeats its only item.
                  If (itemIndex < 0) Then itemIndex = Math.Min(1, list.Count - 1) : movingUp = True
                End If
                rebuilt.Add(list(itemIndex))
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
      ' Each entry is shown checked when it matches m_mode, so the menu marks the active padding.
      Dim menuRepeatFirst As ToolStripMenuItem = Menu_AppendItem(menu, "Repeat First", AddressOf Menu_RepeatFirstClicked, True, (m_mode = PaddingMode.RepeatFirst))
      Dim menuRepeatLast As ToolStripMenuItem = Menu_AppendItem(menu, "Repeat Last", AddressOf Menu_RepeatLastClicked, True, (m_mode = PaddingMode.RepeatLast))
      Dim menuInterpolate As ToolStripMenuItem = Menu_AppendItem(menu, "Interpolate", AddressOf Menu_InterpolateClicked, True, (m_mode = PaddingMode.Interpolate))
      Dim menuWrapped As ToolStripMenuItem = Menu_AppendItem(menu, "Wrap", AddressOf Menu_RepeatWrappedClicked, True, (m_mode = PaddingMode.RepeatWrapped))
      Dim menuFlipped As ToolStripMenuItem = Menu_AppendItem(menu, "Flip", AddressOf Menu_RepeatFlippedClicked, True, (m_mode = PaddingMode.RepeatFlipped))
      menuRepeatFirst.ToolTipText = "Repeat the first item in short lists."
      menuRepeatLast.ToolTipText = "Repeat the last item in short lists."
      menuInterpolate.ToolTipText = "Repeat all items in short lists."
      menuWrapped.ToolTipText = "Repeat the entire list over and over again."
      menuFlipped.ToolTipText = "Repeat the entire list back and forth."
    End Sub
    ''' <summary>
    ''' Clicking the active mode does nothing, so there is no undo record and no recompute. The undo
    ''' event is recorded before m_mode changes so undo restores the previous mode, and
    ''' ExpireSolution(True) then recomputes with the new padding. The other handlers follow the
    ''' same pattern.
    ''' </summary>
    Private Sub Menu_RepeatFirstClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = PaddingMode.RepeatFirst) Then Return
      RecordUndoEvent("Repeat First")
      Me.m_mode = PaddingMode.RepeatFirst
      ExpireSolution(True)
    End Sub
    Private Sub Menu_RepeatLastClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = PaddingMode.RepeatLast) Then Return
      RecordUndoEvent("Repeat Last")
      Me.m_mode = PaddingMode.RepeatLast
      ExpireSolution(True)
    End Sub
    Private Sub Menu_InterpolateClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = PaddingMode.Interpolate) Then Return
      RecordUndoEvent("Repeat Interpolate")
      Me.m_mode = PaddingMode.Interpolate
      ExpireSolution(True)
    End Sub
    Private Sub Menu_RepeatWrappedClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = PaddingMode.RepeatWrapped) Then Return
      RecordUndoEvent("Repeat Wrap")
      Me.m_mode = PaddingMode.RepeatWrapped
      ExpireSolution(True)
    End Sub
    Private Sub Menu_RepeatFlippedClicked(ByVal sender As Object, ByVal e As System.EventArgs)
      If (m_mode = PaddingMode.RepeatFlipped) Then Return
      RecordUndoEvent("Repeat Flip")
      Me.m_mode = PaddingMode.RepeatFlipped
      ExpireSolution(True)
    End Sub

    Public Overrides Function Write(ByVal writer As GH_IO.Serialization.GH_IWriter) As Boolean
      ' Stored as an integer under PaddingMode, the key Read looks for.
      writer.SetInt32("PaddingMode", CType(Me.m_mode, Int32))
      Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(ByVal reader As GH_IO.Serialization.GH_IReader) As Boolean
      ' Preset to RepeatLast so files without the key load with the constructor default; the
      ' integer is then cast to the enum without a range check.
      Dim mode As Integer = CType(PaddingMode.RepeatLast, Int32)
      reader.TryGetInt32("PaddingMode", mode)
      Me.m_mode = CType(mode, PaddingMode)
      Return MyBase.Read(reader)
    End Function

  End Class
  
End Namespace
