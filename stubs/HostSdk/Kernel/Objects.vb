' Stand-in for the host SDK: document objects, parameters and their interfaces, written from this project's calls.
Imports System.Drawing
Imports System.Windows.Forms
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Namespace Grasshopper.Kernel
  <Flags>
  Public Enum GH_Exposure
    primary = 2
    secondary = 4
    tertiary = 8
    quarternary = 16
    senary = 64
    septenary = 128
    obscure = 65536
    hidden = -1
  End Enum

  Public Enum GH_ParamAccess
    item
    list
    tree
  End Enum

  Public Enum GH_RuntimeMessageLevel
    Blank
    Remark
    Warning
    [Error]
  End Enum

  Public Interface IGH_InstanceDescription
    Property Name As String
    Property NickName As String
    Property Description As String
  End Interface

  Public Interface IGH_DocumentObject
    Inherits IGH_InstanceDescription
    ReadOnly Property ComponentGuid As Guid
    ReadOnly Property Exposure As GH_Exposure
    Event ObjectChanged As GH_ObjectChangedEventHandler
    Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
    Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
    Function AppendMenuItems(menu As Windows.Forms.ToolStripDropDown) As Boolean
    Property Attributes As IGH_Attributes
    Sub CreateAttributes()
    Function OnPingDocument() As GH_Document
  End Interface

  Public Interface IGH_ActiveObject
    Inherits IGH_DocumentObject
    Property MutableNickName As Boolean
    Property Locked As Boolean
    ReadOnly Property RuntimeMessageLevel As GH_RuntimeMessageLevel
    Sub AddRuntimeMessage(level As GH_RuntimeMessageLevel, text As String)
    Function RuntimeMessages(level As GH_RuntimeMessageLevel) As IList(Of String)
    Sub CollectData()
    Sub ComputeData()
    Sub ExpireSolution(recompute As Boolean)
  End Interface

  Public Interface IGH_Param
    Inherits IGH_ActiveObject
    Property Access As GH_ParamAccess
    Property [Optional] As Boolean
    ReadOnly Property VolatileData As IGH_Structure
    ReadOnly Property Sources As IList(Of IGH_Param)
    ReadOnly Property SourceCount As Integer
    ReadOnly Property Type As System.Type
    Sub AddSource(source As IGH_Param)
  End Interface

  ''' <summary>What the solver needs of a parameter without knowing its data type.</summary>
  Friend Interface IGH_ParamData
    Sub SetPersistentData(ParamArray values As Object())
    Sub AppendVolatile(data As Object, path As GH_Path)
    Sub TakeOver(other As IGH_Param)
    ReadOnly Property PersistentTree As IGH_Structure
  End Interface

  Public Class GH_InstanceDescription
    Implements IGH_InstanceDescription

    Public Sub New(name As String, nickname As String, description As String, category As String, subCategory As String)
      Me.Name = name : Me.NickName = nickname : Me.Description = description
      Me.Category = category : Me.SubCategory = subCategory
    End Sub

    Public Property Name As String Implements IGH_InstanceDescription.Name
    Public Overridable Property NickName As String Implements IGH_InstanceDescription.NickName
    Public Property Description As String Implements IGH_InstanceDescription.Description
    Public Property Category As String
    Public Property SubCategory As String
  End Class

  Public MustInherit Class GH_DocumentObject
    Inherits GH_InstanceDescription
    Implements IGH_DocumentObject

    Protected Sub New(name As String, nickname As String, description As String, category As String, subCategory As String)
      MyBase.New(name, nickname, description, category, subCategory)
    End Sub

    Public MustOverride ReadOnly Property ComponentGuid As Guid Implements IGH_DocumentObject.ComponentGuid

    Public Overridable ReadOnly Property Exposure As GH_Exposure Implements IGH_DocumentObject.Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Protected Overridable ReadOnly Property Icon As Bitmap
      Get
        Return Nothing
      End Get
    End Property

    Protected Overridable ReadOnly Property HelpDescription As String
      Get
        Return Description
      End Get
    End Property

    Public ReadOnly Property Icon_24x24 As Bitmap
      Get
        Return Icon
      End Get
    End Property

    Public Event ObjectChanged As GH_ObjectChangedEventHandler Implements IGH_DocumentObject.ObjectChanged

    ''' <summary>Raises ObjectChanged when the nickname really changes.</summary>
    Public Overrides Property NickName As String
      Get
        Return MyBase.NickName
      End Get
      Set(value As String)
        If value = MyBase.NickName Then Return
        MyBase.NickName = value
        OnObjectChanged(GH_ObjectEventType.NickName)
      End Set
    End Property

    Protected m_attributes As IGH_Attributes
    Friend m_document As GH_Document

    ''' <summary>Nothing until the object is placed on a canvas (CreateAttributes).</summary>
    Public Property Attributes As IGH_Attributes Implements IGH_DocumentObject.Attributes
      Get
        Return m_attributes
      End Get
      Set(value As IGH_Attributes)
        m_attributes = value
      End Set
    End Property

    Public Overridable Sub CreateAttributes() Implements IGH_DocumentObject.CreateAttributes
      m_attributes = New GH_Attributes(Of IGH_DocumentObject)(Me)
    End Sub

    ''' <summary>The document the object is placed in; Nothing for a loose object.</summary>
    Public Function OnPingDocument() As GH_Document Implements IGH_DocumentObject.OnPingDocument
      Return m_document
    End Function

    ''' <summary>The host saves a backup of the document here; the stand-in keeps none.</summary>
    Public Sub TriggerAutoSave()
    End Sub

    ''' <summary>Drops the cached icon so that it is drawn anew; the stand-in caches none.</summary>
    Public Sub DestroyIconCache()
    End Sub

    Protected Sub OnObjectChanged(type As GH_ObjectEventType)
      RaiseEvent ObjectChanged(Me, New GH_ObjectChangedEventArgs(type))
    End Sub

    ''' <summary>Stores the object's settings in a chunk, as a saved file does: here its
    ''' attributes, where it has them.</summary>
    Public Overridable Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean Implements IGH_DocumentObject.Write
      If m_attributes Is Nothing Then Return True
      writer.SetBoolean("Attributes", True)
      Return m_attributes.Write(writer)
    End Function

    ''' <summary>Restores the attributes where the chunk holds them, creating them first.</summary>
    Public Overridable Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean Implements IGH_DocumentObject.Read
      If Not reader.ItemExists("Attributes") Then Return True
      If m_attributes Is Nothing Then CreateAttributes()
      Return m_attributes.Read(reader)
    End Function

    ''' <summary>Fills the object's context menu; False where it has none.</summary>
    Public Overridable Function AppendMenuItems(menu As ToolStripDropDown) As Boolean Implements IGH_DocumentObject.AppendMenuItems
      Return False
    End Function

    ''' <summary>The host records an undo step here; the stand-in keeps no undo history.</summary>
    Public Function RecordUndoEvent(name As String) As Guid
      Return Guid.Empty
    End Function

    Public Shared Function Menu_AppendItem(menu As ToolStripDropDown, text As String) As ToolStripMenuItem
      Return Menu_AppendItem(menu, text, Nothing, True, False)
    End Function

    Public Shared Function Menu_AppendItem(menu As ToolStripDropDown, text As String, click As EventHandler) As ToolStripMenuItem
      Return Menu_AppendItem(menu, text, click, True, False)
    End Function

    Public Shared Function Menu_AppendItem(menu As ToolStripDropDown, text As String, click As EventHandler, enabled As Boolean) As ToolStripMenuItem
      Return Menu_AppendItem(menu, text, click, enabled, False)
    End Function

    Public Shared Function Menu_AppendItem(menu As ToolStripDropDown, text As String, click As EventHandler, enabled As Boolean, checked As Boolean) As ToolStripMenuItem
      Dim item As New ToolStripMenuItem(text) With {.Enabled = enabled, .Checked = checked}
      If click IsNot Nothing Then AddHandler item.Click, click
      menu.Items.Add(item)
      Return item
    End Function

    Public Shared Sub Menu_AppendSeparator(menu As ToolStripDropDown)
      menu.Items.Add(New ToolStripSeparator())
    End Sub

    ''' <summary>The object's name at the top of its menu.</summary>
    Public Sub Menu_AppendObjectName(menu As ToolStripDropDown)
      menu.Items.Add(New ToolStripMenuItem(If(String.IsNullOrEmpty(NickName), Name, NickName)) With {.Enabled = False})
    End Sub

    Public Shared Function Menu_AppendTextItem(menu As ToolStripDropDown, text As String, keydown As GUI.GH_MenuTextBox.KeyDownEventHandler, textchanged As GUI.GH_MenuTextBox.TextChangedEventHandler, lockOnFocus As Boolean) As ToolStripTextBox
      Dim box As New ToolStripTextBox() With {.Text = text}
      Dim wrapper As New GUI.GH_MenuTextBox(box)
      If keydown IsNot Nothing Then AddHandler box.KeyDown, Sub(sender, e) keydown(wrapper, e)
      If textchanged IsNot Nothing Then AddHandler box.TextChanged, Sub(sender, e) textchanged(wrapper, box.Text)
      menu.Items.Add(box)
      Return box
    End Function
  End Class

  Public MustInherit Class GH_ActiveObject
    Inherits GH_DocumentObject
    Implements IGH_ActiveObject

    Private ReadOnly m_messages As New List(Of KeyValuePair(Of GH_RuntimeMessageLevel, String))

    Protected Sub New(name As String, nickname As String, description As String, category As String, subCategory As String)
      MyBase.New(name, nickname, description, category, subCategory)
    End Sub

    Public Property MutableNickName As Boolean = True Implements IGH_ActiveObject.MutableNickName
    Public Property Locked As Boolean Implements IGH_ActiveObject.Locked

    Public Sub AddRuntimeMessage(level As GH_RuntimeMessageLevel, text As String) Implements IGH_ActiveObject.AddRuntimeMessage
      m_messages.Add(New KeyValuePair(Of GH_RuntimeMessageLevel, String)(level, text))
    End Sub

    Public Function RuntimeMessages(level As GH_RuntimeMessageLevel) As IList(Of String) Implements IGH_ActiveObject.RuntimeMessages
      Return m_messages.Where(Function(m) m.Key = level).Select(Function(m) m.Value).ToList()
    End Function

    Public ReadOnly Property RuntimeMessageLevel As GH_RuntimeMessageLevel Implements IGH_ActiveObject.RuntimeMessageLevel
      Get
        Return If(m_messages.Count = 0, GH_RuntimeMessageLevel.Blank, m_messages.Max(Function(m) m.Key))
      End Get
    End Property

    Public Sub ClearRuntimeMessages()
      m_messages.Clear()
    End Sub

    ''' <summary>Marks the solution out of date; the runner solves again when it needs the data.</summary>
    Public Overridable Sub ExpireSolution(recompute As Boolean) Implements IGH_ActiveObject.ExpireSolution
    End Sub

    Public MustOverride Sub CollectData() Implements IGH_ActiveObject.CollectData
    Public MustOverride Sub ComputeData() Implements IGH_ActiveObject.ComputeData
  End Class

  ''' <summary>A parameter holding a tree of T: the data it collects from its sources, else the
  ''' persistent data typed into it.</summary>
  Public MustInherit Class GH_Param(Of T As IGH_Goo)
    Inherits GH_ActiveObject
    Implements IGH_Param, IGH_ParamData

    Protected m_data As New GH_Structure(Of T)
    Private ReadOnly m_persistent As New GH_Structure(Of T)
    Private ReadOnly m_sources As New List(Of IGH_Param)

    Protected Sub New(tag As GH_InstanceDescription)
      Me.New(tag.Name, tag.NickName, tag.Description, tag.Category, tag.SubCategory, GH_ParamAccess.item)
    End Sub

    Protected Sub New(name As String, nickname As String, description As String, category As String, subCategory As String, access As GH_ParamAccess)
      MyBase.New(name, nickname, description, category, subCategory)
      Me.Access = access
    End Sub

    ''' <summary>
    ''' Returns the GUID that .NET assigns to the type, whereas each of the host's parameter classes
    ''' returns a fixed id of its own.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return Me.GetType().GUID
      End Get
    End Property

    Public Property Access As GH_ParamAccess Implements IGH_Param.Access
    Public Property [Optional] As Boolean Implements IGH_Param.Optional

    Public ReadOnly Property Type As System.Type Implements IGH_Param.Type
      Get
        Return GetType(T)
      End Get
    End Property

    Public ReadOnly Property VolatileData As GH_Structure(Of T)
      Get
        Return m_data
      End Get
    End Property

    Private ReadOnly Property IGH_Param_VolatileData As IGH_Structure Implements IGH_Param.VolatileData
      Get
        Return m_data
      End Get
    End Property

    Public ReadOnly Property PersistentData As GH_Structure(Of T)
      Get
        Return m_persistent
      End Get
    End Property

    Private ReadOnly Property PersistentTree As IGH_Structure Implements IGH_ParamData.PersistentTree
      Get
        Return m_persistent
      End Get
    End Property

    Public ReadOnly Property Sources As IList(Of IGH_Param) Implements IGH_Param.Sources
      Get
        Return m_sources
      End Get
    End Property

    Public ReadOnly Property SourceCount As Integer Implements IGH_Param.SourceCount
      Get
        Return m_sources.Count
      End Get
    End Property

    Public Sub AddSource(source As IGH_Param) Implements IGH_Param.AddSource
      m_sources.Add(source)
      OnObjectChanged(GH_ObjectEventType.Sources)
    End Sub

    ''' <summary>Replaces the persistent data with these values, each cast to T.</summary>
    Public Sub SetPersistentData(ParamArray values As Object()) Implements IGH_ParamData.SetPersistentData
      m_persistent.Clear()
      For Each v As Object In values
        m_persistent.Append(CastItem(v), New GH_Path(0))
      Next
    End Sub

    ''' <summary>Casts one value (goo or raw) to T; Nothing and a runtime message where it fails.</summary>
    Private Function CastItem(value As Object) As T
      Dim result As T = Nothing
      If value Is Nothing Then Return result
      Dim goo As IGH_Goo = If(TypeOf value Is IGH_Goo, DirectCast(value, IGH_Goo), Nothing)
      If goo Is Nothing Then goo = GH_GooTypes.Wrap(value)
      If Not GH_GooTypes.Cast(goo, result) Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, String.Format("Data conversion failed from {0} to {1}", goo.TypeName, GetType(T).Name.Replace("GH_", "")))
      End If
      Return result
    End Function

    Private Sub AppendVolatile(data As Object, path As GH_Path) Implements IGH_ParamData.AppendVolatile
      m_data.Append(CastItem(data), path)
    End Sub

    ''' <summary>Takes over the sources and persistent data of another parameter.</summary>
    Private Sub TakeOver(other As IGH_Param) Implements IGH_ParamData.TakeOver
      m_sources.Clear()
      m_sources.AddRange(other.Sources)
      Dim tree As IGH_Structure = DirectCast(other, IGH_ParamData).PersistentTree
      m_persistent.Clear()
      For b As Integer = 0 To tree.PathCount - 1
        For Each item As Object In tree.Branch(b)
          m_persistent.Append(CastItem(item), tree.Paths(b))
        Next
      Next
    End Sub

    ''' <summary>Collects the data of the sources, each item cast to T; an unwired parameter
    ''' collects its custom data.</summary>
    Public Overrides Sub CollectData()
      ClearRuntimeMessages()
      m_data.Clear()
      If m_sources.Count = 0 Then
        CollectVolatileData_Custom()
        Return
      End If
      For Each source As IGH_Param In m_sources
        Dim tree As IGH_Structure = source.VolatileData
        For b As Integer = 0 To tree.PathCount - 1
          m_data.EnsurePath(tree.Paths(b))
          For Each item As Object In tree.Branch(b)
            AppendVolatile(item, tree.Paths(b))
          Next
        Next
      Next
    End Sub

    ''' <summary>The data of an unwired parameter: a copy of its persistent data.</summary>
    Protected Overridable Sub CollectVolatileData_Custom()
      For b As Integer = 0 To m_persistent.PathCount - 1
        m_data.AppendRange(m_persistent.Branch(b).Select(Function(g) If(g Is Nothing, g, DirectCast(g.Duplicate(), T))), m_persistent.Paths(b))
      Next
    End Sub

    Public Overrides Sub ComputeData()
    End Sub
  End Class
End Namespace

Namespace Grasshopper.Kernel.Parameters
  Public Class Param_GenericObject
    Inherits GH_Param(Of IGH_Goo)
    Public Sub New()
      MyBase.New("Data", "D", "Contains a collection of generic data", "Params", "Primitive", GH_ParamAccess.item)
    End Sub

    ''' <summary>Whether the input takes angles, so that the user may switch it to degrees.</summary>
    Public Property AngleParameter As Boolean

    ''' <summary>Whether the user switched the angle input to degrees.</summary>
    Public Property UseDegrees As Boolean
  End Class

  Public Class Param_Boolean
    Inherits GH_Param(Of GH_Boolean)
    Public Sub New()
      MyBase.New("Boolean", "Bool", "Contains a collection of boolean values", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Integer
    Inherits GH_Param(Of GH_Integer)
    Public Sub New()
      MyBase.New("Integer", "Int", "Contains a collection of integer numbers", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Number
    Inherits GH_Param(Of GH_Number)
    Public Sub New()
      MyBase.New("Number", "Num", "Contains a collection of floating point numbers", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_String
    Inherits GH_Param(Of GH_String)
    Public Sub New()
      MyBase.New("Text", "Txt", "Contains a collection of text fragments", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_StructurePath
    Inherits GH_Param(Of GH_StructurePath)
    Public Sub New()
      MyBase.New("Path", "P", "Contains a collection of data tree paths", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Time
    Inherits GH_Param(Of GH_Time)
    Public Sub New()
      MyBase.New("Time", "Time", "Contains a collection of dates and times", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Colour
    Inherits GH_Param(Of GH_Colour)
    Public Sub New()
      MyBase.New("Colour", "Col", "Contains a collection of colours", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_OGLShader
    Inherits GH_Param(Of GH_Material)
    Public Sub New()
      MyBase.New("Shader", "Shd", "Contains a collection of materials", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Culture
    Inherits GH_Param(Of GH_Culture)
    Public Sub New()
      MyBase.New("Culture", "C", "Contains a collection of cultures", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Complex
    Inherits GH_Param(Of GH_ComplexNumber)
    Public Sub New()
      MyBase.New("Complex", "C", "Contains a collection of complex numbers", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Interval
    Inherits GH_Param(Of GH_Interval)
    Public Sub New()
      MyBase.New("Domain", "Dom", "Contains a collection of one-dimensional domains", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Interval2D
    Inherits GH_Param(Of GH_Interval2D)
    Public Sub New()
      MyBase.New("Domain²", "Dom²", "Contains a collection of two-dimensional domains", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Matrix
    Inherits GH_Param(Of GH_Matrix)
    Public Sub New()
      MyBase.New("Matrix", "Mat", "Contains a collection of matrices", "Params", "Primitive", GH_ParamAccess.item)
    End Sub
  End Class

  Public Class Param_Point
    Inherits GH_Param(Of GH_Point)
    Public Sub New()
      MyBase.New("Point", "Pt", "Contains a collection of points", "Params", "Geometry", GH_ParamAccess.item)
    End Sub
  End Class
End Namespace
