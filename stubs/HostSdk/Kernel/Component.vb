' Stand-in for the host SDK: components, their parameter managers and the solver, written from this project's calls.
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Namespace Grasshopper.Kernel
  Public Interface IGH_Component
    Inherits IGH_ActiveObject
    ReadOnly Property Params As GH_ComponentParamServer
  End Interface

  Public Interface IGH_PreviewObject
    Property Hidden As Boolean
  End Interface

  ''' <summary>The inputs and outputs of a component; it relays their changes as its events.</summary>
  Public Class GH_ComponentParamServer
    Implements IEnumerable(Of IGH_Param)

    Public ReadOnly Property Input As New List(Of IGH_Param)
    Public ReadOnly Property Output As New List(Of IGH_Param)

    Public Event ParameterChanged As EventHandler(Of GH_ParamServerEventArgs)
    Public Event ParameterNickNameChanged As EventHandler(Of GH_ParamServerEventArgs)
    Public Event ParameterSourcesChanged As EventHandler(Of GH_ParamServerEventArgs)

    Public Sub RegisterInputParam(param As IGH_Param)
      RegisterInputParam(param, Input.Count)
    End Sub

    Public Sub RegisterInputParam(param As IGH_Param, index As Integer)
      Input.Insert(index, param)
      AddHandler param.ObjectChanged, AddressOf ParamChanged
    End Sub

    Public Sub RegisterOutputParam(param As IGH_Param)
      RegisterOutputParam(param, Output.Count)
    End Sub

    Public Sub RegisterOutputParam(param As IGH_Param, index As Integer)
      Output.Insert(index, param)
      AddHandler param.ObjectChanged, AddressOf ParamChanged
    End Sub

    Public Function UnregisterInputParameter(param As IGH_Param) As Boolean
      RemoveHandler param.ObjectChanged, AddressOf ParamChanged
      Return Input.Remove(param)
    End Function

    Public Function UnregisterOutputParameter(param As IGH_Param) As Boolean
      RemoveHandler param.ObjectChanged, AddressOf ParamChanged
      Return Output.Remove(param)
    End Function

    ''' <summary>The inputs, then the outputs.</summary>
    Public Function GetEnumerator() As IEnumerator(Of IGH_Param) Implements IEnumerable(Of IGH_Param).GetEnumerator
      Return Input.Concat(Output).GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
      Return GetEnumerator()
    End Function

    ''' <summary>Tells the host that parameters were added or removed; it lays the object out again.</summary>
    Public Sub OnParametersChanged()
    End Sub

    Private Sub ParamChanged(sender As IGH_DocumentObject, e As GH_ObjectChangedEventArgs)
      Dim param = DirectCast(sender, IGH_Param)
      Dim index = Input.IndexOf(param)
      Dim side = If(index < 0, GH_ParameterSide.Output, GH_ParameterSide.Input)
      If index < 0 Then index = Output.IndexOf(param)
      Dim args As New GH_ParamServerEventArgs(side, index, param, e)
      RaiseEvent ParameterChanged(Me, args)
      If e.Type = GH_ObjectEventType.NickName Then RaiseEvent ParameterNickNameChanged(Me, args)
      If e.Type = GH_ObjectEventType.Sources Then RaiseEvent ParameterSourcesChanged(Me, args)
    End Sub

    ''' <summary>The first of the characters, else the first pair of them, not yet used as a nickname.</summary>
    Public Shared Function InventUniqueNickname(characters As String, existing As IEnumerable(Of String)) As String
      Dim taken As New HashSet(Of String)(existing, StringComparer.OrdinalIgnoreCase)
      For Each c As Char In characters
        If Not taken.Contains(c) Then Return c
      Next
      For Each a As Char In characters
        For Each b As Char In characters
          If Not taken.Contains(a & b) Then Return a & b
        Next
      Next
      Return characters.Substring(0, 1) & (taken.Count + 1)
    End Function

    Public Shared Function InventUniqueNickname(characters As String, existing As IEnumerable(Of IGH_Param)) As String
      Return InventUniqueNickname(characters, existing.Select(Function(p) p.NickName))
    End Function
  End Class

  Public Interface IGH_DataAccess
    ReadOnly Property Iteration As Integer
    Function GetData(Of T)(index As Integer, ByRef destination As T) As Boolean
    Function GetDataList(Of T)(index As Integer, list As List(Of T)) As Boolean
    Function GetDataTree(Of T As IGH_Goo)(index As Integer, ByRef tree As GH_Structure(Of T)) As Boolean
    Function SetData(index As Integer, data As Object) As Boolean
    Function SetDataList(index As Integer, data As IEnumerable) As Boolean
    Function SetDataTree(index As Integer, tree As IGH_Structure) As Boolean
    Function ParameterTargetPath(index As Integer) As GH_Path
    Sub DisableGapLogic()
    Sub AbortComponentSolution()
  End Interface

  Public MustInherit Class GH_Component
    Inherits GH_ActiveObject
    Implements IGH_Component, IGH_PreviewObject

    Private ReadOnly m_params As New GH_ComponentParamServer()

    Protected Sub New(name As String, nickname As String, description As String, category As String, subCategory As String)
      MyBase.New(name, nickname, description, category, subCategory)
      RegisterInputParams(New GH_InputParamManager(Me))
      RegisterOutputParams(New GH_OutputParamManager(Me))
    End Sub

    Public ReadOnly Property Params As GH_ComponentParamServer Implements IGH_Component.Params
      Get
        Return m_params
      End Get
    End Property

    Public Property Message As String

    ''' <summary>Whether the component's preview is hidden.</summary>
    Public Property Hidden As Boolean Implements IGH_PreviewObject.Hidden

    Public Overrides Sub CreateAttributes()
      m_attributes = New Attributes.GH_ComponentAttributes(Me)
    End Sub

    Private ReadOnly m_values As New SortedDictionary(Of String, Boolean)

    ''' <summary>A named setting of the component; the default where it was never set.</summary>
    Public Function GetValue(name As String, [default] As Boolean) As Boolean
      Dim value As Boolean
      Return If(m_values.TryGetValue(name, value), value, [default])
    End Function

    Public Sub SetValue(name As String, value As Boolean)
      m_values(name) = value
      ValuesChanged()
    End Sub

    ''' <summary>Called whenever a named setting is set or read back.</summary>
    Protected Overridable Sub ValuesChanged()
    End Sub

    ''' <summary>Writes the named settings, the parameter layout, each input's persistent data and
    ''' the attributes, so that Read restores them and added and removed parameters.</summary>
    Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
      writer.SetString("ValueNames", String.Join(";", m_values.Keys))
      For Each pair In m_values
        writer.SetBoolean("Value:" & pair.Key, pair.Value)
      Next
      For Each side In {"Input", "Output"}
        Dim list = If(side = "Input", m_params.Input, m_params.Output)
        writer.SetInt32(side & "Count", list.Count)
        For i As Integer = 0 To list.Count - 1
          Dim key = side & i & ":"
          writer.SetString(key & "Type", list(i).GetType().AssemblyQualifiedName)
          writer.SetString(key & "Name", list(i).Name)
          writer.SetString(key & "NickName", list(i).NickName)
          writer.SetString(key & "Description", list(i).Description)
          writer.SetInt32(key & "Access", list(i).Access)
          writer.SetBoolean(key & "Optional", list(i).Optional)
          If side = "Input" Then WriteInputData(writer, key, list(i))
        Next
      Next
      Return MyBase.Write(writer)
    End Function

    ''' <summary>Writes an input's degrees toggle and each item of its persistent data as its goo
    ''' type, its path and its text.</summary>
    Private Shared Sub WriteInputData(writer As GH_IO.Serialization.GH_IWriter, key As String, param As IGH_Param)
      If TypeOf param Is Param_GenericObject Then writer.SetBoolean(key & "Degrees", DirectCast(param, Param_GenericObject).UseDegrees)
      Dim tree As IGH_Structure = DirectCast(param, IGH_ParamData).PersistentTree
      Dim count As Integer = 0
      For b As Integer = 0 To tree.PathCount - 1
        For Each item As IGH_Goo In tree.Branch(b)
          Dim data = key & "Data" & count & ":"
          writer.SetString(data & "Path", tree.Paths(b).ToString())
          writer.SetString(data & "Type", If(item Is Nothing, String.Empty, item.GetType().AssemblyQualifiedName))
          If item IsNot Nothing Then writer.SetString(data & "Text", item.ToString())
          count += 1
        Next
      Next
      writer.SetInt32(key & "DataCount", count)
    End Sub

    ''' <summary>Restores what WriteInputData wrote: each item through its goo's CastFrom of the text.</summary>
    Private Shared Sub ReadInputData(reader As GH_IO.Serialization.GH_IReader, key As String, param As IGH_Param)
      If TypeOf param Is Param_GenericObject Then reader.TryGetBoolean(key & "Degrees", DirectCast(param, Param_GenericObject).UseDegrees)
      If Not reader.ItemExists(key & "DataCount") Then Return
      Dim tree As IGH_Structure = DirectCast(param, IGH_ParamData).PersistentTree
      tree.Clear()
      For k As Integer = 0 To reader.GetInt32(key & "DataCount") - 1
        Dim data = key & "Data" & k & ":"
        Dim path As GH_Path = Nothing
        GH_Path.TryParse(reader.GetString(data & "Path"), path)
        Dim goo As IGH_Goo = Nothing
        Dim typeName = reader.GetString(data & "Type")
        If typeName.Length > 0 Then
          goo = DirectCast(Activator.CreateInstance(Type.GetType(typeName)), IGH_Goo)
          goo.CastFrom(reader.GetString(data & "Text"))
        End If
        tree.EnsurePath(path).Add(goo)
      Next
    End Sub

    Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
      If reader.ItemExists("ValueNames") Then
        m_values.Clear()
        For Each key In reader.GetString("ValueNames").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
          m_values(key) = reader.GetBoolean("Value:" & key)
        Next
        ValuesChanged()
      End If
      For Each side In {"Input", "Output"}
        If Not reader.ItemExists(side & "Count") Then Continue For
        Dim list = If(side = "Input", m_params.Input, m_params.Output)
        Dim count = reader.GetInt32(side & "Count")
        While list.Count > count
          If side = "Input" Then m_params.UnregisterInputParameter(list(list.Count - 1)) Else m_params.UnregisterOutputParameter(list(list.Count - 1))
        End While
        For i As Integer = 0 To count - 1
          Dim key = side & i & ":"
          If i >= list.Count Then
            Dim param = DirectCast(Activator.CreateInstance(Type.GetType(reader.GetString(key & "Type"))), IGH_Param)
            If side = "Input" Then m_params.RegisterInputParam(param) Else m_params.RegisterOutputParam(param)
          End If
          list(i).Name = reader.GetString(key & "Name")
          list(i).NickName = reader.GetString(key & "NickName")
          list(i).Description = reader.GetString(key & "Description")
          list(i).Access = CType(reader.GetInt32(key & "Access"), GH_ParamAccess)
          list(i).Optional = reader.GetBoolean(key & "Optional")
          If side = "Input" Then ReadInputData(reader, key, list(i))
        Next
      Next
      Return MyBase.Read(reader)
    End Function

    Protected MustOverride Sub RegisterInputParams(pManager As GH_InputParamManager)
    Protected MustOverride Sub RegisterOutputParams(pManager As GH_OutputParamManager)
    Protected MustOverride Sub SolveInstance(DA As IGH_DataAccess)

    Protected Overridable Sub BeforeSolveInstance()
    End Sub

    ''' <summary>The component's context menu: the items the component adds.</summary>
    Public Overrides Function AppendMenuItems(menu As Windows.Forms.ToolStripDropDown) As Boolean
      AppendAdditionalComponentMenuItems(menu)
      Return True
    End Function

    Protected Overridable Sub AppendAdditionalComponentMenuItems(menu As Windows.Forms.ToolStripDropDown)
    End Sub

    ''' <summary>Gives an input the init code typed at placement as its persistent data; False
    ''' where the text does not cast to the input's type.</summary>
    Protected Function AssignInitCodeToInputParameter(index As Integer, code As String) As Boolean
      Dim param As IGH_Param = m_params.Input(index)
      Dim goo As IGH_Goo = If(GH_GooTypes.Create(param.Type), New GH_String())
      If Not goo.CastFrom(code) Then Return False
      DirectCast(param, IGH_ParamData).SetPersistentData(goo)
      Return True
    End Function

    ''' <summary>Clears the outputs; with recompute, the document the component is in solves again.</summary>
    Public Overrides Sub ExpireSolution(recompute As Boolean)
      For Each p As IGH_Param In m_params.Output
        p.VolatileData.Clear()
      Next
      If recompute AndAlso m_document IsNot Nothing Then m_document.NewSolution()
    End Sub

    Public Overrides Sub CollectData()
      For Each p As IGH_Param In m_params.Input
        p.CollectData()
      Next
    End Sub

    ''' <summary>Solves the component over its collected input data: once per item combination
    ''' (longest list), in each matched set of branches.</summary>
    Public Overrides Sub ComputeData()
      ClearRuntimeMessages()
      For Each p As IGH_Param In m_params.Output
        p.VolatileData.Clear()
      Next
      For Each p As IGH_Param In m_params.Input
        If Not p.Optional AndAlso p.VolatileData.DataCount = 0 Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, String.Format("Input parameter {0} failed to collect data", p.NickName))
          Return
        End If
      Next
      ' Only BeforeSolveInstance is called around the solve here; the host also calls
      ' AfterSolveInstance once all iterations have finished, a hook this stub does not have.
      BeforeSolveInstance()
      Dim access As New GH_SolveAccess(Me)
      Try
        access.Run(AddressOf SolveInstance)
      Catch ex As Exception
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, ex.Message)
      End Try
    End Sub

    Public MustInherit Class GH_ParamManager
      Private ReadOnly m_owner As GH_Component
      Private ReadOnly m_input As Boolean

      Friend Sub New(owner As GH_Component, input As Boolean)
        m_owner = owner : m_input = input
      End Sub

      Private ReadOnly Property Side As List(Of IGH_Param)
        Get
          Return If(m_input, m_owner.Params.Input, m_owner.Params.Output)
        End Get
      End Property

      Private Sub Register(param As IGH_Param)
        If m_input Then m_owner.Params.RegisterInputParam(param) Else m_owner.Params.RegisterOutputParam(param)
      End Sub

      Public Function AddParameter(param As IGH_Param, name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        param.Name = name : param.NickName = nickname : param.Description = description : param.Access = access
        Register(param)
        Return Side.Count - 1
      End Function

      Protected Function Add(param As IGH_Param, name As String, nickname As String, description As String, access As GH_ParamAccess, ParamArray defaults As Object()) As Integer
        If defaults.Length > 0 Then DirectCast(param, IGH_ParamData).SetPersistentData(defaults)
        Return AddParameter(param, name, nickname, description, access)
      End Function

      Default Public ReadOnly Property Param(index As Integer) As IGH_Param
        Get
          Return Side(index)
        End Get
      End Property

      Public Function AddGenericParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_GenericObject(), name, nickname, description, access)
      End Function

      Public Function AddBooleanParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Boolean(), name, nickname, description, access)
      End Function

      Public Function AddIntegerParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Integer(), name, nickname, description, access)
      End Function

      Public Function AddNumberParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Number(), name, nickname, description, access)
      End Function

      Public Function AddColourParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Colour(), name, nickname, description, access)
      End Function

      Public Function AddTimeParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Time(), name, nickname, description, access)
      End Function

      Public Function AddPathParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_StructurePath(), name, nickname, description, access)
      End Function

      Public Function AddTextParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_String(), name, nickname, description, access)
      End Function

      Public Function AddComplexNumberParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Complex(), name, nickname, description, access)
      End Function

      Public Function AddIntervalParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Interval(), name, nickname, description, access)
      End Function

      Public Function AddInterval2DParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Interval2D(), name, nickname, description, access)
      End Function

      Public Function AddMatrixParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Matrix(), name, nickname, description, access)
      End Function

      Public Function AddPointParameter(name As String, nickname As String, description As String, access As GH_ParamAccess) As Integer
        Return Add(New Param_Point(), name, nickname, description, access)
      End Function
    End Class

    ''' <summary>Registers inputs; the overloads with a default give an unwired input its persistent data.</summary>
    Public Class GH_InputParamManager
      Inherits GH_ParamManager

      Friend Sub New(owner As GH_Component)
        MyBase.New(owner, True)
      End Sub

      Public Function AddCultureParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As Globalization.CultureInfo) As Integer
        Return Add(New Param_Culture(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddBooleanParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As Boolean) As Integer
        Return Add(New Param_Boolean(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddIntegerParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As Integer) As Integer
        Return Add(New Param_Integer(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddTimeParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As DateTime) As Integer
        Return Add(New Param_Time(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddColourParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As Drawing.Color) As Integer
        Return Add(New Param_Colour(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddTextParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As String) As Integer
        Return Add(New Param_String(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddNumberParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As Double) As Integer
        Return Add(New Param_Number(), name, nickname, description, access, [default])
      End Function

      Public Overloads Function AddNumberParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, defaults As IEnumerable(Of Double)) As Integer
        Return Add(New Param_Number(), name, nickname, description, access, defaults.Cast(Of Object)().ToArray())
      End Function

      Public Overloads Function AddIntervalParameter(name As String, nickname As String, description As String, access As GH_ParamAccess, [default] As Rhino.Geometry.Interval) As Integer
        Return Add(New Param_Interval(), name, nickname, description, access, [default])
      End Function
    End Class

    Public Class GH_OutputParamManager
      Inherits GH_ParamManager

      Friend Sub New(owner As GH_Component)
        MyBase.New(owner, False)
      End Sub
    End Class
  End Class

  ''' <summary>The data access of one solution: it walks the iterations and hands each one its
  ''' input items and output target path.</summary>
  Friend Class GH_SolveAccess
    Implements IGH_DataAccess

    Private ReadOnly m_owner As GH_Component
    Private m_iteration As Integer
    Private m_branch As Integer
    Private m_item As Integer
    Private m_items As Integer
    Private m_path As GH_Path
    Private m_assigned As Boolean()
    Private m_gapLogic As Boolean
    Private m_abort As Boolean

    Friend Sub New(owner As GH_Component)
      m_owner = owner
    End Sub

    Private ReadOnly Property Inputs As List(Of IGH_Param)
      Get
        Return m_owner.Params.Input
      End Get
    End Property

    Friend Sub Run(solve As Action(Of IGH_DataAccess))
      Dim matched = Inputs.Where(Function(p) p.Access <> GH_ParamAccess.tree).ToList()
      Dim branches As Integer = Math.Max(1, matched.Select(Function(p) p.VolatileData.PathCount).DefaultIfEmpty(0).Max())
      Dim leader As IGH_Param = matched.FirstOrDefault(Function(p) p.VolatileData.PathCount = branches)
      For m_branch = 0 To branches - 1
        m_path = If(leader Is Nothing, New GH_Path(0), leader.VolatileData.Paths(m_branch))
        m_items = 1
        For Each p As IGH_Param In matched
          If p.Access = GH_ParamAccess.item Then
            Dim b As IList = CurrentBranch(p)
            If b IsNot Nothing Then m_items = Math.Max(m_items, b.Count)
          End If
        Next
        For m_item = 0 To m_items - 1
          m_assigned = New Boolean(m_owner.Params.Output.Count - 1) {}
          m_gapLogic = True
          solve(Me)
          ' Gap logic: an item output that was given nothing in this iteration gets a null.
          For o As Integer = 0 To m_assigned.Length - 1
            If m_gapLogic AndAlso Not m_assigned(o) AndAlso m_owner.Params.Output(o).Access = GH_ParamAccess.item Then Append(o, Nothing)
          Next
          m_iteration += 1
          If m_abort Then Return
        Next
      Next
    End Sub

    Public ReadOnly Property Iteration As Integer Implements IGH_DataAccess.Iteration
      Get
        Return m_iteration
      End Get
    End Property

    ''' <summary>The branch of an input matched to the current one: the last branch repeats.</summary>
    Private Function CurrentBranch(p As IGH_Param) As IList
      Dim tree As IGH_Structure = p.VolatileData
      If tree.PathCount = 0 Then Return Nothing
      Return tree.Branch(Math.Min(m_branch, tree.PathCount - 1))
    End Function

    ''' <summary>
    ''' When the cast fails, this stub just returns False; the host also adds a runtime error to the
    ''' component saying which data conversion failed.
    ''' </summary>
    Public Function GetData(Of T)(index As Integer, ByRef destination As T) As Boolean Implements IGH_DataAccess.GetData
      Dim b As IList = CurrentBranch(Inputs(index))
      If b Is Nothing OrElse b.Count = 0 Then Return False
      Dim goo = DirectCast(b(Math.Min(m_item, b.Count - 1)), IGH_Goo)
      Dim value As T = Nothing
      If Not GH_GooTypes.Cast(goo, value) Then Return False
      destination = value
      Return True
    End Function

    Public Function GetDataList(Of T)(index As Integer, list As List(Of T)) As Boolean Implements IGH_DataAccess.GetDataList
      Dim b As IList = CurrentBranch(Inputs(index))
      If b Is Nothing OrElse b.Count = 0 Then Return False
      For Each goo As IGH_Goo In b
        Dim value As T = Nothing
        If GH_GooTypes.Cast(goo, value) OrElse Not GetType(T).IsValueType Then list.Add(value)
      Next
      Return True
    End Function

    ''' <summary>The whole tree of an input, cast to T.</summary>
    Public Function GetDataTree(Of T As IGH_Goo)(index As Integer, ByRef tree As GH_Structure(Of T)) As Boolean Implements IGH_DataAccess.GetDataTree
      Dim source As IGH_Structure = Inputs(index).VolatileData
      If TypeOf source Is GH_Structure(Of T) Then tree = DirectCast(source, GH_Structure(Of T)) : Return True
      tree = New GH_Structure(Of T)
      For b As Integer = 0 To source.PathCount - 1
        Dim list = tree.EnsurePath(source.Paths(b))
        For Each goo As IGH_Goo In source.Branch(b)
          Dim value As T = Nothing
          GH_GooTypes.Cast(goo, value)
          list.Add(value)
        Next
      Next
      Return True
    End Function

    Public Function SetDataTree(index As Integer, tree As IGH_Structure) As Boolean Implements IGH_DataAccess.SetDataTree
      m_assigned(index) = True
      Dim target As IGH_Param = m_owner.Params.Output(index)
      For b As Integer = 0 To tree.PathCount - 1
        target.VolatileData.EnsurePath(tree.Paths(b))
        For Each item As Object In tree.Branch(b)
          DirectCast(target, IGH_ParamData).AppendVolatile(item, tree.Paths(b))
        Next
      Next
      Return True
    End Function

    ''' <summary>The input branch's path; for a list or tree output of a branch that runs several
    ''' iterations, with the iteration's index within the branch appended.</summary>
    Public Function ParameterTargetPath(index As Integer) As GH_Path Implements IGH_DataAccess.ParameterTargetPath
      If m_items = 1 OrElse m_owner.Params.Output(index).Access = GH_ParamAccess.item Then Return m_path
      Return m_path.AppendElement(m_item)
    End Function

    Public Sub DisableGapLogic() Implements IGH_DataAccess.DisableGapLogic
      m_gapLogic = False
    End Sub

    ''' <summary>Ends the solution after this iteration.</summary>
    Public Sub AbortComponentSolution() Implements IGH_DataAccess.AbortComponentSolution
      m_abort = True
    End Sub

    Private Sub Append(index As Integer, data As Object)
      m_assigned(index) = True
      DirectCast(m_owner.Params.Output(index), IGH_ParamData).AppendVolatile(GH_GooTypes.Wrap(data), ParameterTargetPath(index))
    End Sub

    Public Function SetData(index As Integer, data As Object) As Boolean Implements IGH_DataAccess.SetData
      Append(index, data)
      Return True
    End Function

    Public Function SetDataList(index As Integer, data As IEnumerable) As Boolean Implements IGH_DataAccess.SetDataList
      m_assigned(index) = True
      m_owner.Params.Output(index).VolatileData.EnsurePath(ParameterTargetPath(index))
      If data Is Nothing Then Return False
      For Each item As Object In data
        Append(index, item)
      Next
      Return True
    End Function
  End Class
End Namespace
