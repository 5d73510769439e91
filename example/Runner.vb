' The runner: loads the plug-in, places one object, wires values into its inputs, solves it and
' prints its outputs and messages, as the host would.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Public Module Program
  Public Function Main(args As String()) As Integer
    Return Runner.Execute(args, Console.Out)
  End Function
End Module

Public NotInheritable Class Runner
  Private ReadOnly m_out As TextWriter
  Private ReadOnly m_plugin As Assembly = Assembly.Load("MathComponents")
  Private ReadOnly m_sources As New List(Of IGH_Param)

  Private Sub New(out As TextWriter)
    m_out = out
  End Sub

  ''' <summary>Runs one command line; 0 on success, 1 when the object is not found or an
  ''' argument is wrong.</summary>
  Public Shared Function Execute(args As String(), out As TextWriter) As Integer
    Try
      Return New Runner(out).Run(args)
    Catch ex As ArgumentException
      out.WriteLine(ex.Message)
      Return 1
    End Try
  End Function

  Private Function Run(args As String()) As Integer
    If args.Length = 0 Then Throw New ArgumentException("Usage: Run OBJECT [INPUT=VALUES]... [--upgrade] | --list")
    Dim objects = m_plugin.GetTypes().
      Where(Function(t) t.IsPublic AndAlso Not t.IsAbstract AndAlso GetType(IGH_DocumentObject).IsAssignableFrom(t) AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing).
      Select(Function(t) DirectCast(Activator.CreateInstance(t), IGH_DocumentObject)).ToList()
    If args(0) = "--list" Then
      For Each o In objects
        m_out.WriteLine("{0}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & "{3}", ClassName(o), o.Name, o.NickName, o.Exposure)
      Next
      Return 0
    End If

    Dim obj As IGH_DocumentObject = Find(objects, args(0))
    Dim upgrading As Boolean = False
    For Each arg As String In args.Skip(1)
      If arg = "--upgrade" Then
        upgrading = True
      ElseIf arg.Contains("=") AndAlso Not arg.StartsWith("--") Then
        Wire(DirectCast(obj, IGH_Component), arg.Substring(0, arg.IndexOf("="c)), arg.Substring(arg.IndexOf("="c) + 1))
      Else
        Throw New ArgumentException("Unknown argument: " & arg)
      End If
    Next
    If upgrading Then obj = Upgrade(obj)

    Dim component = DirectCast(obj, GH_Component)
    For Each s In m_sources
      s.CollectData()
    Next
    component.CollectData()
    component.ComputeData()
    Print(component)
    Return 0
  End Function

  Private Function ClassName(o As Object) As String
    Return o.GetType().FullName.Substring(m_plugin.GetName().Name.Length + 1)
  End Function

  ''' <summary>A class name, else a Name or NickName; hidden objects match a name only where no
  ''' visible one does.</summary>
  Private Function Find(objects As List(Of IGH_DocumentObject), key As String) As IGH_DocumentObject
    Dim hits = objects.Where(Function(o) ClassName(o) = key OrElse ClassName(o).EndsWith("." & key)).ToList()
    If hits.Count = 0 Then
      Dim named = objects.Where(Function(o) o.Name = key OrElse o.NickName = key).ToList()
      hits = named.Where(Function(o) o.Exposure <> GH_Exposure.hidden).ToList()
      If hits.Count = 0 Then hits = named
    End If
    If hits.Count = 1 Then Return hits(0)
    If hits.Count = 0 Then Throw New ArgumentException("No object is called " & key)
    Throw New ArgumentException(key & " is ambiguous: " & String.Join(", ", hits.Select(Function(o) ClassName(o))))
  End Function

  ''' <summary>Wires the values into an input from a source parameter that holds them.</summary>
  Private Sub Wire(component As IGH_Component, name As String, values As String)
    Dim input = component.Params.Input.FirstOrDefault(Function(p) p.NickName = name)
    If input Is Nothing Then input = component.Params.Input.FirstOrDefault(Function(p) p.Name = name)
    If input Is Nothing Then Throw New ArgumentException(String.Format("{0} has no input {1}", component.Name, name))
    Dim source As New Param_GenericObject()
    Dim branches = values.Split("|"c)
    For b As Integer = 0 To branches.Length - 1
      Dim text = branches(b)
      Dim path As New GH_Path(b)
      Dim m = Regex.Match(text, "^\{\d+(;\d+)*\}")
      If m.Success Then
        GH_Path.TryParse(m.Value, path)
        text = text.Substring(m.Length)
      End If
      source.PersistentData.EnsurePath(path)
      If text.Length = 0 Then Continue For
      For Each item In text.Split(";"c)
        source.PersistentData.Append(ReadItem(item, input.Type Is GetType(IGH_Goo)), path)
      Next
    Next
    input.AddSource(source)
    m_sources.Add(source)
  End Sub

  ''' <summary>One item: a TypeName: prefix casts through that type; items for a generic input
  ''' are read as Integer, Number or Boolean where they parse, else Text.</summary>
  Private Function ReadItem(text As String, generic As Boolean) As IGH_Goo
    If text = "<null>" Then Return Nothing
    Dim colon = text.IndexOf(":"c)
    If colon > 0 Then
      Dim prefix = text.Substring(0, colon)
      For Each t In GetType(IGH_Goo).Assembly.GetTypes().Concat(m_plugin.GetTypes())
        If t.IsAbstract OrElse Not GetType(IGH_Goo).IsAssignableFrom(t) OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
        Dim goo = DirectCast(Activator.CreateInstance(t), IGH_Goo)
        If goo.TypeName <> prefix Then Continue For
        If goo.CastFrom(text.Substring(colon + 1)) Then Return goo
        Throw New ArgumentException(String.Format("{0} cannot be read as {1}", text.Substring(colon + 1), prefix))
      Next
    End If
    If generic Then
      Dim i As Integer, d As Double, b As Boolean
      If Integer.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, i) Then Return New GH_Integer(i)
      If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return New GH_Number(d)
      If Boolean.TryParse(text, b) Then Return New GH_Boolean(b)
    End If
    Return New GH_String(text)
  End Function

  ''' <summary>Applies the upgrader whose UpgradeFrom is the object's guid.</summary>
  Private Function Upgrade(obj As IGH_DocumentObject) As IGH_DocumentObject
    For Each t In m_plugin.GetTypes().Where(Function(x) Not x.IsAbstract AndAlso GetType(IGH_UpgradeObject).IsAssignableFrom(x))
      Dim upgrader = DirectCast(Activator.CreateInstance(t), IGH_UpgradeObject)
      If upgrader.UpgradeFrom <> obj.ComponentGuid Then Continue For
      Dim result = upgrader.Upgrade(obj, New GH_Document())
      If result Is Nothing Then Throw New ArgumentException("The upgrade of " & obj.Name & " failed")
      m_out.WriteLine("Upgraded to {0}", ClassName(result))
      Return result
    Next
    Throw New ArgumentException("No upgrade exists for " & ClassName(obj))
  End Function

  Private Sub Print(component As GH_Component)
    For Each p In component.Params.Output
      m_out.WriteLine("{0} ({1})", p.Name, p.NickName)
      Dim tree = p.VolatileData
      For b As Integer = 0 To tree.PathCount - 1
        m_out.WriteLine("  " & tree.Paths(b).ToString())
        For Each item As Object In tree.Branch(b)
          m_out.WriteLine("    " & If(item Is Nothing, "<null>", item.ToString()))
        Next
      Next
    Next
    For Each o As IGH_ActiveObject In component.Params.Input.Cast(Of IGH_ActiveObject)().Concat({component})
      For Each level In {GH_RuntimeMessageLevel.Error, GH_RuntimeMessageLevel.Warning, GH_RuntimeMessageLevel.Remark}
        For Each message In o.RuntimeMessages(level)
          m_out.WriteLine("{0}: {1}", level, message)
        Next
      Next
    Next
    If Not String.IsNullOrEmpty(component.Message) Then m_out.WriteLine("Message: " & component.Message)
  End Sub
End Class
