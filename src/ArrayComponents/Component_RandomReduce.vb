' Randomly drops R items from a generic list by giving each index a random key from a seeded
' generator, sorting the indices by those keys, and keeping the first Count−R of them. The
' survivors come out in that shuffled order, not in their original order. A reduction of zero
' passes the list through untouched and a negative one raises an error. A reduction equal to or
' larger than the list gives no output. The same list and seed pick the same items on every solve.
Imports System.Collections.Generic

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
  Public Class Component_RandomReduce
    Inherits GH_Component
    Implements IGH_InitCodeAware

    Public Sub New()
      MyBase.New("Random Reduce", "Reduce", "Randomly remove N items from a list", "Sets", "Sequence")
    End Sub

    ''' <summary>
    ''' Init code typed when the component is placed goes to input 1, the Reduction count.
    ''' </summary>
    Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
      Me.AssignInitCodeToInputParameter(1, code)
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.primary Or GH_Exposure.obscure
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As Drawing.Bitmap
      Get
        Return My.Resources.RandomReduce_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{455925FD-23FF-4e57-A0E7-913A4165E659}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("List", "L", "List to reduce", GH_ParamAccess.list)
      pManager.AddIntegerParameter("Reduction", "R", "Number of items to remove", GH_ParamAccess.item)
      pManager.AddIntegerParameter("Seed", "S", "Random Generator Seed value", GH_ParamAccess.item, 1)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("List", "L", "Reduced list", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim list As New List(Of Types.IGH_Goo)
      If Not DA.GetDataList(Of Types.IGH_Goo)(0, list) Then Return

      Dim R As Integer
      If Not DA.GetData(Of Integer)(1, R) Then Return

      Dim S As Integer
      If Not DA.GetData(Of Integer)(2, S) Then Return

      If R < 0 Then
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Reduction number cannot be negative")
        Return
      End If

      ' Extract the reduction
      If R = 0 Then
        DA.SetDataList(0, list)
        Return
      End If

      ' max is how many items survive. For example, 5 items with R = 2 keep 3, while R = 5 or more
      ' leaves max at zero or below and the solve ends with the output empty.
      Dim max As Integer = list.Count - R
      If max <= 0 Then Return

      Dim rnd As New Random(S)
      ' Each index gets a random key, and sorting the keys carries the indices along with them.
      ' This yields a random permutation of 0 to Count−1, whose first max entries pick the kept
      ' items.
      Dim sortKeys(list.Count - 1) As Integer
      Dim indices(list.Count - 1) As Integer
      For i As Integer = 0 To list.Count - 1
        sortKeys(i) = rnd.Next()
        indices(i) = i
      Next

      Array.Sort(sortKeys, indices)

      Dim result As New List(Of Types.IGH_Goo)(max)
      For i As Integer = 0 To max - 1
        result.Add(list(indices(i)))
      Next
      DA.SetDataList(0, result)

    End Sub
  End Class
End Namespace
