Imports System
Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types


Namespace SetComponents
  Public Class Component_SetTripleMajority
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Set Majority", "Majority", "Determine majority member presence amongst three sets.", "Sets", "Sets")
    End Sub
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.primary + GH_Exposure.obscure
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{D4136A7B-7422-4660-9404-640474BD2725}")
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.SetMajority_24x24
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Set A", "A", "First set.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Set B", "B", "Second set.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Set C", "C", "Third set.", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "R", "Set containing all unique elements in that occur in at least two of the input sets.", GH_ParamAccess.list)
    End Sub

    ''' <summary>
    ''' Outputs each member found in at least two of A, B and C, once, in the order of its second
    ''' sighting. A = {1,2}, B = {2,3}, C = {3,4} gives {2,3}.
    ''' </summary>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim _setA As New List(Of IGH_QuickCast)
      Dim _setB As New List(Of IGH_QuickCast)
      Dim _setC As New List(Of IGH_QuickCast)


      If Not DA.GetDataList(Of IGH_QuickCast)(0, _setA) Then Return
      If Not DA.GetDataList(Of IGH_QuickCast)(1, _setB) Then Return
      If Not DA.GetDataList(Of IGH_QuickCast)(2, _setC) Then Return

      Dim _majority As List(Of IGH_QuickCast)

      ' _union holds every member seen so far. _intersect holds those already reported, which
      ' keeps duplicates out of the result.
      Dim _union As New IGH_QuickCastTable
      Dim _intersect As New IGH_QuickCastTable
      Dim _newB As New IGH_QuickCastTable
      _majority = New List(Of IGH_QuickCast)()

      For i As Integer = 0 To _setA.Count - 1
        If _setA(i) Is Nothing Then Continue For
        ' Repeats inside A are ignored, so A alone never produces a result.
        If _union.IsDefined(_setA(i)) Then Continue For
        _union.AddItem(_setA(i))
      Next

      For i As Integer = 0 To _setB.Count - 1
        If _setB(i) Is Nothing Then Continue For

        ' A B member already in _union is reported only the first time. Otherwise it joins _union
        ' after this loop, so that C can match it but a repeat inside B cannot.
        If _union.IsDefined(_setB(i)) Then
          If Not _intersect.IsDefined(_setB(i)) Then
            _intersect.AddItem(_setB(i))
            _majority.Add(_setB(i))
          End If
        Else
          _newB.AddItem(_setB(i))
        End If

      Next
      For Each x As IGH_QuickCast In _newB.Items
        _union.AddItem(x)
      Next

      For i As Integer = 0 To _setC.Count - 1
        If _setC(i) Is Nothing Then Continue For

        ' C is checked against A and B together, so a member shared only by B and C also
        ' qualifies.
        ' C's own members do not join _union, so a repeat inside C does not count either.
        If _union.IsDefined(_setC(i)) Then
          If Not _intersect.IsDefined(_setC(i)) Then
            _intersect.AddItem(_setC(i))
            _majority.Add(_setC(i))
          End If
        End If
      Next

      DA.SetDataList(0, _majority)

    End Sub
  End Class
End Namespace
