' Splits one colour into alpha, red, green and blue outputs, either as bytes 0 to 255 or as
' fractions 0 to 1. The mode is held in m_integers: the context menu toggles it, the Message badge
' mirrors it, and Write and Read persist it. UpdateMessage must run whenever m_integers changes
' (in the constructor, after a toggle and after reading) so that the badge matches the mode.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports System.Windows.Forms

Imports GH_IO.Serialization

Namespace ColourComponents
  Public Class Component_ColourSplitARGB
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Split ARGB", "ARGB", "Split a colour into floating point {ARGB} channels.", "Display", "Colour")
      ' m_integers starts False, so this sets the badge to the fraction range.
      UpdateMessage()
    End Sub

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddColourParameter("Colour", "C", "Input colour", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Alpha", "A", "Alpha channel", GH_ParamAccess.item)
      pManager.AddNumberParameter("Red", "R", "Red channel", GH_ParamAccess.item)
      pManager.AddNumberParameter("Green", "G", "Green channel", GH_ParamAccess.item)
      pManager.AddNumberParameter("Blue", "B", "Blue channel", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      Dim C As GH_Colour = Nothing
      If (Not DA.GetData(0, C)) Then Return

      If (Not C.IsValid) Then Return

      If (m_integers) Then
        DA.SetData(0, C.Value.A)
        DA.SetData(1, C.Value.R)
        DA.SetData(2, C.Value.G)
        DA.SetData(3, C.Value.B)
      Else
        ' Fraction mode divides each byte by 255.0, so a red of 128 reads about 0.502, while
        ' integer mode outputs 128.
        DA.SetData(0, C.Value.A / 255.0)
        DA.SetData(1, C.Value.R / 255.0)
        DA.SetData(2, C.Value.G / 255.0)
        DA.SetData(3, C.Value.B / 255.0)
      End If
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.secondary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As Guid
      Get
        Return New Guid("{350F7D03-A48F-4121-BCEE-328CFE1ED9EF}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.SplitARGB_24x24
      End Get
    End Property

#Region "Options"
    ''' <summary>
    ''' Fraction output is the default. The state belongs to each component instance and drives both
    ''' SolveInstance and the menu check mark.
    ''' </summary>
    Dim m_integers As Boolean = False

    Protected Overrides Sub AppendAdditionalComponentMenuItems(menu As ToolStripDropDown)
      MyBase.AppendAdditionalComponentMenuItems(menu)

      Dim item As ToolStripMenuItem = Menu_AppendItem(menu, "Integer Channels", AddressOf MenuIntegerChannelClicked, True, m_integers)
      item.ToolTipText = "When checked, channel values will be integers [0~255] instead of floats [0.0~1.0]"
    End Sub

    Private Sub MenuIntegerChannelClicked(sender As Object, e As EventArgs)
      ' The undo record is taken before the flip, so undoing restores the previous mode.
      RecordUndoEvent("Integer Channels")
      m_integers = Not m_integers
      UpdateMessage()
      ' Expiring the solution recomputes the outputs in the new mode.
      ExpireSolution(True)
    End Sub

    Private Sub UpdateMessage()
      If (m_integers) Then
        Message = "[0-255]"
      Else
        Message = "[0-1]"
      End If
    End Sub

    Public Overrides Function Write(writer As GH_IWriter) As Boolean
      If (m_integers) Then
        ' Only the True state is stored, so a file without the key stands for fraction mode.
        writer.SetBoolean("IntegerChannels", True)
      End If
      Return MyBase.Write(writer)
    End Function

    Public Overrides Function Read(reader As GH_IReader) As Boolean
      ' Resetting first means a missing key yields fraction mode, rather than whatever mode this
      ' instance held before the read.
      m_integers = False
      reader.TryGetBoolean("IntegerChannels", m_integers)
      UpdateMessage()
      Return MyBase.Read(reader)
    End Function
#End Region

  End Class
End Namespace
