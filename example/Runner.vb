' The runner: loads the plug-in, places one object, wires values into its inputs, solves it and
' prints its outputs and messages, as the host would.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Drawing
Imports GH_IO.Serialization
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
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
  Private ReadOnly m_document As New GH_Document()
  Private m_render As String

  Private Sub New(out As TextWriter)
    m_out = out
  End Sub

  ''' <summary>Runs one command line; 0 on success, 1 when the object is not found or an
  ''' argument is wrong.</summary>
  Public Shared Function Execute(args As String(), out As TextWriter) As Integer
    Try
      Return New Runner(out).Run(args)
    Catch ex As Exception
      out.WriteLine(ex.Message)
      Return 1
    End Try
  End Function

  Private Function Run(args As String()) As Integer
    If args.Length = 0 Then Throw New ArgumentException("Usage: Run OBJECT [INPUT=VALUES]... [--init CODE] [--menu TEXT[=VALUE]] [--read KEY=VALUE] [--add-output INDEX] [--click X,Y] [--drag X1,Y1:X2,Y2] [--dblclick X,Y[=TEXT]] [--render FILE.png] [--degrees NICK] [--reload] [--upgrade] | --list")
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
    m_document.AddObject(obj, False)
    Dim upgrading As Boolean = False
    Dim chunk As New GH_LooseChunk("Object")
    Dim wires As New List(Of String)
    Dim i As Integer = 1
    While i < args.Length
      Dim arg = args(i)
      Dim value = If(i + 1 < args.Length, args(i + 1), Nothing)
      If arg.StartsWith("--") AndAlso arg <> "--upgrade" AndAlso arg <> "--reload" Then
        If value Is Nothing Then Throw New ArgumentException(arg & " needs a value")
        i += 1
      End If
      i += 1
      Select Case arg
        Case "--upgrade" : upgrading = True
        Case "--reload" : obj = Reload(obj)
        Case "--init" : DirectCast(obj, IGH_InitCodeAware).SetInitCode(value)
        Case "--menu" : ClickMenu(obj, value)
        Case "--dblclick" : DoubleClick(obj, value)
        Case "--click" : Mouse(obj, value, value)
        Case "--drag" : Mouse(obj, value.Split(":"c)(0), value.Split(":"c).Last())
        Case "--degrees" : Degrees(DirectCast(obj, IGH_Component), value)
        Case "--render" : m_render = value
        Case "--add-output" : AddOutput(DirectCast(obj, IGH_Component), Integer.Parse(value, CultureInfo.InvariantCulture))
        Case "--read"
          ' Every --read value goes into one chunk, which the object reads once.
          If chunk Is Nothing Then Continue While
          For k As Integer = 2 To args.Length - 1
            If args(k - 1) <> "--read" Then Continue For
            If Not args(k).Contains("=") Then Throw New ArgumentException("--read takes KEY=VALUE")
            chunk.SetItem(args(k).Substring(0, args(k).IndexOf("="c)), args(k).Substring(args(k).IndexOf("="c) + 1))
          Next
          obj.Read(chunk)
          chunk = Nothing
        Case Else
          If arg.StartsWith("--") OrElse Not arg.Contains("=") Then Throw New ArgumentException("Unknown argument: " & arg)
          wires.Add(arg)
      End Select
    End While
    For Each w In wires
      Dim at = w.IndexOf("="c)
      Wire(DirectCast(obj, IGH_Component), w.Substring(0, at), w.Substring(at + 1))
    Next
    If upgrading Then obj = Upgrade(obj)

    m_document.NewSolution()
    Print(obj)
    If m_render IsNot Nothing Then Render(obj, m_render)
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

  ''' <summary>The input with this NickName, else this Name; where several inputs share the
  ''' nickname, the one whose Name is the same text wins.</summary>
  Private Shared Function FindInput(component As IGH_Component, name As String) As IGH_Param
    Dim input = component.Params.Input.Where(Function(p) p.NickName = name).OrderBy(Function(p) If(p.Name = name, 0, 1)).FirstOrDefault()
    Return If(input, component.Params.Input.FirstOrDefault(Function(p) p.Name = name))
  End Function

  ''' <summary>Wires the values into an input from a source parameter that holds them.</summary>
  Private Sub Wire(component As IGH_Component, name As String, values As String)
    Dim input = FindInput(component, name)
    If input Is Nothing Then input = AddInput(component, name)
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
      For Each item In SplitItems(text)
        source.PersistentData.Append(ReadItem(item, input.Type Is GetType(IGH_Goo) OrElse input.Type.Assembly Is m_plugin), path)
      Next
    Next
    m_document.AddObject(source, False)
    input.AddSource(source)
  End Sub

  ''' <summary>Splits at the semicolons that stand outside braces and brackets, so that a path
  ''' such as Path:{0;1} stays one item.</summary>
  Private Shared Function SplitItems(text As String) As List(Of String)
    Dim items As New List(Of String)
    Dim depth As Integer = 0, start As Integer = 0
    For i As Integer = 0 To text.Length - 1
      Select Case text(i)
        Case "{"c, "["c : depth += 1
        Case "}"c, "]"c : depth -= 1
        Case ";"c
          If depth = 0 Then items.Add(text.Substring(start, i - start)) : start = i + 1
      End Select
    Next
    items.Add(text.Substring(start))
    Return items
  End Function

  ''' <summary>Switches an angle input to degrees, as its Degrees toggle does.</summary>
  Private Sub Degrees(component As IGH_Component, name As String)
    Dim input = TryCast(FindInput(component, name), Param_GenericObject)
    If input Is Nothing OrElse Not input.AngleParameter Then Throw New ArgumentException(String.Format("{0} has no angle input {1}", component.Name, name))
    input.UseDegrees = True
  End Sub

  ''' <summary>Adds an input to a variable-parameter component the way the host's zoom buttons
  ''' do, at the end, and names it.</summary>
  Private Function AddInput(component As IGH_Component, name As String) As IGH_Param
    Dim index = component.Params.Input.Count
    Dim param As IGH_Param = Nothing
    Dim current = TryCast(component, IGH_VariableParameterComponent)
    Dim older = TryCast(component, IGH_VarParamComponent)
    If current IsNot Nothing AndAlso current.CanInsertParameter(GH_ParameterSide.Input, index) Then
      param = current.CreateParameter(GH_ParameterSide.Input, index)
    ElseIf older IsNot Nothing AndAlso older.IsInputVariable Then
      param = older.ConstructVariable(New GH_VarParamEventArgs(GH_VarParamSide.Input, index))
    End If
    If param Is Nothing Then Throw New ArgumentException(String.Format("{0} has no input {1}; its inputs: {2}", component.Name, name, String.Join(", ", component.Params.Input.Select(Function(p) p.NickName))))
    If param.MutableNickName Then param.NickName = name
    component.Params.RegisterInputParam(param, index)
    If current IsNot Nothing Then current.VariableParameterMaintenance() Else older.ParametersModified(GH_VarParamSide.Input)
    component.Params.OnParametersChanged()
    Return param
  End Function

  ''' <summary>Inserts an output at the index, the way the host's zoom buttons do.</summary>
  Private Sub AddOutput(component As IGH_Component, index As Integer)
    Dim variable = TryCast(component, IGH_VariableParameterComponent)
    If variable Is Nothing OrElse Not variable.CanInsertParameter(GH_ParameterSide.Output, index) Then Throw New ArgumentException(String.Format("{0} takes no output at {1}", component.Name, index))
    component.Params.RegisterOutputParam(variable.CreateParameter(GH_ParameterSide.Output, index), index)
    variable.VariableParameterMaintenance()
    component.Params.OnParametersChanged()
  End Sub

  ''' <summary>Clicks a context-menu item, or types VALUE into the text box under it, or into the
  ''' dialog it opens (TEXT=VALUE).</summary>
  Private Sub ClickMenu(obj As IGH_DocumentObject, text As String)
    Dim menu As New ToolStripDropDown()
    obj.AppendMenuItems(menu)
    Dim typed As String = Nothing
    Dim item = FindMenuItem(menu.Items, text)
    If item Is Nothing AndAlso text.Contains("=") Then
      typed = text.Substring(text.IndexOf("="c) + 1)
      item = FindMenuItem(menu.Items, text.Substring(0, text.IndexOf("="c)))
    End If
    If item Is Nothing Then Throw New ArgumentException(String.Format("{0} has no menu item {1}", obj.Name, text))
    If Not item.Enabled Then Throw New ArgumentException(String.Format("The menu item {0} is disabled", item.Text))
    Dim box = item.DropDownItems.OfType(Of ToolStripTextBox)().FirstOrDefault()
    If typed Is Nothing OrElse box Is Nothing Then
      ' An item that opens a dialog gets VALUE typed into it.
      Answering(typed, AddressOf item.PerformClick)
      Return
    End If
    box.Text = typed
    GetType(ToolStripTextBox).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
  End Sub

  Private Function FindMenuItem(items As ToolStripItemCollection, text As String) As ToolStripMenuItem
    For Each item In items.OfType(Of ToolStripMenuItem)()
      If item.Text = text Then Return item
      Dim inner = FindMenuItem(item.DropDownItems, text)
      If inner IsNot Nothing Then Return inner
    Next
    Return Nothing
  End Function

  ''' <summary>The object's attributes, laid out with its pivot at 0,0.</summary>
  Private Shared Function LaidOut(obj As IGH_DocumentObject) As IGH_Attributes
    If obj.Attributes Is Nothing Then obj.CreateAttributes()
    obj.Attributes.PerformLayout()
    Return obj.Attributes
  End Function

  Private Shared Function ReadPoint(text As String) As PointF
    Dim xy = text.Split(","c)
    If xy.Length <> 2 Then Throw New ArgumentException("A point is written X,Y: " & text)
    Return New PointF(Single.Parse(xy(0), CultureInfo.InvariantCulture), Single.Parse(xy(1), CultureInfo.InvariantCulture))
  End Function

  ''' <summary>Presses the left button at one point, moves the mouse to the other in ten steps
  ''' with the button held, and releases it there (a click where the points are the same).</summary>
  Private Shared Sub Mouse(obj As IGH_DocumentObject, down As String, up As String)
    Dim attributes = LaidOut(obj)
    Dim canvas As New GH_Canvas()
    Dim a = ReadPoint(down), b = ReadPoint(up)
    attributes.RespondToMouseDown(canvas, New GH_CanvasMouseEvent(a, MouseButtons.Left))
    If a <> b Then
      For k As Integer = 1 To 10
        attributes.RespondToMouseMove(canvas, New GH_CanvasMouseEvent(New PointF(a.X + (b.X - a.X) * k / 10.0F, a.Y + (b.Y - a.Y) * k / 10.0F), MouseButtons.Left))
      Next
    End If
    attributes.RespondToMouseUp(canvas, New GH_CanvasMouseEvent(b, MouseButtons.Left))
  End Sub

  ''' <summary>Double-clicks the object at X,Y; a dialog that opens is answered (see Answering).</summary>
  Private Sub DoubleClick(obj As IGH_DocumentObject, value As String)
    Dim typed As String = Nothing
    If value.Contains("=") Then typed = value.Substring(value.IndexOf("="c) + 1) : value = value.Substring(0, value.IndexOf("="c))
    Answering(typed, Sub() LaidOut(obj).RespondToMouseDoubleClick(New GH_Canvas(), New GH_CanvasMouseEvent(ReadPoint(value), MouseButtons.Left)))
  End Sub

  ''' <summary>Runs a gesture. A modal dialog that it opens gets the typed text in its text box and
  ''' is accepted; without typed text it is cancelled.</summary>
  Private Shared Sub Answering(typed As String, gesture As Action)
    Dim answer As EventHandler = Nothing
    answer = Sub()
               Dim dialog = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Modal)
               If dialog Is Nothing Then Return
               RemoveHandler Application.Idle, answer
               Dim box = Descendants(dialog).OfType(Of TextBox)().FirstOrDefault()
               If typed IsNot Nothing AndAlso box IsNot Nothing Then box.Text = typed
               dialog.DialogResult = If(typed Is Nothing, DialogResult.Cancel, DialogResult.OK)
             End Sub
    AddHandler Application.Idle, answer
    gesture()
    RemoveHandler Application.Idle, answer
  End Sub

  Private Shared Iterator Function Descendants(control As Control) As IEnumerable(Of Control)
    For Each child As Control In control.Controls
      Yield child
      For Each inner In Descendants(child)
        Yield inner
      Next
    Next
  End Function

  ''' <summary>Lays the object out and draws it into a PNG file.</summary>
  Private Sub Render(obj As IGH_DocumentObject, file As String)
    Dim bounds = LaidOut(obj).Bounds
    Using bitmap As New Bitmap(CInt(bounds.Width) + 20, CInt(bounds.Height) + 40), g = Graphics.FromImage(bitmap)
      g.Clear(Color.White)
      g.TranslateTransform(10 - bounds.X, 10 - bounds.Y)
      Dim canvas As New GH_Canvas(g)
      obj.Attributes.RenderToCanvas(canvas, GH_CanvasChannel.Wires)
      obj.Attributes.RenderToCanvas(canvas, GH_CanvasChannel.Objects)
      bitmap.Save(file, Imaging.ImageFormat.Png)
    End Using
    m_out.WriteLine(String.Format(CultureInfo.InvariantCulture, "Rendered {0}: bounds {1},{2} {3}x{4}", file, bounds.X, bounds.Y, bounds.Width, bounds.Height))
  End Sub

  ''' <summary>Saves the object and opens it again: Write, then Read into a fresh instance.</summary>
  Private Function Reload(obj As IGH_DocumentObject) As IGH_DocumentObject
    Dim chunk As New GH_LooseChunk("Object")
    obj.Write(chunk)
    Dim fresh = DirectCast(Activator.CreateInstance(obj.GetType()), IGH_DocumentObject)
    fresh.Read(chunk)
    m_document.RemoveObject(obj, False)
    m_document.AddObject(fresh, False)
    Return fresh
  End Function

  ''' <summary>One item: a TypeName: prefix casts through that type; items for a generic input
  ''' (or one of the plug-in's own data types) are read as Integer, Number or Boolean where they
  ''' parse, else Text.</summary>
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
      Dim result = upgrader.Upgrade(obj, m_document)
      If result Is Nothing Then Throw New ArgumentException("The upgrade of " & obj.Name & " failed")
      m_document.RemoveObject(obj, False)
      m_document.AddObject(result, False)
      m_out.WriteLine("Upgraded to {0}", ClassName(result))
      Return result
    Next
    Throw New ArgumentException("No upgrade exists for " & ClassName(obj))
  End Function

  ''' <summary>Prints the outputs (a parameter object: its own data), the runtime messages of the
  ''' inputs, the outputs and the object, and the Message.</summary>
  Private Sub Print(obj As IGH_DocumentObject)
    Dim component = TryCast(obj, GH_Component)
    Dim outputs = If(component Is Nothing, {DirectCast(obj, IGH_Param)}.ToList(), component.Params.Output)
    For Each p In outputs
      m_out.WriteLine("{0} ({1})", p.Name, p.NickName)
      Dim tree = p.VolatileData
      For b As Integer = 0 To tree.PathCount - 1
        m_out.WriteLine("  " & tree.Paths(b).ToString())
        For Each item As Object In tree.Branch(b)
          m_out.WriteLine("    " & If(item Is Nothing, "<null>", item.ToString()))
        Next
      Next
    Next
    Dim sources = If(component Is Nothing, {DirectCast(obj, IGH_ActiveObject)}, component.Params.Input.Concat(component.Params.Output).Cast(Of IGH_ActiveObject)().Concat({component}))
    For Each o As IGH_ActiveObject In sources
      For Each level In {GH_RuntimeMessageLevel.Error, GH_RuntimeMessageLevel.Warning, GH_RuntimeMessageLevel.Remark}
        For Each message In o.RuntimeMessages(level)
          m_out.WriteLine("{0}: {1}", level, message)
        Next
      Next
    Next
    If component IsNot Nothing AndAlso Not String.IsNullOrEmpty(component.Message) Then m_out.WriteLine("Message: " & component.Message)
  End Sub
End Class
