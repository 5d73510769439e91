' Stand-in for the host SDK: documents and component upgrades, written from this project's calls.
Namespace Grasshopper.Kernel
  ''' <summary>The objects placed together; a solution collects and solves them in order.</summary>
  Public Class GH_Document
    Private ReadOnly m_objects As New List(Of IGH_DocumentObject)

    Public Function AddObject(obj As IGH_DocumentObject, update As Boolean) As Boolean
      m_objects.Add(obj)
      DirectCast(obj, GH_DocumentObject).m_document = Me
      If update Then NewSolution()
      Return True
    End Function

    Public Function RemoveObject(obj As IGH_DocumentObject, update As Boolean) As Boolean
      If Not m_objects.Remove(obj) Then Return False
      If update Then NewSolution()
      Return True
    End Function

    ''' <summary>Loose parameters collect their data first, then each component solves.</summary>
    Public Sub NewSolution()
      For Each obj In m_objects.OfType(Of IGH_Param)()
        obj.CollectData()
      Next
      For Each obj In m_objects.OfType(Of IGH_Component)()
        obj.CollectData()
        obj.ComputeData()
      Next
    End Sub

    Public Function CreateExpressionParser() As Expressions.GH_ExpressionParser
      Return New Expressions.GH_ExpressionParser()
    End Function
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
      SwapComponents(component, replacement)
      Return replacement
    End Function

    ''' <summary>Hands the old component's parameters to the replacement: a parameter both have
    ''' takes over the old one's wires and data, one the old component had beyond the
    ''' replacement's moves over, and one the old component lacked is removed.</summary>
    Public Shared Function SwapComponents(component As IGH_Component, replacement As IGH_Component) As Boolean
      Dim server = replacement.Params
      For Each side In {True, False}
        Dim old = If(side, component.Params.Input, component.Params.Output)
        Dim target = If(side, server.Input, server.Output)
        While target.Count > old.Count
          If side Then server.UnregisterInputParameter(target(target.Count - 1)) Else server.UnregisterOutputParameter(target(target.Count - 1))
        End While
        For i As Integer = 0 To old.Count - 1
          If i < target.Count Then
            DirectCast(target(i), IGH_ParamData).TakeOver(old(i))
          ElseIf side Then
            server.RegisterInputParam(old(i))
          Else
            server.RegisterOutputParam(old(i))
          End If
        Next
      Next
      Return True
    End Function
  End Class
End Namespace
