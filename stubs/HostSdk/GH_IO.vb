' Stand-in for the host SDK: the file chunks objects write their settings to, written from this project's calls.
Imports System.Globalization

Namespace GH_IO.Serialization
  ''' <summary>
  ''' The library's GH_IWriter also declares setters for other types, such as SetDouble, and indexed
  ''' overloads that take a name and an index; this stub declares only these five setters.
  ''' </summary>
  Public Interface GH_IWriter
    Sub SetInt32(name As String, value As Integer)
    Sub SetString(name As String, value As String)
    Sub SetBoolean(name As String, value As Boolean)
    Sub SetDate(name As String, value As DateTime)
    Sub SetDecimal(name As String, value As Decimal)
  End Interface

  ''' <summary>
  ''' The library's GH_IReader also declares getters such as GetDouble, indexed overloads and
  ''' further TryGet methods; this stub declares only these.
  ''' </summary>
  Public Interface GH_IReader
    Function ItemExists(name As String) As Boolean
    Function GetInt32(name As String) As Integer
    Function GetString(name As String) As String
    Function GetBoolean(name As String) As Boolean
    Function GetDate(name As String) As DateTime
    Function GetDecimal(name As String) As Decimal
    Function TryGetString(name As String, ByRef value As String) As Boolean
    Function TryGetBoolean(name As String, ByRef value As Boolean) As Boolean
    Function TryGetInt32(name As String, ByRef value As Integer) As Boolean
  End Interface

  ''' <summary>An in-memory chunk: what a writer stores, a reader reads back. Values given as
  ''' text (a chunk read from a file) convert to the type asked for.</summary>
  Public Class GH_LooseChunk
    Implements GH_IWriter, GH_IReader

    Private ReadOnly m_items As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(name As String)
      Me.Name = name
    End Sub

    Public ReadOnly Property Name As String

    Public Sub SetItem(name As String, value As Object)
      m_items(name) = value
    End Sub

    Public Sub SetInt32(name As String, value As Integer) Implements GH_IWriter.SetInt32
      SetItem(name, value)
    End Sub

    Public Sub SetString(name As String, value As String) Implements GH_IWriter.SetString
      SetItem(name, value)
    End Sub

    Public Sub SetBoolean(name As String, value As Boolean) Implements GH_IWriter.SetBoolean
      SetItem(name, value)
    End Sub

    Public Sub SetDate(name As String, value As DateTime) Implements GH_IWriter.SetDate
      SetItem(name, value)
    End Sub

    Public Sub SetDecimal(name As String, value As Decimal) Implements GH_IWriter.SetDecimal
      SetItem(name, value)
    End Sub

    Public Function GetDate(name As String) As DateTime Implements GH_IReader.GetDate
      Return GetItem(Of DateTime)(name)
    End Function

    Public Function GetDecimal(name As String) As Decimal Implements GH_IReader.GetDecimal
      Return GetItem(Of Decimal)(name)
    End Function

    Public Function ItemExists(name As String) As Boolean Implements GH_IReader.ItemExists
      Return m_items.ContainsKey(name)
    End Function

    Private Function GetItem(Of T)(name As String) As T
      Dim value As Object = Nothing
      If Not m_items.TryGetValue(name, value) Then Throw New KeyNotFoundException("The chunk holds no item called " & name)
      If TypeOf value Is T Then Return DirectCast(value, T)
      Return DirectCast(Convert.ChangeType(value, GetType(T), CultureInfo.InvariantCulture), T)
    End Function

    ''' <summary>Reads the item where it exists; False and the value untouched where not.</summary>
    Private Function TryGetItem(Of T)(name As String, ByRef value As T) As Boolean
      If Not ItemExists(name) Then Return False
      value = GetItem(Of T)(name)
      Return True
    End Function

    Public Function GetInt32(name As String) As Integer Implements GH_IReader.GetInt32
      Return GetItem(Of Integer)(name)
    End Function

    Public Function GetString(name As String) As String Implements GH_IReader.GetString
      Return GetItem(Of String)(name)
    End Function

    Public Function GetBoolean(name As String) As Boolean Implements GH_IReader.GetBoolean
      Return GetItem(Of Boolean)(name)
    End Function

    Public Function TryGetString(name As String, ByRef value As String) As Boolean Implements GH_IReader.TryGetString
      Return TryGetItem(name, value)
    End Function

    Public Function TryGetBoolean(name As String, ByRef value As Boolean) As Boolean Implements GH_IReader.TryGetBoolean
      Return TryGetItem(name, value)
    End Function

    Public Function TryGetInt32(name As String, ByRef value As Integer) As Boolean Implements GH_IReader.TryGetInt32
      Return TryGetItem(name, value)
    End Function
  End Class
End Namespace
