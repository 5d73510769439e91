' Repeats each item of a data list a number of times read from a cycling integer pattern, so item
' k appears stack(k mod stack.Count) times, in input order. With the default inputs A, B, C, D and
' 1, 2, 3, 4, the output is A, B, B, C, C, C, D, D, D, D.
Option Strict On

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
''' <summary>
''' Stack data entries an arbitrary number of times
''' </summary>
Public Class Component_StackData
  Inherits GH_Component

  Public Sub New()
    MyBase.New("Stack Data",
               "Stack",
               "Duplicate individual items in a list of data",
               "Sets",
               "Sequence")
  End Sub

#Region "Returns"
  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.secondary Or GH_Exposure.obscure
    End Get
  End Property
  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.Stack_24x24
    End Get
  End Property
  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{5fa4e736-0d82-4af0-97fb-30a79f4cbf41}")
    End Get
  End Property
#End Region

  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddGenericParameter("Data", "D", "Data to stack", GH_ParamAccess.list)
    pManager.AddIntegerParameter("Stack", "S", "Stacking pattern", GH_ParamAccess.list)

    ' These persistent values apply only when nothing is connected to the inputs.
    CType(pManager(0), Parameters.Param_GenericObject).SetPersistentData("A", "B", "C", "D")
    CType(pManager(1), Parameters.Param_Integer).SetPersistentData(1, 2, 3, 4)
  End Sub

  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddGenericParameter("Data", "D", "Stacked data", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

#Region "Unpack input"
    ' (0.3) Retrieve data
    Dim data As New List(Of IGH_Goo)
    If Not DA.GetDataList(0, data) Then Return
    ' An empty data list or an empty stack list ends the solution with no output. The stack check
    ' also keeps stack(i) from being read out of range.
    If data.Count = 0 Then Return

    ' (0.4) Retrieve stack
    Dim stack As New List(Of Integer)
    If Not DA.GetDataList(1, stack) Then Return
    If stack.Count = 0 Then Return
#End Region

#Region "Execute"
    ' (1.2) Generate output
    Dim output As New List(Of IGH_Goo)
    ' i starts at -1 so that the first increment inside the loop lands on pattern index 0.
    Dim i As Integer = -1, j As Integer
    For Each d In data
      ' When the pattern is shorter than the data it wraps around. Data {x,y,z} with stack {2,3}
      ' uses counts 2, 3, 2.
      i += 1 : If i >= stack.Count Then i = 0
      ' A count of zero or less makes this loop run zero times, so that item is dropped. Data
      ' {x,y,z} with stack {2,0} yields x, x, z, z.
      For j = 1 To stack(i) : output.Add(d) : Next
    Next
#End Region

#Region "Return"
    ' (2.2) Set data
    DA.SetDataList(0, output)
#End Region

  End Sub
End Class
End Namespace
