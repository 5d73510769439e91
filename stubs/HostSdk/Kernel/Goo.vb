' Stand-in for the host SDK: the data wrappers ("goo") and their casts, written from this project's calls.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports Rhino.Geometry

Namespace Grasshopper.Kernel.Types
  Public Interface IGH_Goo
    ReadOnly Property IsValid As Boolean
    ReadOnly Property IsValidWhyNot As String
    ReadOnly Property TypeName As String
    ReadOnly Property TypeDescription As String
    Function Duplicate() As IGH_Goo
    Function CastFrom(source As Object) As Boolean
    Function CastTo(Of Q)(ByRef target As Q) As Boolean
    Function ScriptVariable() As Object
  End Interface

  Public Enum GH_QuickCastType
    empty = -1
    [bool] = 0 : GH_QCT_boolean = 0
    int = 1 : GH_QCT_int = 1 : uint = 1
    num = 2 : GH_QCT_number = 2
    complex = 3
    text = 4 : GH_QCT_text = 4
    pt = 5 : point = 5 : GH_QCT_point = 5
    vec = 6 : vector = 6 : GH_QCT_vector = 6
    interval = 7 : domain = 7
    col = 8
  End Enum

  ''' <summary>Conversions between the goo types: booleans, integers, numbers and complex
  ''' numbers widen into each other, points and vectors swap, and everything becomes text.</summary>
  Public Interface IGH_QuickCast
    Function QC_Type() As GH_QuickCastType
    Function QC_Bool() As Boolean
    Function QC_Int() As Integer
    Function QC_Num() As Double
    Function QC_Complex() As Complex
    Function QC_Text() As String
    Function QC_Pt() As Point3d
    Function QC_Vec() As Vector3d
    Function QC_Interval() As Interval
    Function QC_Col() As Color
    Function QC_CompareTo(other As IGH_QuickCast) As Integer
    Function QC_Distance(other As IGH_QuickCast) As Double
  End Interface

  ''' <summary>A set of quick-cast values in the order they were added; two values are the same
  ''' member where they compare equal.</summary>
  Public Class IGH_QuickCastTable
    Private ReadOnly m_items As New List(Of IGH_QuickCast)

    Public ReadOnly Property Items As IEnumerable(Of IGH_QuickCast)
      Get
        Return m_items
      End Get
    End Property

    Public Function IsDefined(item As IGH_QuickCast) As Boolean
      Return m_items.Any(Function(x) x.QC_CompareTo(item) = 0)
    End Function

    Public Sub AddItem(item As IGH_QuickCast)
      m_items.Add(item)
    End Sub
  End Class

  Public MustInherit Class GH_Goo(Of T)
    Implements IGH_Goo

    Private m_value As T

    Public Sub New()
    End Sub

    Public Sub New(value As T)
      m_value = value
    End Sub

    Public Overridable Property Value As T
      Get
        Return m_value
      End Get
      Set(v As T)
        m_value = v
      End Set
    End Property

    ''' <summary>
    ''' The real GH_Goo(Of T) leaves IsValid abstract for each type to define. This stub counts any
    ''' value that is not Nothing as valid, so a value-type goo is always valid unless its class
    ''' overrides this.
    ''' </summary>
    Public Overridable ReadOnly Property IsValid As Boolean Implements IGH_Goo.IsValid
      Get
        Return m_value IsNot Nothing
      End Get
    End Property

    Public MustOverride ReadOnly Property TypeName As String Implements IGH_Goo.TypeName

    ''' <summary>Why the value is not valid; empty where it is.</summary>
    Public Overridable ReadOnly Property IsValidWhyNot As String Implements IGH_Goo.IsValidWhyNot
      Get
        If IsValid Then Return String.Empty
        Return String.Format("This {0} is not valid", TypeName)
      End Get
    End Property

    ''' <summary>
    ''' TypeDescription is abstract in the real GH_Goo(Of T). This stub only repeats TypeName.
    ''' </summary>
    Public Overridable ReadOnly Property TypeDescription As String Implements IGH_Goo.TypeDescription
      Get
        Return TypeName
      End Get
    End Property

    ''' <summary>
    ''' The real GH_Goo(Of T) declares Duplicate as abstract, so each real type writes its own copy.
    ''' In this stub the default is a member-wise copy, which shares a reference-type value, such as
    ''' a material or a culture, between the copy and the original. Only GH_Matrix overrides it
    ''' here.
    ''' </summary>
    Public Overridable Function Duplicate() As IGH_Goo Implements IGH_Goo.Duplicate
      Return DirectCast(MemberwiseClone(), IGH_Goo)
    End Function

    Public Overridable Function CastFrom(source As Object) As Boolean Implements IGH_Goo.CastFrom
      Return False
    End Function

    Public Overridable Function CastTo(Of Q)(ByRef target As Q) As Boolean Implements IGH_Goo.CastTo
      If Not GetType(Q).IsAssignableFrom(GetType(T)) Then Return False
      target = DirectCast(CObj(m_value), Q)
      Return True
    End Function

    Public Overridable Function ScriptVariable() As Object Implements IGH_Goo.ScriptVariable
      Return m_value
    End Function

    ''' <summary>
    ''' ToString is abstract in the real GH_Goo(Of T), so each real type prints itself. This stub's
    ''' default prints the value through the invariant culture, or "&lt;null&gt;".
    ''' </summary>
    Public Overrides Function ToString() As String
      If m_value Is Nothing Then Return "<null>"
      Return CStr(Convert.ToString(m_value, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>Goo of the same type are equal when their values are.</summary>
    Public Overrides Function Equals(obj As Object) As Boolean
      Return obj IsNot Nothing AndAlso obj.GetType() Is Me.GetType() AndAlso Object.Equals(m_value, DirectCast(obj, GH_Goo(Of T)).m_value)
    End Function

    Public Overrides Function GetHashCode() As Integer
      Return If(m_value Is Nothing, 0, m_value.GetHashCode())
    End Function
  End Class

  ''' <summary>Base of the goo types that take part in quick casts. A cast from any source goes
  ''' through the source's raw value (its ScriptVariable) and the Parse of the target type.</summary>
  Public MustInherit Class GH_QuickCastGoo(Of T)
    Inherits GH_Goo(Of T)
    Implements IGH_QuickCast

    Public Sub New()
    End Sub

    Public Sub New(value As T)
      MyBase.New(value)
    End Sub

    ''' <summary>Converts a raw value (Boolean, Integer, Double, Complex, String, Point3d, ...) to
    ''' this type's value; False where it cannot.</summary>
    Protected MustOverride Function Convert(raw As Object, ByRef result As T) As Boolean
    Public MustOverride Function QC_Type() As GH_QuickCastType Implements IGH_QuickCast.QC_Type

    Public Overrides Function CastFrom(source As Object) As Boolean
      Dim raw As Object = GH_GooTypes.Normalize(If(TypeOf source Is IGH_Goo, DirectCast(source, IGH_Goo).ScriptVariable(), source))
      If raw Is Nothing Then Return False
      Dim v As T
      If TypeOf raw Is String AndAlso GetType(T) IsNot GetType(String) Then
        raw = DirectCast(raw, String).Trim()
        Dim d As Double
        If Double.TryParse(CStr(raw), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then raw = d
      End If
      If Not Convert(raw, v) Then Return False
      Value = v
      Return True
    End Function

    Public Overrides Function CastTo(Of Q)(ByRef target As Q) As Boolean
      If MyBase.CastTo(target) Then Return True
      Dim goo As IGH_Goo = GH_GooTypes.Create(GetType(Q))
      If goo Is Nothing OrElse Not goo.CastFrom(Me) Then Return False
      target = DirectCast(If(TypeOf goo Is Q, goo, goo.ScriptVariable()), Q)
      Return True
    End Function

    Private Function Quick(Of Q)() As Q
      Dim result As Q
      If Not CastTo(result) Then Throw New InvalidCastException(String.Format("{0} cannot be converted to {1}", TypeName, GetType(Q).Name))
      Return result
    End Function

    Public Function QC_Bool() As Boolean Implements IGH_QuickCast.QC_Bool
      Return Quick(Of Boolean)()
    End Function

    Public Function QC_Int() As Integer Implements IGH_QuickCast.QC_Int
      Return Quick(Of Integer)()
    End Function

    Public Function QC_Num() As Double Implements IGH_QuickCast.QC_Num
      Return Quick(Of Double)()
    End Function

    Public Function QC_Complex() As Complex Implements IGH_QuickCast.QC_Complex
      Return Quick(Of Complex)()
    End Function

    Public Function QC_Text() As String Implements IGH_QuickCast.QC_Text
      Return ToString()
    End Function

    Public Function QC_Pt() As Point3d Implements IGH_QuickCast.QC_Pt
      Return Quick(Of Point3d)()
    End Function

    Public Function QC_Vec() As Vector3d Implements IGH_QuickCast.QC_Vec
      Return Quick(Of Vector3d)()
    End Function

    Public Function QC_Interval() As Interval Implements IGH_QuickCast.QC_Interval
      Return Quick(Of Interval)()
    End Function

    Public Function QC_Col() As Color Implements IGH_QuickCast.QC_Col
      Return Quick(Of Color)()
    End Function

    Private Shared Function Kind(t As GH_QuickCastType) As Integer
      Select Case t
        Case GH_QuickCastType.bool, GH_QuickCastType.int, GH_QuickCastType.num : Return 0
        Case GH_QuickCastType.complex : Return 1
        Case GH_QuickCastType.pt, GH_QuickCastType.vec : Return 2
        Case Else : Return 3 + t
      End Select
    End Function

    ''' <summary>Orders two values: numbers by value (an integer equals a number of the same
    ''' value), complex numbers, points and vectors, domains and colours by their parts, and
    ''' anything else, or values of different kinds, by their text.</summary>
    Public Function QC_CompareTo(other As IGH_QuickCast) As Integer Implements IGH_QuickCast.QC_CompareTo
      Dim a As Integer = Kind(QC_Type()), b As Integer = Kind(other.QC_Type())
      If a <= 1 AndAlso b <= 1 AndAlso a + b > 0 Then a = 1 : b = 1
      If a <> b Then Return String.CompareOrdinal(QC_Text(), other.QC_Text())
      Select Case QC_Type()
        Case GH_QuickCastType.bool, GH_QuickCastType.int, GH_QuickCastType.num
          Return QC_Num().CompareTo(other.QC_Num())
        Case GH_QuickCastType.complex
          Return Compare({QC_Complex().Real, QC_Complex().Imaginary}, {other.QC_Complex().Real, other.QC_Complex().Imaginary})
        Case GH_QuickCastType.pt, GH_QuickCastType.vec
          Dim p = QC_Pt(), q = other.QC_Pt()
          Return Compare({p.X, p.Y, p.Z}, {q.X, q.Y, q.Z})
        Case GH_QuickCastType.interval
          Return Compare({QC_Interval().T0, QC_Interval().T1}, {other.QC_Interval().T0, other.QC_Interval().T1})
        Case GH_QuickCastType.col
          Return QC_Col().ToArgb().CompareTo(other.QC_Col().ToArgb())
        Case Else
          Return String.CompareOrdinal(QC_Text(), other.QC_Text())
      End Select
    End Function

    Private Shared Function Compare(a As Double(), b As Double()) As Integer
      For i As Integer = 0 To a.Length - 1
        If a(i) <> b(i) Then Return a(i).CompareTo(b(i))
      Next
      Return 0
    End Function

    ''' <summary>How far apart two values are: numbers and complex numbers by the size of their
    ''' difference, points and vectors by the distance between them, colours by the distance of
    ''' their channels. Other values cannot be measured and throw.</summary>
    Public Function QC_Distance(other As IGH_QuickCast) As Double Implements IGH_QuickCast.QC_Distance
      Dim a As Integer = Kind(QC_Type()), b As Integer = Kind(other.QC_Type())
      If a = 0 AndAlso b = 0 Then Return Math.Abs(QC_Num() - other.QC_Num())
      If a <= 1 AndAlso b <= 1 Then Return (QC_Complex() - other.QC_Complex()).Modulus()
      If a = 2 AndAlso b = 2 Then Return QC_Pt().DistanceTo(other.QC_Pt())
      If QC_Type() = GH_QuickCastType.col AndAlso other.QC_Type() = GH_QuickCastType.col Then
        Dim c = QC_Col(), d = other.QC_Col()
        Return Math.Sqrt((CInt(c.A) - d.A) ^ 2 + (CInt(c.R) - d.R) ^ 2 + (CInt(c.G) - d.G) ^ 2 + (CInt(c.B) - d.B) ^ 2)
      End If
      Throw New InvalidOperationException(String.Format("{0} and {1} cannot be measured against each other", TypeName, other.QC_Type()))
    End Function

    ''' <summary>The coordinates of a point, a vector, or their text "x,y,z" with or without braces.</summary>
    Friend Shared Function ReadTriple(raw As Object, ByRef x As Double, ByRef y As Double, ByRef z As Double) As Boolean
      If TypeOf raw Is Point3d Then raw = New Vector3d(CType(raw, Point3d))
      If TypeOf raw Is Vector3d Then
        Dim v = CType(raw, Vector3d)
        x = v.X : y = v.Y : z = v.Z
        Return True
      End If
      If Not TypeOf raw Is String Then Return False
      Dim parts = CStr(raw).Trim().TrimStart("{"c).TrimEnd("}"c).Split(","c)
      Return parts.Length = 3 AndAlso
        Double.TryParse(parts(0), NumberStyles.Float, CultureInfo.InvariantCulture, x) AndAlso
        Double.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, y) AndAlso
        Double.TryParse(parts(2), NumberStyles.Float, CultureInfo.InvariantCulture, z)
    End Function
  End Class

  ''' <summary>Finds the goo type that wraps a raw type, as the host does when data is set or read.</summary>
  Friend NotInheritable Class GH_GooTypes
    Private Shared m_types As Dictionary(Of Type, Type)

    Friend Shared Function Create(rawType As Type) As IGH_Goo
      If m_types Is Nothing Then
        Dim map As New Dictionary(Of Type, Type)
        For Each t As Type In GetType(IGH_Goo).Assembly.GetTypes()
          If t.IsAbstract OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
          Dim b As Type = t.BaseType
          While b IsNot Nothing AndAlso Not (b.IsGenericType AndAlso b.GetGenericTypeDefinition() Is GetType(GH_Goo(Of )))
            b = b.BaseType
          End While
          If b IsNot Nothing AndAlso Not map.ContainsKey(b.GetGenericArguments()(0)) Then map.Add(b.GetGenericArguments()(0), t)
        Next
        m_types = map
      End If
      Dim goo As Type = Nothing
      If GetType(IGH_Goo).IsAssignableFrom(rawType) AndAlso Not rawType.IsAbstract AndAlso Not rawType.IsInterface Then
        goo = rawType
      ElseIf Not m_types.TryGetValue(rawType, goo) Then
        Return Nothing
      End If
      Return DirectCast(Activator.CreateInstance(goo), IGH_Goo)
    End Function

    ''' <summary>Other numeric types as Integer where they are whole and fit, else as Double.</summary>
    Friend Shared Function Normalize(raw As Object) As Object
      Select Case Type.GetTypeCode(If(raw Is Nothing, Nothing, raw.GetType()))
        Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16
          Return System.Convert.ToInt32(raw)
        Case TypeCode.Int64, TypeCode.UInt32, TypeCode.UInt64, TypeCode.Single, TypeCode.Decimal
          Return System.Convert.ToDouble(raw)
        Case Else
          Return raw
      End Select
    End Function

    ''' <summary>Wraps a raw value in its goo; goo passes through.</summary>
    Friend Shared Function Wrap(data As Object) As IGH_Goo
      If data Is Nothing OrElse TypeOf data Is IGH_Goo Then Return DirectCast(data, IGH_Goo)
      data = Normalize(data)
      Dim goo As IGH_Goo = Create(data.GetType())
      If goo Is Nothing OrElse Not goo.CastFrom(data) Then Throw New InvalidCastException("No data type wraps " & data.GetType().Name)
      Return goo
    End Function

    ''' <summary>Casts goo to T: the goo itself, its raw value, or another goo type.</summary>
    Friend Shared Function Cast(Of T)(goo As IGH_Goo, ByRef target As T) As Boolean
      If goo Is Nothing Then Return False
      If TypeOf goo Is T Then target = DirectCast(CObj(goo), T) : Return True
      If goo.CastTo(target) Then Return True
      Dim other As IGH_Goo = Create(GetType(T))
      If other Is Nothing OrElse Not other.CastFrom(goo) Then Return False
      If TypeOf other Is T Then target = DirectCast(CObj(other), T) : Return True
      Return other.CastTo(target)
    End Function
  End Class

  Public Class GH_Boolean
    Inherits GH_QuickCastGoo(Of Boolean)
    Public Sub New()
    End Sub
    Public Sub New(value As Boolean)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Boolean"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.bool
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Boolean) As Boolean
      Select Case True
        Case TypeOf raw Is Boolean : result = CBool(raw)
        Case TypeOf raw Is Integer, TypeOf raw Is Double : result = CDbl(raw) <> 0.0
        Case TypeOf raw Is String
          Select Case CStr(raw).ToLowerInvariant()
            Case "true", "yes" : result = True
            Case "false", "no" : result = False
            Case Else : Return False
          End Select
        Case Else : Return False
      End Select
      Return True
    End Function
  End Class

  Public Class GH_Integer
    Inherits GH_QuickCastGoo(Of Integer)
    Public Sub New()
    End Sub
    Public Sub New(value As Integer)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Integer"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.int
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Integer) As Boolean
      Select Case True
        Case TypeOf raw Is Boolean : result = If(CBool(raw), 1, 0)
        Case TypeOf raw Is Integer : result = CInt(raw)
        Case TypeOf raw Is Double
          If Not Rhino.RhinoMath.IsValidDouble(CDbl(raw)) OrElse Math.Abs(CDbl(raw)) > Integer.MaxValue Then Return False
          result = CInt(Math.Round(CDbl(raw), MidpointRounding.AwayFromZero))
        Case Else : Return False
      End Select
      Return True
    End Function
  End Class

  Public Class GH_Number
    Inherits GH_QuickCastGoo(Of Double)
    Implements IComparable(Of GH_Number)
    Public Sub New()
    End Sub
    Public Sub New(value As Double)
      MyBase.New(value)
    End Sub
    Public Function DuplicateNumber() As GH_Number
      Return New GH_Number(Value)
    End Function
    Public Function CompareTo(other As GH_Number) As Integer Implements IComparable(Of GH_Number).CompareTo
      Return Value.CompareTo(other.Value)
    End Function
    Public Overrides ReadOnly Property IsValid As Boolean
      Get
        Return Rhino.RhinoMath.IsValidDouble(Value)
      End Get
    End Property
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Number"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.num
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Double) As Boolean
      Select Case True
        Case TypeOf raw Is Boolean : result = If(CBool(raw), 1.0, 0.0)
        Case TypeOf raw Is Integer, TypeOf raw Is Double : result = CDbl(raw)
        Case Else : Return False
      End Select
      Return True
    End Function
  End Class

  Public Class GH_ComplexNumber
    Inherits GH_QuickCastGoo(Of Complex)
    Public Sub New()
    End Sub
    Public Sub New(value As Complex)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property IsValid As Boolean
      Get
        Return Value.IsValid
      End Get
    End Property
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Complex"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.complex
    End Function
    Public Overrides Function ToString() As String
      Return Value.ToString()
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Complex) As Boolean
      Select Case True
        Case TypeOf raw Is Complex : result = CType(raw, Complex)
        Case TypeOf raw Is Boolean, TypeOf raw Is Integer, TypeOf raw Is Double
          result = New Complex(If(TypeOf raw Is Boolean, If(CBool(raw), 1.0, 0.0), CDbl(raw)), 0.0)
        Case TypeOf raw Is String : Return Complex.TryParse(CStr(raw), result)
        Case Else : Return False
      End Select
      Return True
    End Function
  End Class

  Public Class GH_String
    Inherits GH_QuickCastGoo(Of String)
    Public Sub New()
    End Sub
    Public Sub New(value As String)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Text"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.text
    End Function
    Public Overrides Function ToString() As String
      Return If(Value, "<null>")
    End Function
    Public Overrides Function CastFrom(source As Object) As Boolean
      If source Is Nothing Then Return False
      Value = If(TypeOf source Is String, CStr(source), If(TypeOf source Is IGH_Goo, source.ToString(), CStr(System.Convert.ToString(source, CultureInfo.InvariantCulture))))
      Return True
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As String) As Boolean
      result = raw.ToString()
      Return True
    End Function
  End Class

  ''' <summary>A colour, printed and parsed as R,G,B (opaque), A,R,G,B, or a colour name.</summary>
  Public Class GH_Colour
    Inherits GH_QuickCastGoo(Of Color)
    Public Sub New()
    End Sub
    Public Sub New(value As Color)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Colour"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.col
    End Function
    Public Overrides Function ToString() As String
      Dim c = Value
      If c.IsNamedColor Then Return c.Name
      If c.A = 255 Then Return String.Format("{0},{1},{2}", c.R, c.G, c.B)
      Return String.Format("{0},{1},{2},{3}", c.A, c.R, c.G, c.B)
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Color) As Boolean
      If TypeOf raw Is Color Then result = DirectCast(raw, Color) : Return True
      If Not TypeOf raw Is String Then Return False
      Dim parts = CStr(raw).Split(","c)
      Dim v(parts.Length - 1) As Integer
      For i As Integer = 0 To parts.Length - 1
        If Not Integer.TryParse(parts(i).Trim(), v(i)) OrElse v(i) < 0 OrElse v(i) > 255 Then v = Nothing : Exit For
      Next
      If v IsNot Nothing AndAlso v.Length = 3 Then result = Color.FromArgb(v(0), v(1), v(2)) : Return True
      If v IsNot Nothing AndAlso v.Length = 4 Then result = Color.FromArgb(v(0), v(1), v(2), v(3)) : Return True
      Dim named = Color.FromName(CStr(raw).Trim())
      If Not named.IsKnownColor Then Return False
      result = named
      Return True
    End Function
  End Class

  ''' <summary>A data tree path, printed and parsed as {0;1}.</summary>
  Public Class GH_StructurePath
    Inherits GH_Goo(Of Data.GH_Path)
    Public Sub New()
    End Sub
    Public Sub New(value As Data.GH_Path)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Path"
      End Get
    End Property
    Public Overrides Function CastFrom(source As Object) As Boolean
      If TypeOf source Is IGH_Goo Then source = DirectCast(source, IGH_Goo).ScriptVariable()
      If TypeOf source Is Data.GH_Path Then Value = DirectCast(source, Data.GH_Path) : Return True
      If TypeOf source Is Integer Then Value = New Data.GH_Path(CInt(source)) : Return True
      Dim path As Data.GH_Path = Nothing
      If Not TypeOf source Is String OrElse Not Data.GH_Path.TryParse(CStr(source), path) Then Return False
      Value = path
      Return True
    End Function
  End Class

  ''' <summary>A date and time, printed and parsed as 2024-02-29 13:45:00. Text with a time alone
  ''' (13:45) reads as a pure time, with a date alone (2024-02-29) as a pure date.</summary>
  Public Class GH_Time
    Inherits GH_Goo(Of DateTime)
    Public Sub New()
    End Sub
    Public Sub New(value As DateTime)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Time"
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return Value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function
    Public Overrides Function CastFrom(source As Object) As Boolean
      If TypeOf source Is IGH_Goo Then source = DirectCast(source, IGH_Goo).ScriptVariable()
      If TypeOf source Is DateTime Then Value = CDate(source) : Return True
      Dim d As DateTime
      If Not TypeOf source Is String OrElse Not DateTime.TryParse(CStr(source), CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, d) Then Return False
      If d.Date = DateTime.MinValue.Date AndAlso Not CStr(source).Contains("-") Then
        Value = GH_Convert.CreatePureTime(d)
      ElseIf Not CStr(source).Contains(":") Then
        Value = GH_Convert.CreatePureDate(d)
      Else
        Value = d
      End If
      Return True
    End Function
  End Class

  ''' <summary>A shaded material, printed with its colours, shine and transparency.</summary>
  Public Class GH_Material
    Inherits GH_Goo(Of Rhino.Display.DisplayMaterial)
    Public Sub New()
    End Sub
    Public Sub New(value As Rhino.Display.DisplayMaterial)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Material"
      End Get
    End Property
    Public Overrides Function ToString() As String
      Dim m = Value
      If m Is Nothing Then Return "<null>"
      Dim text As Func(Of Color, String) = Function(c) New GH_Colour(c).ToString()
      Return String.Format(CultureInfo.InvariantCulture, "Diffuse {0}; Specular {1}; Ambient {2}; Emission {3}; Shine {4}; Transparency {5}",
                           text(m.Diffuse), text(m.Specular), text(m.Ambient), text(m.Emission), m.Shine, m.Transparency)
    End Function
  End Class

  ''' <summary>A culture, printed and parsed by its name (en-US); the invariant culture is "Invariant".</summary>
  Public Class GH_Culture
    Inherits GH_Goo(Of CultureInfo)
    Public Sub New()
    End Sub
    Public Sub New(value As CultureInfo)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Culture"
      End Get
    End Property
    Public Overrides Function ToString() As String
      If Value Is Nothing Then Return "<null>"
      Return If(Value.Name.Length = 0, "Invariant", Value.Name)
    End Function
    Public Overrides Function CastFrom(source As Object) As Boolean
      If TypeOf source Is IGH_Goo Then source = DirectCast(source, IGH_Goo).ScriptVariable()
      If TypeOf source Is CultureInfo Then Value = DirectCast(source, CultureInfo) : Return True
      If Not TypeOf source Is String Then Return False
      Dim name = CStr(source).Trim()
      If name.Equals("Invariant", StringComparison.OrdinalIgnoreCase) Then Value = CultureInfo.InvariantCulture : Return True
      Try
        Value = CultureInfo.GetCultureInfo(name)
        Return True
      Catch ex As CultureNotFoundException
        Return False
      End Try
    End Function
  End Class

  Public Class GH_Point
    Inherits GH_QuickCastGoo(Of Point3d)
    Public Sub New()
    End Sub
    Public Sub New(value As Point3d)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property IsValid As Boolean
      Get
        Return Value.IsValid
      End Get
    End Property
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Point"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.pt
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Point3d) As Boolean
      Dim x, y, z As Double
      If Not ReadTriple(raw, x, y, z) Then Return False
      result = New Point3d(x, y, z)
      Return True
    End Function
  End Class

  Public Class GH_Vector
    Inherits GH_QuickCastGoo(Of Vector3d)
    Public Sub New()
    End Sub
    Public Sub New(value As Vector3d)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property IsValid As Boolean
      Get
        Return Value.IsValid
      End Get
    End Property
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Vector"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.vec
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Vector3d) As Boolean
      Dim x, y, z As Double
      If Not ReadTriple(raw, x, y, z) Then Return False
      result = New Vector3d(x, y, z)
      Return True
    End Function
  End Class

  Public Class GH_Interval
    Inherits GH_QuickCastGoo(Of Interval)
    Public Sub New()
    End Sub
    Public Sub New(value As Interval)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property IsValid As Boolean
      Get
        Return Value.IsValid
      End Get
    End Property
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Domain"
      End Get
    End Property
    Public Overrides Function QC_Type() As GH_QuickCastType
      Return GH_QuickCastType.interval
    End Function
    Protected Overrides Function Convert(raw As Object, ByRef result As Interval) As Boolean
      Select Case True
        Case TypeOf raw Is Interval : result = CType(raw, Interval)
        Case TypeOf raw Is Integer, TypeOf raw Is Double : result = New Interval(0.0, CDbl(raw))
        Case TypeOf raw Is String : Return ParseInterval(CStr(raw), result)
        Case Else : Return False
      End Select
      Return True
    End Function

    ''' <summary>Reads the text form "a To b".</summary>
    Friend Shared Function ParseInterval(text As String, ByRef result As Interval) As Boolean
      Dim parts = Regex.Split(text.Trim(), "\s+To\s+", RegexOptions.IgnoreCase)
      Dim a, b As Double
      If parts.Length <> 2 OrElse
        Not Double.TryParse(parts(0), NumberStyles.Float, CultureInfo.InvariantCulture, a) OrElse
        Not Double.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, b) Then Return False
      result = New Interval(a, b)
      Return True
    End Function
  End Class

  Public Class GH_Interval2D
    Inherits GH_Goo(Of UVInterval)
    Public Sub New()
    End Sub
    Public Sub New(value As UVInterval)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property IsValid As Boolean
      Get
        Return Value.IsValid
      End Get
    End Property
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Domain²"
      End Get
    End Property
    Public Overrides Function ToString() As String
      Return Value.ToString()
    End Function
    ''' <summary>Takes a UVInterval or its text form "u0 To u1 x v0 To v1".</summary>
    Public Overrides Function CastFrom(source As Object) As Boolean
      If TypeOf source Is IGH_Goo Then source = DirectCast(source, IGH_Goo).ScriptVariable()
      If TypeOf source Is UVInterval Then Value = CType(source, UVInterval) : Return True
      If Not TypeOf source Is String Then Return False
      Dim parts = Regex.Split(CStr(source), "\s+x\s+")
      Dim u, v As Interval
      If parts.Length <> 2 OrElse Not GH_Interval.ParseInterval(parts(0), u) OrElse Not GH_Interval.ParseInterval(parts(1), v) Then Return False
      Value = New UVInterval(u, v)
      Return True
    End Function
  End Class

  Public Class GH_Matrix
    Inherits GH_Goo(Of Matrix)
    Public Sub New()
    End Sub
    Public Sub New(value As Matrix)
      MyBase.New(value)
    End Sub
    Public Overrides ReadOnly Property TypeName As String
      Get
        Return "Matrix"
      End Get
    End Property

    Public Shared Function CloneMatrix(m As Matrix) As Matrix
      Return If(m Is Nothing, Nothing, m.Duplicate())
    End Function

    Public Overrides Function Duplicate() As IGH_Goo
      Return New GH_Matrix(CloneMatrix(Value))
    End Function

    ''' <summary>Rows in brackets, values separated by commas: [1,0][0,1].</summary>
    Public Overrides Function ToString() As String
      If Value Is Nothing Then Return "<null>"
      Dim sb As New System.Text.StringBuilder()
      For i As Integer = 0 To Value.RowCount - 1
        sb.Append("[")
        For j As Integer = 0 To Value.ColumnCount - 1
          If j > 0 Then sb.Append(",")
          sb.Append(Value(i, j).ToString(CultureInfo.InvariantCulture))
        Next
        sb.Append("]")
      Next
      Return sb.ToString()
    End Function

    Public Overrides Function CastFrom(source As Object) As Boolean
      If TypeOf source Is IGH_Goo Then source = DirectCast(source, IGH_Goo).ScriptVariable()
      If TypeOf source Is Matrix Then Value = DirectCast(source, Matrix) : Return True
      If Not TypeOf source Is String Then Return False
      Dim rows = Regex.Matches(CStr(source), "\[([^\]]*)\]")
      If rows.Count = 0 Then Return False
      Dim m As Matrix = Nothing
      For i As Integer = 0 To rows.Count - 1
        Dim cells = rows(i).Groups(1).Value.Split(","c)
        If m Is Nothing Then m = New Matrix(rows.Count, cells.Length)
        If cells.Length <> m.ColumnCount Then Return False
        For j As Integer = 0 To cells.Length - 1
          Dim d As Double
          If Not Double.TryParse(cells(j), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return False
          m(i, j) = d
        Next
      Next
      Value = m
      Return True
    End Function
  End Class
End Namespace
