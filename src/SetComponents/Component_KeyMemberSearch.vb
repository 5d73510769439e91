' Looks up a value by key. The Keys and Values inputs are parallel lists, and the Search item is
' compared against each key in order. The first key that compares equal yields the value at the
' same index. If no key matches, a remark is posted and the Result output is left unset.
Imports System
Imports System.Collections.Generic

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace SetComponents
  Public Class Component_KeyMemberSearch
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Key/Value Search", "KeySearch", "Extract an item from a collection using a key-value match", "Sets", "Sets")
    End Sub
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.FindKeyValue_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary + GH_Exposure.obscure
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{1EDCC3CF-CF84-41d4-8204-561162CFE510}")
      End Get
    End Property


    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Keys", "K", "A list of key values.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Values", "V", "A list of value data, one for each key.", GH_ParamAccess.list)
      pManager.AddGenericParameter("Search", "S", "A key value to search for", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "R", "Resulting item in the value list that matches the Search key", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim _keys As New List(Of IGH_QuickCast)
      Dim _find As IGH_QuickCast = Nothing
      Dim _values As New List(Of IGH_Goo)

      ' If any input cannot be collected, the solution ends with no output.
      If Not DA.GetDataList(Of IGH_QuickCast)(0, _keys) Then Return
      If Not DA.GetDataList(Of IGH_Goo)(1, _values) Then Return
      If Not DA.GetData(Of IGH_QuickCast)(2, _find) Then Return

      ' Keys and values pair up by position, so unequal counts leave no pairing; for example, 3
      ' keys and 2 values stop here with a warning.
      If _keys.Count <> _values.Count Then
        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "You must supply equal numbers of keys and values")
        Return
      End If

      ' With duplicate keys only the first match is used, because the method returns as soon as
      ' one is found.
      For i As Integer = 0 To _keys.Count - 1
        ' Null keys are skipped, so their paired values can never be returned.
        If _keys(i) Is Nothing Then Continue For
        ' The search item calls QC_CompareTo on each key, and a result of 0 counts as a match.
        If _find.QC_CompareTo(_keys(i)) = 0 Then
          DA.SetData(0, _values(i))
          Return
        End If
      Next

      ' Reaching this point means no key matched.
      Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Remark, String.Format("Search key [{0}] was not found", _find.ToString))
      Return
    End Sub
  End Class
End Namespace
