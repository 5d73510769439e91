' Stand-in for the host SDK: the expression evaluator, written from this project's calls.
Imports System.Globalization
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace Grasshopper.Kernel.Expressions
  ''' <summary>
  ''' Parses expression text into a queue of postfix GH_ParserSymbol tokens with a shunting-yard
  ''' pass, then evaluates that queue on a stack of GH_Variant values, looking up names among the
  ''' variables set through AddVariable or AddVariableEx. A syntax error makes Parse give Nothing,
  ''' so Evaluate(String) returns Nothing. A failure during evaluation (an unknown name, a type
  ''' mismatch or an exception) returns a null-type variant. CacheSymbols has to run before the
  ''' parameterless Evaluate, which throws without a cached queue. Operators and functions choose
  ''' their result by the operand types: booleans count as integers, integers widen to doubles and
  ''' doubles to complex numbers, integer results that leave the Int32 range become doubles, and
  ''' points and vectors combine by coordinates. GH_Convert wraps plain values and goo in variants
  ''' and evaluates text with a new parser, giving the text back as a text variant when it does not
  ''' evaluate.
  ''' </summary>
  Public Enum GH_VariantType
    null = 0
    [bool] = 1
    [int] = 2
    [double] = 3
    complex = 4
    [string] = 5 : text = 5
    point = 6
    vector = 7
    plane = 8
    unknown = 9
  End Enum

  ''' <summary>One value of an expression: a boolean, number, complex number, text, point or
  ''' vector, or null. An integer also keeps its value in _Double.</summary>
  Public Class GH_Variant
    Private ReadOnly m_type As GH_VariantType
    Public _Bool As Boolean
    Public _Int As Integer
    Public _Double As Double
    Public _String As String
    Public _Complex As Complex
    Public _Point As Point3d
    Public _Vector As Vector3d
    Public _Plane As Plane

    Public Sub New()
      m_type = GH_VariantType.null
    End Sub

    Public Sub New(value As String)
      m_type = GH_VariantType.string : _String = If(value, String.Empty)
    End Sub

    Public Sub New(value As Double)
      m_type = GH_VariantType.double : _Double = value
    End Sub

    Public Sub New(value As Integer)
      m_type = GH_VariantType.int : _Int = value : _Double = value
    End Sub

    Public Sub New(value As Boolean)
      m_type = GH_VariantType.bool : _Bool = value
    End Sub

    Public Sub New(value As Complex)
      m_type = GH_VariantType.complex : _Complex = value
    End Sub

    Public Sub New(value As Point3d)
      m_type = GH_VariantType.point : _Point = value
    End Sub

    Public Sub New(value As Vector3d)
      m_type = GH_VariantType.vector : _Vector = value
    End Sub

    Public ReadOnly Property Type As GH_VariantType
      Get
        Return m_type
      End Get
    End Property

    Public ReadOnly Property IsNumeric As Boolean
      Get
        Return m_type = GH_VariantType.int OrElse m_type = GH_VariantType.double
      End Get
    End Property

    Public Function Duplicate() As GH_Variant
      Return DirectCast(MemberwiseClone(), GH_Variant)
    End Function

    Public Function ToGoo() As IGH_Goo
      Select Case m_type
        Case GH_VariantType.bool : Return New GH_Boolean(_Bool)
        Case GH_VariantType.int : Return New GH_Integer(_Int)
        Case GH_VariantType.double : Return New GH_Number(_Double)
        Case GH_VariantType.string : Return New GH_String(_String)
        Case GH_VariantType.complex : Return New GH_ComplexNumber(_Complex)
        Case GH_VariantType.point : Return New GH_Point(_Point)
        Case GH_VariantType.vector : Return New GH_Vector(_Vector)
        Case Else : Return Nothing
      End Select
    End Function

    Public Overrides Function ToString() As String
      Select Case m_type
        Case GH_VariantType.null : Return "null"
        Case GH_VariantType.bool : Return _Bool.ToString()
        Case GH_VariantType.int : Return _Int.ToString(CultureInfo.InvariantCulture)
        Case GH_VariantType.double : Return _Double.ToString(CultureInfo.InvariantCulture)
        Case GH_VariantType.string : Return _String
        Case GH_VariantType.complex : Return _Complex.ToString()
        Case GH_VariantType.point : Return _Point.ToString()
        Case GH_VariantType.vector : Return _Vector.ToString()
        Case Else : Return m_type.ToString()
      End Select
    End Function
  End Class

  ''' <summary>One token of a parsed expression, in postfix order: a literal value, a variable
  ''' name, an operator or a function call with its argument count.</summary>
  Public Class GH_ParserSymbol
    Friend Enum SymbolKind
      Value
      Name
      [Operator]
      [Function]
      Open
    End Enum

    Friend ReadOnly Kind As SymbolKind
    Friend ReadOnly Text As String
    Friend ReadOnly Value As GH_Variant
    Friend Count As Integer

    Friend Sub New(kind As SymbolKind, text As String, Optional value As GH_Variant = Nothing)
      Me.Kind = kind : Me.Text = text : Me.Value = value
    End Sub

    Public Overrides Function ToString() As String
      Select Case Kind
        Case SymbolKind.Value : Return Value.ToString()
        Case SymbolKind.Function : Return String.Format(CultureInfo.InvariantCulture, "{0}({1})", Text, Count)
        Case Else : Return Text
      End Select
    End Function
  End Class

  ''' <summary>Parses expression text into postfix symbols (shunting-yard) and evaluates them
  ''' against named variables. A failed evaluation gives the null variant.</summary>
  Public Class GH_ExpressionParser
    Private Shared ReadOnly Functions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
      "sin", "cos", "tan", "asin", "acos", "atan", "sinh", "cosh", "tanh", "sqrt", "abs", "exp", "ln", "log",
      "log10", "min", "max", "floor", "ceiling", "round", "sign", "pow", "real", "imag", "conj", "arg", "if",
      "format", "len", "upper", "lower"}
    Private Shared ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
      "pi", "e", "i", "j", "true", "false", "and", "or", "not", "mod"}

    Private ReadOnly m_variables As New Dictionary(Of String, GH_Variant)(StringComparer.OrdinalIgnoreCase)
    Private m_cache As Queue(Of GH_ParserSymbol)

    Public Sub New()
    End Sub

    ''' <summary>The flag is accepted for the callers; it changes nothing here, the constants
    ''' pi, e and i are always defined.</summary>
    Public Sub New(flag As Boolean)
    End Sub

    Public Shared Function IsValidVariableName(name As String) As Boolean
      If String.IsNullOrEmpty(name) OrElse Char.IsDigit(name(0)) Then Return False
      If Not name.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c) Then Return False
      Return Not Functions.Contains(name) AndAlso Not Keywords.Contains(name)
    End Function

    Public Sub AddVariable(name As String, value As Double)
      m_variables(name) = New GH_Variant(value)
    End Sub

    Public Sub AddVariableEx(name As String, value As GH_Variant)
      m_variables(name) = If(value, New GH_Variant())
    End Sub

    Public Function CacheSymbols(expression As String) As Boolean
      m_cache = Parse(expression)
      Return m_cache IsNot Nothing
    End Function

    Public Function CachedSymbols() As Queue(Of GH_ParserSymbol)
      Return If(m_cache Is Nothing, Nothing, New Queue(Of GH_ParserSymbol)(m_cache))
    End Function

    ''' <summary>Evaluates the cached symbols; throws where no expression was cached.</summary>
    Public Function Evaluate() As GH_Variant
      If m_cache Is Nothing Then Throw New InvalidOperationException("No valid expression has been cached")
      Return Evaluate(m_cache)
    End Function

    Public Function Evaluate(expression As String) As GH_Variant
      Dim symbols = Parse(expression)
      Return If(symbols Is Nothing, Nothing, Evaluate(symbols))
    End Function

    ''' <summary>Runs the symbols on a stack; the queue is only read.</summary>
    Public Function Evaluate(symbols As Queue(Of GH_ParserSymbol)) As GH_Variant
      If symbols Is Nothing Then Return New GH_Variant()
      Try
        Dim stack As New Stack(Of GH_Variant)
        For Each s As GH_ParserSymbol In symbols
          Dim result As GH_Variant = Nothing
          Select Case s.Kind
            Case GH_ParserSymbol.SymbolKind.Value
              result = s.Value
            Case GH_ParserSymbol.SymbolKind.Name
              m_variables.TryGetValue(s.Text, result)
            Case GH_ParserSymbol.SymbolKind.Operator
              If s.Text = "neg" OrElse s.Text = "not" Then
                result = Unary(s.Text, stack.Pop())
              Else
                Dim b = stack.Pop(), a = stack.Pop()
                result = Binary(s.Text, a, b)
              End If
            Case GH_ParserSymbol.SymbolKind.Function
              Dim args(s.Count - 1) As GH_Variant
              For k As Integer = s.Count - 1 To 0 Step -1
                args(k) = stack.Pop()
              Next
              result = CallFunction(s.Text.ToLowerInvariant(), args)
          End Select
          If result Is Nothing Then Return New GH_Variant()
          stack.Push(result.Duplicate())
        Next
        If stack.Count <> 1 Then Return New GH_Variant()
        Return stack.Pop()
      Catch
        Return New GH_Variant()
      End Try
    End Function

#Region "Parsing"
    Private Shared Function Precedence(op As String) As Integer
      Select Case op
        Case "or" : Return 1
        Case "and" : Return 2
        Case "=", "!=", "<", ">", "<=", ">=" : Return 3
        Case "&" : Return 4
        Case "+", "-" : Return 5
        Case "*", "/", "%" : Return 6
        Case "neg", "not" : Return 7
        Case Else : Return 8 ' ^
      End Select
    End Function

    ''' <summary>Text to postfix symbols; Nothing on a syntax error.</summary>
    Private Shared Function Parse(text As String) As Queue(Of GH_ParserSymbol)
      If text Is Nothing Then Return Nothing
      Dim output As New Queue(Of GH_ParserSymbol)
      Dim ops As New Stack(Of GH_ParserSymbol)
      Dim expectOperand As Boolean = True, afterCallOpen As Boolean = False
      Dim pos As Integer = 0
      While pos < text.Length
        Dim c As Char = text(pos)
        If Char.IsWhiteSpace(c) Then pos += 1 : Continue While
        Dim wasCallOpen As Boolean = afterCallOpen
        afterCallOpen = False
        Dim operand As GH_ParserSymbol = Nothing
        Dim op As String = Nothing

        If Char.IsDigit(c) OrElse (c = "."c AndAlso pos + 1 < text.Length AndAlso Char.IsDigit(text(pos + 1))) Then
          Dim start As Integer = pos, whole As Boolean = True
          While pos < text.Length AndAlso Char.IsDigit(text(pos)) : pos += 1 : End While
          If pos < text.Length AndAlso text(pos) = "."c Then
            whole = False : pos += 1
            While pos < text.Length AndAlso Char.IsDigit(text(pos)) : pos += 1 : End While
          End If
          If pos < text.Length AndAlso (text(pos) = "e"c OrElse text(pos) = "E"c) Then
            Dim p As Integer = pos + 1
            If p < text.Length AndAlso (text(p) = "+"c OrElse text(p) = "-"c) Then p += 1
            If p < text.Length AndAlso Char.IsDigit(text(p)) Then
              whole = False : pos = p
              While pos < text.Length AndAlso Char.IsDigit(text(pos)) : pos += 1 : End While
            End If
          End If
          Dim number As String = text.Substring(start, pos - start)
          Dim d As Double, n As Integer
          If Not Double.TryParse(number, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return Nothing
          Dim value As GH_Variant
          If pos < text.Length AndAlso "iIjJ".IndexOf(text(pos)) >= 0 AndAlso
            (pos + 1 = text.Length OrElse Not (Char.IsLetterOrDigit(text(pos + 1)) OrElse text(pos + 1) = "_"c)) Then
            pos += 1 : value = New GH_Variant(New Complex(0.0, d))
          ElseIf whole AndAlso Integer.TryParse(number, NumberStyles.None, CultureInfo.InvariantCulture, n) Then
            value = New GH_Variant(n)
          Else
            value = New GH_Variant(d)
          End If
          operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Value, number, value)

        ElseIf c = """"c Then
          Dim sb As New System.Text.StringBuilder()
          pos += 1
          Do
            If pos >= text.Length Then Return Nothing
            If text(pos) = """"c Then
              If pos + 1 < text.Length AndAlso text(pos + 1) = """"c Then sb.Append(""""c) : pos += 2 : Continue Do
              pos += 1 : Exit Do
            End If
            sb.Append(text(pos)) : pos += 1
          Loop
          operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Value, "text", New GH_Variant(sb.ToString()))

        ElseIf Char.IsLetter(c) OrElse c = "_"c Then
          Dim start As Integer = pos
          While pos < text.Length AndAlso (Char.IsLetterOrDigit(text(pos)) OrElse text(pos) = "_"c) : pos += 1 : End While
          Dim name As String = text.Substring(start, pos - start), lower As String = name.ToLowerInvariant()
          Dim nxt As Integer = pos
          While nxt < text.Length AndAlso Char.IsWhiteSpace(text(nxt)) : nxt += 1 : End While
          Select Case lower
            Case "and", "or", "not" : op = lower
            Case "mod" : op = "%"
            Case "true", "false" : operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Value, lower, New GH_Variant(lower = "true"))
            Case "pi" : operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Value, lower, New GH_Variant(Math.PI))
            Case "e" : operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Value, lower, New GH_Variant(Math.E))
            Case "i", "j" : operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Value, lower, New GH_Variant(New Complex(0.0, 1.0)))
            Case Else
              If nxt < text.Length AndAlso text(nxt) = "("c Then
                ' A function call: the function waits below its opening parenthesis.
                If Not expectOperand OrElse Not Functions.Contains(name) Then Return Nothing
                ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Function, lower))
                ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Open, "("))
                pos = nxt + 1 : afterCallOpen = True
                Continue While
              End If
              If Functions.Contains(name) Then Return Nothing
              operand = New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Name, name)
          End Select

        Else
          Dim two As String = If(pos + 1 < text.Length, text.Substring(pos, 2), "")
          Select Case two
            Case "||" : op = "or"
            Case "&&" : op = "and"
            Case "==" : op = "="
            Case "!=", "<>" : op = "!="
            Case "<=", ">=" : op = two
          End Select
          If op IsNot Nothing Then
            pos += 2
          Else
            pos += 1
            Select Case c
              Case "+"c, "-"c, "*"c, "/"c, "%"c, "^"c, "&"c, "<"c, ">"c, "="c : op = c
              Case "!"c : op = "not"
              Case "("c
                If Not expectOperand Then Return Nothing
                ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Open, "("))
                Continue While
              Case ")"c, ","c
                If expectOperand AndAlso Not (c = ")"c AndAlso wasCallOpen) Then Return Nothing
                While ops.Count > 0 AndAlso ops.Peek().Kind <> GH_ParserSymbol.SymbolKind.Open
                  output.Enqueue(ops.Pop())
                End While
                If ops.Count = 0 Then Return Nothing
                If c = ","c Then
                  ops.Pop()
                  If ops.Count = 0 OrElse ops.Peek().Kind <> GH_ParserSymbol.SymbolKind.Function Then Return Nothing
                  ops.Peek().Count += 1
                  ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Open, "("))
                  expectOperand = True
                Else
                  ops.Pop()
                  If ops.Count > 0 AndAlso ops.Peek().Kind = GH_ParserSymbol.SymbolKind.Function Then
                    If Not wasCallOpen Then ops.Peek().Count += 1
                    output.Enqueue(ops.Pop())
                  End If
                  expectOperand = False
                End If
                Continue While
              Case Else
                Return Nothing
            End Select
          End If
        End If

        If operand IsNot Nothing Then
          If Not expectOperand Then Return Nothing
          output.Enqueue(operand)
          expectOperand = False
        ElseIf expectOperand Then
          ' Only prefix operators may stand where an operand is expected; a unary plus is dropped.
          Select Case op
            Case "+" : Continue While
            Case "-" : ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Operator, "neg"))
            Case "not" : ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Operator, "not"))
            Case Else : Return Nothing
          End Select
        Else
          If op = "not" Then Return Nothing
          Dim prec As Integer = Precedence(op)
          While ops.Count > 0 AndAlso ops.Peek().Kind = GH_ParserSymbol.SymbolKind.Operator
            Dim top As Integer = Precedence(ops.Peek().Text)
            If top < prec OrElse (top = prec AndAlso op = "^") Then Exit While
            output.Enqueue(ops.Pop())
          End While
          ops.Push(New GH_ParserSymbol(GH_ParserSymbol.SymbolKind.Operator, op))
          expectOperand = True
        End If
      End While

      If expectOperand Then Return Nothing
      While ops.Count > 0
        If ops.Peek().Kind <> GH_ParserSymbol.SymbolKind.Operator Then Return Nothing
        output.Enqueue(ops.Pop())
      End While
      Return output
    End Function
#End Region

#Region "Values"
    Private Shared Function IsReal(v As GH_Variant) As Boolean
      Return v.Type = GH_VariantType.bool OrElse v.IsNumeric
    End Function

    Private Shared Function IsWhole(v As GH_Variant) As Boolean
      Return v.Type = GH_VariantType.bool OrElse v.Type = GH_VariantType.int
    End Function

    Private Shared Function IsComplex(v As GH_Variant) As Boolean
      Return v.Type = GH_VariantType.complex OrElse IsReal(v)
    End Function

    Private Shared Function IsGeometry(v As GH_Variant) As Boolean
      Return v.Type = GH_VariantType.point OrElse v.Type = GH_VariantType.vector
    End Function

    Private Shared Function Real(v As GH_Variant) As Double
      Select Case v.Type
        Case GH_VariantType.bool : Return If(v._Bool, 1.0, 0.0)
        Case GH_VariantType.int : Return v._Int
        Case Else : Return v._Double
      End Select
    End Function

    Private Shared Function Whole(v As GH_Variant) As Long
      Return If(v.Type = GH_VariantType.bool, If(v._Bool, 1L, 0L), CLng(v._Int))
    End Function

    Private Shared Function ToComplex(v As GH_Variant) As Complex
      Return If(v.Type = GH_VariantType.complex, v._Complex, New Complex(Real(v), 0.0))
    End Function

    Private Shared Function ToBool(v As GH_Variant, ByRef result As Boolean) As Boolean
      If v.Type = GH_VariantType.bool Then result = v._Bool : Return True
      If Not v.IsNumeric Then Return False
      result = Real(v) <> 0.0
      Return True
    End Function

    ''' <summary>An integer result where it fits, else a double.</summary>
    Private Shared Function FromLong(value As Long) As GH_Variant
      If value >= Integer.MinValue AndAlso value <= Integer.MaxValue Then Return New GH_Variant(CInt(value))
      Return New GH_Variant(CDbl(value))
    End Function

    Private Shared Function Coords(v As GH_Variant) As Double()
      If v.Type = GH_VariantType.point Then Return {v._Point.X, v._Point.Y, v._Point.Z}
      Return {v._Vector.X, v._Vector.Y, v._Vector.Z}
    End Function

    Private Shared Function FromCoords(point As Boolean, c As Double()) As GH_Variant
      If point Then Return New GH_Variant(New Point3d(c(0), c(1), c(2)))
      Return New GH_Variant(New Vector3d(c(0), c(1), c(2)))
    End Function

    ''' <summary>The raw value handed to String.Format.</summary>
    Private Shared Function Raw(v As GH_Variant) As Object
      Select Case v.Type
        Case GH_VariantType.null : Return Nothing
        Case GH_VariantType.bool : Return v._Bool
        Case GH_VariantType.int : Return v._Int
        Case GH_VariantType.double : Return v._Double
        Case Else : Return v.ToString()
      End Select
    End Function
#End Region

#Region "Operators"
    Private Shared Function Unary(op As String, a As GH_Variant) As GH_Variant
      If op = "not" Then
        Dim b As Boolean
        Return If(ToBool(a, b), New GH_Variant(Not b), Nothing)
      End If
      If IsWhole(a) Then Return FromLong(-Whole(a))
      If a.Type = GH_VariantType.double Then Return New GH_Variant(-a._Double)
      If a.Type = GH_VariantType.complex Then Return New GH_Variant(New Complex(-a._Complex.Real, -a._Complex.Imaginary))
      If IsGeometry(a) Then Return FromCoords(a.Type = GH_VariantType.point, Coords(a).Select(Function(x) -x).ToArray())
      Return Nothing
    End Function

    Private Shared Function Binary(op As String, a As GH_Variant, b As GH_Variant) As GH_Variant
      If a.Type = GH_VariantType.null OrElse b.Type = GH_VariantType.null Then Return Nothing
      Select Case op
        Case "or", "and"
          Dim x, y As Boolean
          If Not ToBool(a, x) OrElse Not ToBool(b, y) Then Return Nothing
          Return New GH_Variant(If(op = "or", x OrElse y, x AndAlso y))
        Case "=", "!=", "<", ">", "<=", ">="
          Return Compare(op, a, b)
        Case "&"
          Return New GH_Variant(a.ToString() & b.ToString())
      End Select
      If op = "+" AndAlso (a.Type = GH_VariantType.string OrElse b.Type = GH_VariantType.string) Then
        Return New GH_Variant(a.ToString() & b.ToString())
      End If
      If IsGeometry(a) OrElse IsGeometry(b) Then Return Geometry(op, a, b)

      If IsReal(a) AndAlso IsReal(b) Then
        If IsWhole(a) AndAlso IsWhole(b) AndAlso op <> "/" AndAlso op <> "^" AndAlso Not (op = "%" AndAlso Whole(b) = 0) Then
          Dim x As Long = Whole(a), y As Long = Whole(b)
          Select Case op
            Case "+" : Return FromLong(x + y)
            Case "-" : Return FromLong(x - y)
            Case "*" : Return FromLong(x * y)
            Case "%" : Return FromLong(x Mod y)
          End Select
        End If
        Dim p As Double = Real(a), q As Double = Real(b)
        Select Case op
          Case "+" : Return New GH_Variant(p + q)
          Case "-" : Return New GH_Variant(p - q)
          Case "*" : Return New GH_Variant(p * q)
          Case "/" : Return New GH_Variant(p / q)
          Case "%" : Return New GH_Variant(If(q = 0.0, Double.NaN, p Mod q))
          Case "^" : Return New GH_Variant(Math.Pow(p, q))
        End Select
      ElseIf IsComplex(a) AndAlso IsComplex(b) Then
        Dim p As Complex = ToComplex(a), q As Complex = ToComplex(b)
        Select Case op
          Case "+" : Return New GH_Variant(p + q)
          Case "-" : Return New GH_Variant(p - q)
          Case "*" : Return New GH_Variant(p * q)
          Case "/" : Return New GH_Variant(p / q)
          Case "^" : Return New GH_Variant(p.Power(q))
        End Select
      End If
      Return Nothing
    End Function

    ''' <summary>Numbers by value, complex numbers for (in)equality only, anything else by text.</summary>
    Private Shared Function Compare(op As String, a As GH_Variant, b As GH_Variant) As GH_Variant
      Dim c As Integer
      If IsReal(a) AndAlso IsReal(b) Then
        Dim p As Double = Real(a), q As Double = Real(b)
        If Double.IsNaN(p) OrElse Double.IsNaN(q) Then Return New GH_Variant(op = "!=")
        c = p.CompareTo(q)
      ElseIf IsComplex(a) AndAlso IsComplex(b) Then
        If op <> "=" AndAlso op <> "!=" Then Return Nothing
        Dim p As Complex = ToComplex(a), q As Complex = ToComplex(b)
        c = If(p.Real = q.Real AndAlso p.Imaginary = q.Imaginary, 0, 1)
      Else
        c = String.CompareOrdinal(a.ToString(), b.ToString())
      End If
      Select Case op
        Case "=" : Return New GH_Variant(c = 0)
        Case "!=" : Return New GH_Variant(c <> 0)
        Case "<" : Return New GH_Variant(c < 0)
        Case ">" : Return New GH_Variant(c > 0)
        Case "<=" : Return New GH_Variant(c <= 0)
        Case Else : Return New GH_Variant(c >= 0)
      End Select
    End Function

    ''' <summary>Points and vectors on their coordinates: point ± vector and point + point give a
    ''' point, point − point a vector, vectors add, and either scales by a number.</summary>
    Private Shared Function Geometry(op As String, a As GH_Variant, b As GH_Variant) As GH_Variant
      If IsGeometry(a) AndAlso IsGeometry(b) Then
        Dim p = Coords(a), q = Coords(b)
        Dim aPoint As Boolean = a.Type = GH_VariantType.point, bPoint As Boolean = b.Type = GH_VariantType.point
        If op = "+" Then Return FromCoords(aPoint OrElse bPoint, {p(0) + q(0), p(1) + q(1), p(2) + q(2)})
        If op <> "-" OrElse (bPoint AndAlso Not aPoint) Then Return Nothing
        Return FromCoords(aPoint AndAlso Not bPoint, {p(0) - q(0), p(1) - q(1), p(2) - q(2)})
      End If
      Dim g As GH_Variant = If(IsGeometry(a), a, b), n As GH_Variant = If(IsGeometry(a), b, a)
      If Not IsReal(n) OrElse Not (op = "*" OrElse (op = "/" AndAlso g Is a)) Then Return Nothing
      Dim f As Double = If(op = "*", Real(n), 1.0 / Real(n))
      Return FromCoords(g.Type = GH_VariantType.point, Coords(g).Select(Function(x) x * f).ToArray())
    End Function
#End Region

#Region "Functions"
    Private Shared Function CallFunction(name As String, args As GH_Variant()) As GH_Variant
      Dim n As Integer = args.Length
      Select Case name
        Case "if"
          Dim c As Boolean
          If n <> 3 OrElse Not ToBool(args(0), c) Then Return Nothing
          Return If(c, args(1), args(2))
        Case "format"
          If n < 1 OrElse args(0).Type <> GH_VariantType.string Then Return Nothing
          Return New GH_Variant(String.Format(CultureInfo.InvariantCulture, args(0)._String, args.Skip(1).Select(AddressOf Raw).ToArray()))
        Case "len", "upper", "lower"
          If n <> 1 OrElse args(0).Type = GH_VariantType.null Then Return Nothing
          Dim s As String = args(0).ToString()
          If name = "len" Then Return New GH_Variant(s.Length)
          Return New GH_Variant(If(name = "upper", s.ToUpperInvariant(), s.ToLowerInvariant()))
        Case "min", "max"
          If n = 0 OrElse Not args.All(AddressOf IsReal) Then Return Nothing
          If args.All(AddressOf IsWhole) Then
            Return FromLong(If(name = "min", args.Min(AddressOf Whole), args.Max(AddressOf Whole)))
          End If
          Return New GH_Variant(If(name = "min", args.Min(AddressOf Real), args.Max(AddressOf Real)))
        Case "pow"
          Return If(n = 2, Binary("^", args(0), args(1)), Nothing)
        Case "log"
          If n = 2 Then
            If IsReal(args(0)) AndAlso IsReal(args(1)) AndAlso Real(args(0)) >= 0.0 Then Return New GH_Variant(Math.Log(Real(args(0)), Real(args(1))))
            If Not IsComplex(args(0)) OrElse Not IsComplex(args(1)) Then Return Nothing
            Return New GH_Variant(ToComplex(args(0)).Log() / ToComplex(args(1)).Log())
          End If
        Case "round"
          If n = 2 AndAlso args(0).IsNumeric AndAlso IsWhole(args(1)) Then
            Return New GH_Variant(Math.Round(Real(args(0)), CInt(Whole(args(1))), MidpointRounding.AwayFromZero))
          End If
      End Select

      If n <> 1 Then Return Nothing
      Dim a As GH_Variant = args(0)
      If a.Type = GH_VariantType.complex Then Return ComplexFunction(name, a._Complex)
      If Not IsReal(a) Then Return Nothing
      Dim x As Double = Real(a)
      Select Case name
        Case "sin" : Return New GH_Variant(Math.Sin(x))
        Case "cos" : Return New GH_Variant(Math.Cos(x))
        Case "tan" : Return New GH_Variant(Math.Tan(x))
        Case "asin", "acos"
          If x < -1.0 OrElse x > 1.0 Then Return ComplexFunction(name, New Complex(x, 0.0))
          Return New GH_Variant(If(name = "asin", Math.Asin(x), Math.Acos(x)))
        Case "atan" : Return New GH_Variant(Math.Atan(x))
        Case "sinh" : Return New GH_Variant(Math.Sinh(x))
        Case "cosh" : Return New GH_Variant(Math.Cosh(x))
        Case "tanh" : Return New GH_Variant(Math.Tanh(x))
        Case "exp" : Return New GH_Variant(Math.Exp(x))
        Case "sqrt", "ln", "log", "log10"
          If x < 0.0 Then Return ComplexFunction(name, New Complex(x, 0.0))
          Select Case name
            Case "sqrt" : Return New GH_Variant(Math.Sqrt(x))
            Case "ln" : Return New GH_Variant(Math.Log(x))
            Case Else : Return New GH_Variant(Math.Log10(x))
          End Select
        Case "abs" : Return If(IsWhole(a), FromLong(Math.Abs(Whole(a))), New GH_Variant(Math.Abs(x)))
        Case "floor", "ceiling", "round"
          If IsWhole(a) Then Return FromLong(Whole(a))
          If name = "floor" Then Return New GH_Variant(Math.Floor(x))
          If name = "ceiling" Then Return New GH_Variant(Math.Ceiling(x))
          Return New GH_Variant(Math.Round(x, MidpointRounding.AwayFromZero))
        Case "sign" : Return New GH_Variant(Math.Sign(x))
        Case "real" : Return New GH_Variant(x)
        Case "imag" : Return New GH_Variant(0.0)
        Case "conj" : Return New GH_Variant(New Complex(x, 0.0))
        Case "arg" : Return New GH_Variant(Math.Atan2(0.0, x))
      End Select
      Return Nothing
    End Function

    Private Shared Function ComplexFunction(name As String, c As Complex) As GH_Variant
      Select Case name
        Case "sin" : Return New GH_Variant(c.Sin())
        Case "cos" : Return New GH_Variant(c.Cos())
        Case "tan" : Return New GH_Variant(c.Tan())
        Case "asin" : Return New GH_Variant(c.ASin())
        Case "acos" : Return New GH_Variant(c.ACos())
        Case "atan" : Return New GH_Variant(c.ATan())
        Case "sinh", "cosh", "tanh"
          Dim p As Complex = c.Exponential(), q As Complex = New Complex(-c.Real, -c.Imaginary).Exponential()
          If name = "sinh" Then Return New GH_Variant((p - q) / New Complex(2.0, 0.0))
          If name = "cosh" Then Return New GH_Variant((p + q) / New Complex(2.0, 0.0))
          Return New GH_Variant((p - q) / (p + q))
        Case "sqrt" : Return New GH_Variant(c.SquareRoot())
        Case "exp" : Return New GH_Variant(c.Exponential())
        Case "ln" : Return New GH_Variant(c.Log())
        Case "log", "log10" : Return New GH_Variant(c.Log10())
        Case "abs" : Return New GH_Variant(c.Modulus())
        Case "real" : Return New GH_Variant(c.Real)
        Case "imag" : Return New GH_Variant(c.Imaginary)
        Case "conj" : Return New GH_Variant(New Complex(c.Real, -c.Imaginary))
        Case "arg" : Return New GH_Variant(c.Argument())
        Case Else : Return Nothing
      End Select
    End Function
#End Region
  End Class

  ' The host rewrites alternative notations before parsing; here the text is handed on unchanged.
  Public NotInheritable Class GH_ExpressionSyntaxWriter
    Public Shared Function RewriteAll(text As String) As String
      Return text
    End Function

    Public Shared Function RewriteForEvaluator(text As String) As String
      Return text
    End Function
  End Class
End Namespace

Namespace Grasshopper.Kernel
  Partial Public NotInheritable Class GH_Convert
    ''' <summary>The nickname with everything but letters, digits and underscores removed.</summary>
    Public Shared Function ToVariableName(nickname As String) As String
      If nickname Is Nothing Then Return String.Empty
      Return New String(nickname.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c).ToArray())
    End Function

    ''' <summary>A variant holding the raw value of the data (goo is unwrapped first); Nothing
    ''' where the type has no variant.</summary>
    Public Shared Function ToVariant(data As Object) As Expressions.GH_Variant
      If TypeOf data Is IGH_Goo Then data = DirectCast(data, IGH_Goo).ScriptVariable()
      data = GH_GooTypes.Normalize(data)
      Select Case True
        Case TypeOf data Is Expressions.GH_Variant : Return DirectCast(data, Expressions.GH_Variant).Duplicate()
        Case TypeOf data Is Boolean : Return New Expressions.GH_Variant(CBool(data))
        Case TypeOf data Is Integer : Return New Expressions.GH_Variant(CInt(data))
        Case TypeOf data Is Double : Return New Expressions.GH_Variant(CDbl(data))
        Case TypeOf data Is String : Return New Expressions.GH_Variant(CStr(data))
        Case TypeOf data Is Complex : Return New Expressions.GH_Variant(DirectCast(data, Complex))
        Case TypeOf data Is Point3d : Return New Expressions.GH_Variant(DirectCast(data, Point3d))
        Case TypeOf data Is Vector3d : Return New Expressions.GH_Variant(DirectCast(data, Vector3d))
        Case Else : Return Nothing
      End Select
    End Function

    ''' <summary>Evaluates the text with a new parser; text that does not evaluate comes back as a
    ''' text variant. With recursive, a text result is evaluated again until it is no longer text
    ''' or no longer evaluates.</summary>
    Public Shared Function ParseExpression(expression As String, recursive As Boolean) As Expressions.GH_Variant
      Dim result = New Expressions.GH_ExpressionParser().Evaluate(expression)
      If result Is Nothing OrElse result.Type = Expressions.GH_VariantType.null Then Return New Expressions.GH_Variant(expression)
      If recursive AndAlso result.Type = Expressions.GH_VariantType.text AndAlso result._String <> expression Then Return ParseExpression(result._String, True)
      Return result
    End Function
  End Class
End Namespace
