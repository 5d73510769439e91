Imports System.Collections.Generic
Imports System.Drawing
Imports System.Math

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace FunctionComponents
''' <summary>
''' Each item gets a random integer weight near its own index, and sorting by weight reorders the
''' items, so the Jitter strength bounds how far an item can move.
''' </summary>
Public Class Component_Jitter
  Inherits GH_Component
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_Jitter" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Jitter", "Jitter", _
               "Randomly shuffles a list of values.", _
               "Sets", "Sequence")
  End Sub 'New
#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddGenericParameter("List", "L", _
                                 "Values to shuffle", GH_ParamAccess.list)
    pManager.AddNumberParameter("Jitter", "J", _
                                "Shuffling strength. (0.0 = no shuffling, 1.0 = complete shuffling)", _
                                GH_ParamAccess.item, _
                                1.0)
    pManager.AddIntegerParameter("Seed", "S", _
                                 "Seed of shuffling engine", GH_ParamAccess.item, _
                                 2)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddGenericParameter("Values", "V", _
                                 "Shuffled values", GH_ParamAccess.list)
    pManager.AddIntegerParameter("Indices", "I", _
                                 "Index map of shuffled items", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    ' Declare local variables
    Dim lst As New List(Of IGH_Goo)
    Dim res_ndx() As Integer
    Dim res_lst() As IGH_Goo
    Dim res_alp As Double = 1

    Dim lst_wgt As List(Of Double)
    Dim lst_rng As Random
    Dim seed As Integer = 0

    ' Retrieve input
    If Not DA.GetDataList(0, lst) Then Return
    If Not DA.GetData(1, res_alp) Then Return
    If Not DA.GetData(2, seed) Then Return

    ' Validate data
    If lst.Count = 0 Then Return

    ' Check if list contains exactly one entry. We might as well return early.
    If lst.Count = 1 Then
      ' A single item cannot move, so it is returned as is with the index map {0}.
      DA.SetDataList(0, lst)
      DA.SetDataList(1, New GH_Integer() {New GH_Integer(0)})
      Return
    End If

    ' Max out Alpha to 1.0
    res_alp = Min(res_alp, 1.0)

    ' Make sure Alpha is positive
    res_alp = Max(res_alp, 0.0)

    ' Create a new random dispenser.
    lst_rng = New Random(seed)

    ' Scale alpha to the length of the List
    Dim path_length As Double = res_alp * lst.Count

    ' Set up empty weight list
    lst_wgt = New List(Of Double)
    res_ndx = New Integer(lst.Count - 1) {}

    Dim i As Integer
    Dim weight As Double
    Dim min_ndx, max_ndx As Integer

    ' Assign a random number to each item in the list
    For i = 0 To lst.Count - 1
      ' Constrain the jitter borders.
      min_ndx = Convert.ToInt32(Max(i - path_length, 0.0))
      ' With strength clamped to [0, 1], the window runs from i - path_length to i + path_length,
      ' capped at 0 and the list count, with each end rounded by Convert.ToInt32. Next excludes
      ' the upper bound, so 10 items at strength 0.2 give path_length 2, and item 5 draws a weight
      ' from 3 to 6. Strength 0 gives min = max = i, Next then returns i, and the order is kept.
      max_ndx = Convert.ToInt32(Min(i + path_length, lst.Count))

      ' Generate a random weight
      weight = lst_rng.[Next](min_ndx, max_ndx)

      ' Note that we could have just as good added the
      ' non-random item index, or a random binary sorting
      ' pattern, but this way we can weigh each item with
      ' a relevant weight while still keeping the entire
      ' array pseudo-random.

      lst_wgt.Add(weight)
      ' res_ndx starts as the identity, so after sorting it gives, for each output position, the
      ' input index of the item placed there.
      res_ndx(i) = i
    Next i

    ' Create a copy of the original array.
    res_lst = lst.ToArray()

    ' Finally, sort weights, array and input indices.
    Array.Sort(lst_wgt.ToArray(), res_ndx)
    ' Array.Sort reorders its key array as well, so each sort gets its own fresh copy of the
    ' weights. With identical keys, both sorts apply the same reordering to the indices and to the
    ' items. Array.Sort is not stable, so items with equal weights have no guaranteed order.
    Array.Sort(lst_wgt.ToArray(), res_lst)

    ' Output
    DA.SetDataList(0, res_lst)
    DA.SetDataList(1, res_ndx)
  End Sub

#End Region

#Region " GH_DocumentObject Methods "

  Public Overrides ReadOnly Property Exposure() As GH_Exposure
    Get
      Return GH_Exposure.tertiary
    End Get
  End Property

  Protected Overrides ReadOnly Property Icon() As Bitmap
    Get
      Return My.Resources.Jitter_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{F02A20F6-BB49-4e3d-B155-8ED5D3C6B000}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " The input list is reordered based on random noise. Jittering is a good way to get a random set with a good distribution. The jitter parameter sets radius of the random noise. If jitter equals 0.5, then each item is allowed to reposition itself randomly to within half the span of the entire set. <BR><BR>" & vbCrLf & _
        "Input:<BR><BR>" & vbCrLf & _
        "List = {<i>A, B, C, D, E, F, G, H, I, J, K, L, M, N</i>}<BR><BR>" & vbCrLf & _
        "Small jitter value:<BR><BR>" & vbCrLf & _
        "List = {<i>A, C, B, D, G, E, F, H, K, J, M, I, N, L</i>}<BR><BR>" & vbCrLf & _
        "Large jitter value:<BR><BR>" & vbCrLf & _
        "List = {<i>D, M, K, E, A, L, H, J, B, N, C, F, G, I</i>}<BR><BR>"
    End Get
  End Property

#End Region
End Class 'Component_Jitter
End Namespace
