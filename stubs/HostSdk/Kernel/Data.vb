' Stand-in for the host SDK: data trees, written from this project's calls.
Imports Grasshopper.Kernel.Types

Namespace Grasshopper.Kernel.Data
  ''' <summary>The address of a branch in a data tree, printed as {0;1}.</summary>
  Public Class GH_Path
    Implements IComparable(Of GH_Path)

    Private ReadOnly m_indices As Integer()

    Public Sub New(ParamArray indices As Integer())
      m_indices = CType(indices.Clone(), Integer())
    End Sub

    Public ReadOnly Property Indices As Integer()
      Get
        Return CType(m_indices.Clone(), Integer())
      End Get
    End Property

    Public ReadOnly Property Length As Integer
      Get
        Return m_indices.Length
      End Get
    End Property

    Public Function AppendElement(index As Integer) As GH_Path
      Return New GH_Path(m_indices.Concat({index}).ToArray())
    End Function

    Public Function PrependElement(index As Integer) As GH_Path
      Return New GH_Path({index}.Concat(m_indices).ToArray())
    End Function

    Public Overrides Function ToString() As String
      Return "{" & String.Join(";", m_indices) & "}"
    End Function

    ''' <summary>Reads the text form {0;1}; False where it does not parse.</summary>
    Public Shared Function TryParse(text As String, ByRef path As GH_Path) As Boolean
      text = text.Trim()
      If Not text.StartsWith("{") OrElse Not text.EndsWith("}") Then Return False
      Dim parts = text.Substring(1, text.Length - 2).Split(";"c)
      Dim indices(parts.Length - 1) As Integer
      For i As Integer = 0 To parts.Length - 1
        If Not Integer.TryParse(parts(i).Trim(), indices(i)) Then Return False
      Next
      path = New GH_Path(indices)
      Return True
    End Function

    Public Function CompareTo(other As GH_Path) As Integer Implements IComparable(Of GH_Path).CompareTo
      For i As Integer = 0 To Math.Min(m_indices.Length, other.m_indices.Length) - 1
        If m_indices(i) <> other.m_indices(i) Then Return m_indices(i).CompareTo(other.m_indices(i))
      Next
      Return m_indices.Length.CompareTo(other.m_indices.Length)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
      Return TypeOf obj Is GH_Path AndAlso CompareTo(DirectCast(obj, GH_Path)) = 0
    End Function

    Public Overrides Function GetHashCode() As Integer
      Return ToString().GetHashCode()
    End Function
  End Class

  Public Interface IGH_Structure
    ReadOnly Property PathCount As Integer
    ReadOnly Property DataCount As Integer
    ReadOnly Property Paths As IList(Of GH_Path)
    Function Branch(index As Integer) As IList
    Function EnsurePath(path As GH_Path) As IList
    Sub Clear()
  End Interface

  ''' <summary>A data tree: lists of T, each at a path, kept sorted by path.</summary>
  Public Class GH_Structure(Of T As IGH_Goo)
    Implements IGH_Structure

    Private ReadOnly m_data As New SortedList(Of GH_Path, List(Of T))

    Public Sub New()
    End Sub

    Public ReadOnly Property PathCount As Integer Implements IGH_Structure.PathCount
      Get
        Return m_data.Count
      End Get
    End Property

    Public ReadOnly Property DataCount As Integer Implements IGH_Structure.DataCount
      Get
        Return m_data.Values.Sum(Function(b) b.Count)
      End Get
    End Property

    Public ReadOnly Property Paths As IList(Of GH_Path) Implements IGH_Structure.Paths
      Get
        Return m_data.Keys
      End Get
    End Property

    Public ReadOnly Property Branches As IList(Of List(Of T))
      Get
        Return m_data.Values
      End Get
    End Property

    Public Function Branch(index As Integer) As List(Of T)
      Return m_data.Values(index)
    End Function

    ''' <summary>The branch at a path; Nothing where there is none.</summary>
    Public Function Branch(path As GH_Path) As List(Of T)
      Dim list As List(Of T) = Nothing
      m_data.TryGetValue(path, list)
      Return list
    End Function

    Public Function DataList(path As GH_Path) As List(Of T)
      Return Branch(path)
    End Function

    Public Function Path(index As Integer) As GH_Path
      Return m_data.Keys(index)
    End Function

    Public Function PathExists(path As GH_Path) As Boolean
      Return m_data.ContainsKey(path)
    End Function

    Private Function IGH_Structure_Branch(index As Integer) As IList Implements IGH_Structure.Branch
      Return Branch(index)
    End Function

    Public Function EnsurePath(path As GH_Path) As List(Of T)
      Dim list As List(Of T) = Nothing
      If Not m_data.TryGetValue(path, list) Then
        list = New List(Of T)
        m_data.Add(path, list)
      End If
      Return list
    End Function

    Private Function IGH_Structure_EnsurePath(path As GH_Path) As IList Implements IGH_Structure.EnsurePath
      Return EnsurePath(path)
    End Function

    Public Sub Append(data As T, path As GH_Path)
      EnsurePath(path).Add(data)
    End Sub

    ''' <summary>Appends to the last branch, or to {0} in an empty tree.</summary>
    Public Sub Append(data As T)
      Append(data, If(m_data.Count = 0, New GH_Path(0), m_data.Keys(m_data.Count - 1)))
    End Sub

    Public Sub AppendRange(data As IEnumerable(Of T), path As GH_Path)
      EnsurePath(path).AddRange(data)
    End Sub

    ''' <summary>Appends the branches of another tree at their own paths.</summary>
    Public Sub MergeStructure(other As GH_Structure(Of T))
      For b As Integer = 0 To other.PathCount - 1
        AppendRange(other.Branch(b), other.Paths(b))
      Next
    End Sub

    ''' <summary>The first item, or the first that is not Nothing.</summary>
    Public Function FirstItem(ignoreNulls As Boolean) As T
      Return FlattenData().FirstOrDefault(Function(x) Not ignoreNulls OrElse x IsNot Nothing)
    End Function

    Public Function FlattenData() As List(Of T)
      Return m_data.Values.SelectMany(Function(b) b).ToList()
    End Function

    Public Sub Clear() Implements IGH_Structure.Clear
      m_data.Clear()
    End Sub

    Public Overrides Function ToString() As String
      Return String.Format("Tree (Paths={0}, Data={1})", PathCount, DataCount)
    End Function
  End Class
End Namespace
