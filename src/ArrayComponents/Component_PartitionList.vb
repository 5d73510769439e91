Option Strict On

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Imports System.Linq

Namespace ArrayComponents
Public Class Component_PartitionList
  Inherits GH_Component

  Public Sub New()
    MyBase.New("Partition List",
               "Partition",
               "Partition a list into sub-lists",
               "Sets", "List")
    Me.Hidden = True
  End Sub

  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.PartitionList_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' Flagging this component as obscure
      Return GH_Exposure.primary Or GH_Exposure.obscure
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{5a93246d-2595-4c28-bc2d-90657634f92a}")
    End Get
  End Property

  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddGenericParameter("List", "L", "List to partition", GH_ParamAccess.list)
    pManager.AddIntegerParameter("Size", "S", "Size of partitions", GH_ParamAccess.list)

#Region "Defaults"
    CType(pManager(1), Parameters.Param_Integer).SetPersistentData(3, 2)
#End Region
  End Sub

  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddGenericParameter("Chunks", "C", "List chunks", GH_ParamAccess.tree)
  End Sub

  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

#Region "Unpack"
    ' (0.1) Retrieve data
    Dim iData As New List(Of IGH_Goo)
    DA.GetDataList(0, iData)

    ' (0.2) Retrieve sizes
    Dim iSize As New List(Of Integer)
    DA.GetDataList(1, iSize)

    ' Validate input
    If iData.Count = 0 Then Return
    If iSize.Count = 0 Then Return
#End Region

#Region "Avoid infinite recursion"
    ' (1.1) Measure required size
    Dim total As Integer = 0, i As Integer, s As Integer

    ' Make sure chunk sizes add up /at least/ to one
    For i = 0 To iSize.Count - 1 : If iSize(i) < 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Partial list lengths cannot be negative.")
        ' A negative size is reported as an error but treated as zero, and the solution carries
        ' on.
        iSize(i) = 0
      End If
      total += iSize(i)
    Next

    ' Total list has to be at least 1 in length
    If total = 0 Then
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "The sum-total of all partition sizes must be larger than zero")
      Return
    End If
#End Region

#Region "Execute"
    ' (1.2) Build output tree
    Dim j As Integer = -1, c As Integer = 0

    Dim data As New GH_Structure(Of IGH_Goo)
    ' Chunks become branches {path;0}, {path;1}, and so on, under the target path of input 0.
    Dim path = DA.ParameterTargetPath(0)
    Dim l As Integer = -1

    ' Sizes cycle until the list runs out. Example: 7 items with sizes {3,2} give chunks of 3, 2
    ' and 2, the last one cut short.
    While True
      ' Assign next available branch
      l += 1 : j += 1 : If j >= iSize.Count Then j = 0

      ' Verify stack size
      s = iSize(j)

      ' Insert default branch if stack size is zero.
      If s = 0 Then
        ' A zero size still takes a branch index, so branch numbers stay in step with the sizes
        ' list.
        data.EnsurePath(path.AppendElement(l))
        Continue While
      End If

      ' Calculate start / end point and verify against data size.
      Dim jStart As Integer = c
      Dim jEnd As Integer = c + s

      ' CORNER CASE : When the total number of elements (aggregated data count)
      ' reaches or exceeds the incoming data count (in other words, when we
      ' reach the end of the input list) we chop the end off the list and give
      ' back the leftovers.
      jEnd = Math.Min(jEnd, iData.Count)
      If jStart >= jEnd Then Exit While

      ' Name a new temporary array
      Dim subList As New List(Of IGH_Goo)

      ' Populate temporary list
      For i = jStart To jEnd - 1
        subList.Add(iData(i))
      Next

      ' Append sub list to tree
      data.AppendRange(subList, path.AppendElement(l))

      ' Manage counter
      c = jEnd : If c >= iData.Count Then Exit While
    End While
#End Region

#Region "Return"
    DA.SetDataTree(0, data)
#End Region

  End Sub

End Class
End Namespace
