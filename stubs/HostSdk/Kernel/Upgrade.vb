' Stand-in for the host SDK: documents and component upgrades, written from this project's calls.
Namespace Grasshopper.Kernel
  Public Class GH_Document
  End Class

  Public Interface IGH_UpgradeObject
    ReadOnly Property UpgradeFrom As Guid
    ReadOnly Property UpgradeTo As Guid
    ReadOnly Property Version As Date
    Function Upgrade(target As IGH_DocumentObject, document As GH_Document) As IGH_DocumentObject
  End Interface

  Public NotInheritable Class GH_UpgradeUtil
    ''' <summary>Creates the loaded component whose ComponentGuid is newId and hands it the old
    ''' component's wires and typed-in data, parameter by parameter, as the host keeps them. The
    ''' new component keeps as many parameters on each side as the old one had.</summary>
    Public Shared Function SwapComponents(component As IGH_Component, newId As Guid) As IGH_Component
      Dim replacement As IGH_Component = Nothing
      For Each asm As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
        Dim types As Type()
        Try
          types = asm.GetTypes()
        Catch ex As Reflection.ReflectionTypeLoadException
          Continue For
        End Try
        For Each t As Type In types
          If t.IsAbstract OrElse Not GetType(IGH_Component).IsAssignableFrom(t) OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
          Dim candidate = DirectCast(Activator.CreateInstance(t), IGH_Component)
          If candidate.ComponentGuid = newId Then replacement = candidate : Exit For
        Next
        If replacement IsNot Nothing Then Exit For
      Next
      If replacement Is Nothing Then Return Nothing
      Swap(component.Params.Input, replacement.Params.Input)
      Swap(component.Params.Output, replacement.Params.Output)
      Return replacement
    End Function

    Private Shared Sub Swap(old As List(Of IGH_Param), target As List(Of IGH_Param))
      If target.Count > old.Count Then target.RemoveRange(old.Count, target.Count - old.Count)
      For i As Integer = 0 To target.Count - 1
        DirectCast(target(i), IGH_ParamData).TakeOver(old(i))
      Next
    End Sub
  End Class
End Namespace
