' Extracts the branch at a given path from a data tree and outputs it, either under its original
' path or under a path equal to the iteration number. A Maintain Paths flag chooses between the
' two; it is toggled from the context menu, shown as the component's message, and saved with the
' document. Write and Read must stay in step on the MaintainPaths key.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Data
Imports GH_IO.Serialization

Namespace ArrayComponents
  Public Class Component_TreeBranch
    Inherits GH_Component

    public Sub New()
      MyBase.New("Tree Branch", "Branch", "Retrieve a specific branch from a data tree.", "Sets", "Tree")
      ' Sets the message at creation, so it reflects the default flag before any menu toggle or
      ' file read.
      UpdateMessage()
    End Sub

    ''' <summary>
    ''' True keeps the branch's own path in the output; False renumbers it to {iteration}.
    ''' </summary>
    Dim m_maintainPaths As Boolean = True

#Region " IO "

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Tree", "T", "Data Tree", GH_ParamAccess.tree)
      pManager.AddPathParameter("Path", "P", "Data tree branch path", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Branch", "B", "Branch at {P}", GH_ParamAccess.tree)
    End Sub

#End Region

#Region " Computing "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim Tree As GH_Structure(Of IGH_Goo) = Nothing
      If Not DA.GetDataTree(0, Tree) Then Exit Sub

      Dim Path As GH_Path = Nothing
      If Not DA.GetData(1, Path) Then Exit Sub

      Dim result As New GH_Structure(Of IGH_Goo)

      Dim targetPath As GH_Path = Path
      ' Example: with renumbering, the third solve iteration (Iteration 2), asked for {0;3}, puts
      ' the branch at {2}.
      If (Not m_maintainPaths) Then targetPath = New GH_Path(DA.Iteration)

      If (Not Tree.PathExists(Path)) Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Path {0} does not exist within this tree", Path))
        ' An empty branch is still created at the target path, so the output keeps a branch for
        ' this iteration even when the path is missing.
        result.EnsurePath(targetPath)

      Else
        result.AppendRange(Tree.DataList(Path), targetPath)
      End If

      DA.SetDataTree(0, result)
    End Sub

#End Region

#Region " GUI "

    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown)
      Dim item As ToolStripMenuItem = GH_DocumentObject.Menu_AppendItem(menu, "Maintain Paths", New EventHandler(AddressOf Menu_MaintainPathClicked), True, m_maintainPaths)
      item.ToolTipText = "When checked, outputted lists are not renumbered but rather retain their original paths"
    End Sub

    Private Sub Menu_MaintainPathClicked(ByVal sender As Object, ByVal e As EventArgs)
      ' The undo record is taken before the flag flips, so undo restores the earlier state; the
      ' solution is then expired so it recomputes with the new path mode.
      RecordUndoEvent("Maintain paths")
      m_maintainPaths = Not m_maintainPaths
      UpdateMessage()
      ExpireSolution(True)
    End Sub

    Private Sub UpdateMessage()
      If (m_maintainPaths) Then
        Me.Message = "Maintain"
      Else
        Me.Message = "Renumber"
      End If
    End Sub

#End Region

#Region " Serialisation "

    Public Overrides Function Write(ByVal writer As GH_IO.Serialization.GH_IWriter) As Boolean
      writer.SetBoolean("MaintainPaths", m_maintainPaths)
      Return MyBase.Write(writer)
    End Function

    Public Overrides Function Read(ByVal reader As GH_IO.Serialization.GH_IReader) As Boolean
      ' If the file has no MaintainPaths entry, TryGetBoolean leaves this False, so such files
      ' load in Renumber mode even though new instances start in Maintain.
      m_maintainPaths = False
      reader.TryGetBoolean("MaintainPaths", m_maintainPaths)
      UpdateMessage()
      Return MyBase.Read(reader)
    End Function

#End Region

#Region "Appearance & Internals"

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.senary + GH_Exposure.obscure
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.DataTreeBranch_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{3A710C1E-1809-4e19-8C15-82ADCE31CD62}")
      End Get
    End Property

    Protected Overrides ReadOnly Property HelpDescription() As String
      Get
        Return MyBase.Description & " Elements in a list are identified by their index. " & _
          "The first element is stored at index zero, the second element is stored at index one and so on and so forth. " & _
          "This component allows you to extract a single item from a list by index. " & _
          "<BR><BR> If Wrap equals true, then the index is always remapped (tiled) to be within the valid range of indices."
      End Get
    End Property

#End Region

  End Class
End Namespace
