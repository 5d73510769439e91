' Stand-in for the host SDK: Rhino geometry and maths types, written from this project's calls.
Imports System.Globalization

Namespace Rhino
  Public NotInheritable Class RhinoMath
    Public Const UnsetValue As Double = -1.23432101234321E+308

    Public Shared Function IsValidDouble(x As Double) As Boolean
      Return x <> UnsetValue AndAlso Not Double.IsNaN(x) AndAlso Not Double.IsInfinity(x)
    End Function

    Public Shared Function ToRadians(degrees As Double) As Double
      Return degrees * Math.PI / 180.0
    End Function

    Public Shared Function ToDegrees(radians As Double) As Double
      Return radians * 180.0 / Math.PI
    End Function
  End Class
End Namespace

Namespace Rhino.Geometry
  Public Structure Interval
    Private m_t0, m_t1 As Double

    Public Sub New(t0 As Double, t1 As Double)
      m_t0 = t0 : m_t1 = t1
    End Sub

    Public Shared ReadOnly Property Unset As Interval
      Get
        Return New Interval(RhinoMath.UnsetValue, RhinoMath.UnsetValue)
      End Get
    End Property

    Public Property T0 As Double
      Get
        Return m_t0
      End Get
      Set(v As Double)
        m_t0 = v
      End Set
    End Property

    Public Property T1 As Double
      Get
        Return m_t1
      End Get
      Set(v As Double)
        m_t1 = v
      End Set
    End Property

    Public ReadOnly Property Min As Double
      Get
        Return Math.Min(m_t0, m_t1)
      End Get
    End Property

    Public ReadOnly Property Max As Double
      Get
        Return Math.Max(m_t0, m_t1)
      End Get
    End Property

    Public ReadOnly Property Mid As Double
      Get
        Return 0.5 * (m_t0 + m_t1)
      End Get
    End Property

    ''' <summary>Signed length, T1 - T0.</summary>
    Public ReadOnly Property Length As Double
      Get
        Return m_t1 - m_t0
      End Get
    End Property

    Public ReadOnly Property IsValid As Boolean
      Get
        Return RhinoMath.IsValidDouble(m_t0) AndAlso RhinoMath.IsValidDouble(m_t1)
      End Get
    End Property

    Public ReadOnly Property IsSingleton As Boolean
      Get
        Return IsValid AndAlso m_t0 = m_t1
      End Get
    End Property

    ''' <summary>Swaps the ends of a decreasing interval.</summary>
    Public Sub MakeIncreasing()
      If m_t0 <= m_t1 Then Return
      Dim t As Double = m_t0
      m_t0 = m_t1 : m_t1 = t
    End Sub

    ''' <summary>[a, b] becomes [-b, -a].</summary>
    Public Sub Reverse()
      Dim t As Double = m_t0
      m_t0 = -m_t1 : m_t1 = -t
    End Sub

    Public Function ParameterAt(t As Double) As Double
      Return m_t0 + t * (m_t1 - m_t0)
    End Function

    Public Function IncludesParameter(t As Double) As Boolean
      Return IncludesParameter(t, False)
    End Function

    Public Function IncludesParameter(t As Double, strict As Boolean) As Boolean
      If strict Then Return t > Min AndAlso t < Max
      Return t >= Min AndAlso t <= Max
    End Function

    Public Overrides Function ToString() As String
      Return String.Format(CultureInfo.InvariantCulture, "{0} To {1}", m_t0, m_t1)
    End Function
  End Structure

  Public Structure UVInterval
    Private m_u, m_v As Interval

    Public Sub New(u As Interval, v As Interval)
      m_u = u : m_v = v
    End Sub

    Public ReadOnly Property U As Interval
      Get
        Return m_u
      End Get
    End Property

    Public ReadOnly Property V As Interval
      Get
        Return m_v
      End Get
    End Property

    Public ReadOnly Property U0 As Double
      Get
        Return m_u.T0
      End Get
    End Property

    Public ReadOnly Property U1 As Double
      Get
        Return m_u.T1
      End Get
    End Property

    Public ReadOnly Property V0 As Double
      Get
        Return m_v.T0
      End Get
    End Property

    Public ReadOnly Property V1 As Double
      Get
        Return m_v.T1
      End Get
    End Property

    Public ReadOnly Property IsValid As Boolean
      Get
        Return m_u.IsValid AndAlso m_v.IsValid
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return m_u.ToString() & " x " & m_v.ToString()
    End Function
  End Structure

  Public Structure Point3d
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double

    Public Sub New(x As Double, y As Double, z As Double)
      Me.X = x : Me.Y = y : Me.Z = z
    End Sub

    Public Shared ReadOnly Property Origin As Point3d
      Get
        Return New Point3d(0, 0, 0)
      End Get
    End Property

    Public ReadOnly Property IsValid As Boolean
      Get
        Return RhinoMath.IsValidDouble(X) AndAlso RhinoMath.IsValidDouble(Y) AndAlso RhinoMath.IsValidDouble(Z)
      End Get
    End Property

    Public Function DistanceTo(other As Point3d) As Double
      Return (other - Me).Length
    End Function

    Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
      Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
    End Operator

    Public Shared Operator -(a As Point3d, b As Vector3d) As Point3d
      Return New Point3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
    End Operator

    Public Shared Operator +(a As Point3d, b As Point3d) As Point3d
      Return New Point3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
    End Operator

    Public Shared Operator +(a As Point3d, b As Vector3d) As Point3d
      Return New Point3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
    End Operator

    Public Shared Operator +(a As Vector3d, b As Point3d) As Point3d
      Return b + a
    End Operator

    Public Shared Operator *(a As Point3d, f As Double) As Point3d
      Return New Point3d(a.X * f, a.Y * f, a.Z * f)
    End Operator

    Public Shared Operator *(f As Double, a As Point3d) As Point3d
      Return a * f
    End Operator

    Public Shared Operator /(a As Point3d, f As Double) As Point3d
      Return New Point3d(a.X / f, a.Y / f, a.Z / f)
    End Operator

    Public Overrides Function ToString() As String
      Return String.Format(CultureInfo.InvariantCulture, "{{{0}, {1}, {2}}}", X, Y, Z)
    End Function
  End Structure

  Public Structure Vector3d
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double

    Public Sub New(x As Double, y As Double, z As Double)
      Me.X = x : Me.Y = y : Me.Z = z
    End Sub

    Public Sub New(p As Point3d)
      Me.New(p.X, p.Y, p.Z)
    End Sub

    Public Shared ReadOnly Property Zero As Vector3d
      Get
        Return New Vector3d(0, 0, 0)
      End Get
    End Property

    Public Shared ReadOnly Property XAxis As Vector3d
      Get
        Return New Vector3d(1, 0, 0)
      End Get
    End Property

    Public Shared ReadOnly Property YAxis As Vector3d
      Get
        Return New Vector3d(0, 1, 0)
      End Get
    End Property

    Public Shared Operator -(a As Vector3d) As Vector3d
      Return New Vector3d(-a.X, -a.Y, -a.Z)
    End Operator

    Public ReadOnly Property Length As Double
      Get
        Return Math.Sqrt(X * X + Y * Y + Z * Z)
      End Get
    End Property

    Public ReadOnly Property IsValid As Boolean
      Get
        Return RhinoMath.IsValidDouble(X) AndAlso RhinoMath.IsValidDouble(Y) AndAlso RhinoMath.IsValidDouble(Z)
      End Get
    End Property

    Public Shared Operator -(a As Vector3d, b As Vector3d) As Vector3d
      Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
    End Operator

    Public Shared Operator +(a As Vector3d, b As Vector3d) As Vector3d
      Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
    End Operator

    ''' <summary>The dot product.</summary>
    Public Shared Operator *(a As Vector3d, b As Vector3d) As Double
      Return a.X * b.X + a.Y * b.Y + a.Z * b.Z
    End Operator

    Public Shared Operator *(a As Vector3d, f As Double) As Vector3d
      Return New Vector3d(a.X * f, a.Y * f, a.Z * f)
    End Operator

    Public Shared Operator *(f As Double, a As Vector3d) As Vector3d
      Return a * f
    End Operator

    Public Shared Operator /(a As Vector3d, f As Double) As Vector3d
      Return New Vector3d(a.X / f, a.Y / f, a.Z / f)
    End Operator

    Public Overrides Function ToString() As String
      Return String.Format(CultureInfo.InvariantCulture, "{{{0}, {1}, {2}}}", X, Y, Z)
    End Function
  End Structure

  Public Structure Plane
    ''' <summary>
    ''' This stub stores both directions exactly as given. RhinoCommon's constructor instead
    ''' unitizes the X direction and makes the Y axis a unit vector perpendicular to it, so a
    ''' non-unit or skewed pair gives different axes there.
    ''' </summary>
    Public Sub New(origin As Point3d, xDirection As Vector3d, yDirection As Vector3d)
      Me.Origin = origin : XAxis = xDirection : YAxis = yDirection
    End Sub

    Public Property Origin As Point3d
    Public Property XAxis As Vector3d
    Public Property YAxis As Vector3d
  End Structure

  ''' <summary>A circle in a plane: PointAt(t) lies at angle t from the plane's X axis towards
  ''' its Y axis.</summary>
  Public Structure Circle
    Private ReadOnly m_plane As Plane

    Public Sub New(plane As Plane, radius As Double)
      m_plane = plane : Me.Radius = radius
    End Sub

    Public Property Radius As Double

    Public ReadOnly Property Center As Point3d
      Get
        Return m_plane.Origin
      End Get
    End Property

    ''' <summary>
    ''' Because the stub plane keeps its axes unnormalized, non-unit or non-perpendicular axes put
    ''' these points off the true circle. With RhinoCommon's unit, perpendicular axes, every point
    ''' lies at Radius from Center.
    ''' </summary>
    Public Function PointAt(t As Double) As Point3d
      Return Center + (m_plane.XAxis * Math.Cos(t) + m_plane.YAxis * Math.Sin(t)) * Radius
    End Function
  End Structure

  Public Structure Line
    Public Sub New(from As Point3d, [to] As Point3d)
      Me.From = from : Me.To = [to]
    End Sub

    Public Property From As Point3d
    Public Property [To] As Point3d

    ''' <summary>The distance from the point to the line, or to the segment between its ends.</summary>
    Public Function DistanceTo(point As Point3d, limitToFiniteSegment As Boolean) As Double
      Dim d = [To] - From, length2 = d * d
      Dim t = If(length2 = 0, 0.0, ((point - From) * d) / length2)
      If limitToFiniteSegment Then t = Math.Max(0.0, Math.Min(1.0, t))
      Return point.DistanceTo(From + d * t)
    End Function
  End Structure

  ''' <summary>A dense matrix of doubles, indexed by row and column.</summary>
  Public Class Matrix
    Private m_cells As Double(,)

    Public Sub New(rows As Integer, columns As Integer)
      m_cells = New Double(rows - 1, columns - 1) {}
    End Sub

    Public ReadOnly Property RowCount As Integer
      Get
        Return m_cells.GetLength(0)
      End Get
    End Property

    Public ReadOnly Property ColumnCount As Integer
      Get
        Return m_cells.GetLength(1)
      End Get
    End Property

    Default Public Property Item(row As Integer, column As Integer) As Double
      Get
        Return m_cells(row, column)
      End Get
      Set(value As Double)
        m_cells(row, column) = value
      End Set
    End Property

    Public Function Duplicate() As Matrix
      Dim m As New Matrix(RowCount, ColumnCount)
      m.m_cells = CType(m_cells.Clone(), Double(,))
      Return m
    End Function

    Public Sub SetDiagonal(value As Double)
      For i As Integer = 0 To Math.Min(RowCount, ColumnCount) - 1
        m_cells(i, i) = value
      Next
    End Sub

    Public Function SwapRows(a As Integer, b As Integer) As Boolean
      For j As Integer = 0 To ColumnCount - 1
        Dim t As Double = m_cells(a, j) : m_cells(a, j) = m_cells(b, j) : m_cells(b, j) = t
      Next
      Return True
    End Function

    Public Function SwapColumns(a As Integer, b As Integer) As Boolean
      For i As Integer = 0 To RowCount - 1
        Dim t As Double = m_cells(i, a) : m_cells(i, a) = m_cells(i, b) : m_cells(i, b) = t
      Next
      Return True
    End Function

    Public Function Transpose() As Boolean
      Dim t(ColumnCount - 1, RowCount - 1) As Double
      For i As Integer = 0 To RowCount - 1
        For j As Integer = 0 To ColumnCount - 1
          t(j, i) = m_cells(i, j)
        Next
      Next
      m_cells = t
      Return True
    End Function

    ''' <summary>Gauss-Jordan inversion with partial pivoting. A pivot whose size is not above
    ''' zeroTolerance fails the inversion and leaves the matrix unchanged.</summary>
    Public Function Invert(zeroTolerance As Double) As Boolean
      Dim n As Integer = RowCount
      If n <> ColumnCount Then Return False
      Dim a As Double(,) = CType(m_cells.Clone(), Double(,))
      Dim inv As New Matrix(n, n)
      inv.SetDiagonal(1.0)
      Dim b As Double(,) = inv.m_cells
      For c As Integer = 0 To n - 1
        Dim p As Integer = c
        For r As Integer = c + 1 To n - 1
          If Math.Abs(a(r, c)) > Math.Abs(a(p, c)) Then p = r
        Next
        If Math.Abs(a(p, c)) <= zeroTolerance OrElse a(p, c) = 0.0 Then Return False
        For j As Integer = 0 To n - 1
          Dim t As Double = a(c, j) : a(c, j) = a(p, j) : a(p, j) = t
          t = b(c, j) : b(c, j) = b(p, j) : b(p, j) = t
        Next
        Dim f As Double = a(c, c)
        For j As Integer = 0 To n - 1
          a(c, j) /= f : b(c, j) /= f
        Next
        For r As Integer = 0 To n - 1
          If r = c OrElse a(r, c) = 0.0 Then Continue For
          Dim k As Double = a(r, c)
          For j As Integer = 0 To n - 1
            a(r, j) -= k * a(c, j) : b(r, j) -= k * b(c, j)
          Next
        Next
      Next
      m_cells = b
      Return True
    End Function
  End Class
End Namespace
