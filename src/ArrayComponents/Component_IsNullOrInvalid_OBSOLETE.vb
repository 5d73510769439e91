' Computes null and invalid flags for every item of a whole data tree in one pass, and writes them
' straight into the output parameters' volatile data instead of going through DA. The tree-access
' input makes SolveInstance run once for the whole tree. Each input branch gives one branch at the
' same path in each output, with one flag per item in the same order. Hidden exposure keeps it off
' the toolbar.
Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
  Public Class Component_IsNullOrInvalid_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Null Item", "Null", "Test a data item for null or invalidity", "Sets", "List")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Items", "I", "Items to test", GH_ParamAccess.tree)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddBooleanParameter("Null Flags", "N", "True if item is Null", GH_ParamAccess.item)
      pManager.AddBooleanParameter("Invalid Flags", "X", "True if item is Invalid", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
      ' Gap logic is turned off for this solve, because the outputs are filled by hand below.
      DA.DisableGapLogic()

      Dim Values As GH_Structure(Of IGH_Goo) = Nothing
      DA.GetDataTree(0, Values)

      Dim OutNulls As GH_Structure(Of GH_Boolean) = Params.Output(0).VolatileData
      Dim OutInvalids As GH_Structure(Of GH_Boolean) = Params.Output(1).VolatileData
      ' Both outputs are cleared first so that flags from an earlier solution are not added to.
      OutNulls.Clear()
      OutInvalids.Clear()

      For i As Integer = 0 To Values.PathCount - 1
        Dim p As GH_Path = Values.Path(i)
        Dim list As List(Of IGH_Goo) = Values.Branch(p)
        Dim bools_null As New List(Of GH_Boolean)(list.Count)
        Dim bools_valid As New List(Of GH_Boolean)(list.Count)

        ' Example: a branch holding a valid item, a null and an invalid item gives N = False,
        ' True, False and X = False, True, True.
        For j As Integer = 0 To list.Count - 1
          If (list(j) Is Nothing) Then
            bools_null.Add(New GH_Boolean(True))
            bools_valid.Add(New GH_Boolean(True))
          Else
            bools_null.Add(New GH_Boolean(False))
            bools_valid.Add(New GH_Boolean(Not list(j).IsValid))
          End If
        Next

        OutNulls.AppendRange(bools_null, p)
        OutInvalids.AppendRange(bools_valid, p)
      Next
    End Sub

#Region "Appearance & Internals"
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.IsNull_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New System.Guid("{66FBAAE1-0FCF-4dbf-BCBA-4395D8F6A3E6}")
      End Get
    End Property

#End Region
  End Class
End Namespace
