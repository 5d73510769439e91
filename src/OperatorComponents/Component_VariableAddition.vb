' Sums any number of inputs of mixed kinds into one result, in a Grasshopper component whose input
' list the user can grow or shrink. SolveInstance reads each input that has data as a quick-cast
' value and feeds them in input order to a single SummationList. The SummationList keeps one
' running total per kind and a tag saying which total is live. Numeric kinds are promoted as they
' meet (boolean to integer to number to complex), and points absorb vectors. Colours only add to
' colours, and any other pairing stops the solve with an error. VariableParameterMaintenance runs
' at registration and again through the variable-parameter interface, so input names and
' descriptions always follow position.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents
  ''' <summary>
  ''' Every input is an optional generic item, and there is a single Result output that carries the
  ''' total's Goo.
  ''' </summary>
  Public Class Component_VariableAddition
    Inherits GH_Component
    Implements IGH_InitCodeAware, IGH_VariableParameterComponent

    Public Sub New()
      MyBase.New("Addition", "A+B", "Mathematical addition", "Math", "Operators")
    End Sub

#Region "Resources"

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Addition_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As Kernel.GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{A0D62394-A118-422D-ABB3-6AF115C75B25}")
      End Get
    End Property

    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
      ' Init code typed when placing the component is assigned to the second input, index 1, which
      ' RegisterInputParams always creates.
      AssignInitCodeToInputParameter(1, code)
    End Sub

#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
      ' Both inputs start with empty names, but VariableParameterMaintenance below overwrites
      ' name, nickname, description, optional flag and access, so the values passed here don't
      ' survive.
      pManager.AddGenericParameter(String.Empty, String.Empty, String.Empty, GH_ParamAccess.item)
      pManager.AddGenericParameter(String.Empty, String.Empty, String.Empty, GH_ParamAccess.item)

      VariableParameterMaintenance()
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "R", "Result of addition", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      DA.DisableGapLogic()

      ' One accumulator serves each solve iteration, and inputs are added in order. Order matters
      ' because the first value fixes the starting kind, and each later value is promoted or
      ' rejected against the current kind.
      Dim total As SummationList = New SummationList()
      Dim [error] As String = Nothing
      Dim initial_pass As Boolean = True
      For i As Integer = 0 To Params.Input.Count - 1
        Dim data As IGH_QuickCast = Nothing
        ' Inputs without data are skipped rather than failing the solve, which works because every
        ' input is made optional. If all inputs are skipped, total.Goo is Nothing and the output
        ' is set to Nothing.
        If Not DA.GetData(i, data) Then Continue For
        If data Is Nothing Then Continue For

        ' The first incompatible value aborts the iteration with its message and no output is set,
        ' even though earlier inputs were already added; for example 2 followed by a point reports
        ' "Points cannot be added to integers".
        If Not total.AddValue(data, [error]) Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, [error])
          Return
        End If

        initial_pass = False
      Next

      DA.SetData(0, total.Goo)
    End Sub

    Public Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
      ' Inputs may be inserted at any position, but the output side is fixed at the single Result.
      If side = GH_ParameterSide.Output Then Return False

      Return True
    End Function

    Public Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
      If side = GH_ParameterSide.Output Then Return False

      ' Removal needs at least two inputs, so the component can never be left with none.
      If Params.Input.Count < 2 Then Return False

      Return True
    End Function

    Public Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
      ' New inputs get no names here; VariableParameterMaintenance assigns them from their
      ' position.
      Return New Param_GenericObject
    End Function

    Public Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
      Return True
    End Function

    Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
      ' A new pattern on each call restarts naming from its first entry, so after inserts or
      ' removals names follow the current order rather than keeping old ones.
      Dim pattern As GH_StringPattern = New GH_StringPattern("ABCDEFGHIJKLMNOPQRSTUVWXYZ")

      For i = 0 To Params.Input.Count - 1
        Dim current = Params.Input(i)
        ' Made optional so that an unconnected input doesn't stop the component from solving;
        ' SolveInstance simply skips it.
        current.Optional = True
        current.Access = GH_ParamAccess.item
        current.Name = pattern.Next
        current.NickName = current.Name

        Dim nth As String = String.Empty
        Select Case i
          Case 0 : nth = "First"
          Case 1 : nth = "Second"
          Case 2 : nth = "Third"
          Case 3 : nth = "Fourth"
          Case 4 : nth = "Fifth"
          Case 5 : nth = "Sixth"
          Case 6 : nth = "Seventh"
          Case 7 : nth = "Eighth"
          Case 8 : nth = "Ninth"
          Case 9 : nth = "Tenth"
          ' Past ten, the ordinal is built from the 1-based number. Endings 11, 12 and 13 are
          ' tested before 1, 2 and 3, so i=10 gives "11th" while i=20 gives "21st", i=21 "22nd"
          ' and i=22 "23rd".
          Case Else
            nth = (i + 1).ToString()
            If nth.EndsWith("11") _
              OrElse nth.EndsWith("12") _
              OrElse nth.EndsWith("13") _
              OrElse nth.EndsWith("4") _
              OrElse nth.EndsWith("5") _
              OrElse nth.EndsWith("6") _
              OrElse nth.EndsWith("7") _
              OrElse nth.EndsWith("8") _
              OrElse nth.EndsWith("9") _
              OrElse nth.EndsWith("0") Then

              nth += "th"
            ElseIf nth.EndsWith("1") Then
              nth += "st"
            ElseIf nth.EndsWith("2") Then
              nth += "nd"
            ElseIf nth.EndsWith("3") Then
              nth += "rd"
            End If
        End Select

        ' For example, the third input gets "Third item for addition".
        current.Description = String.Format("{0} item for addition", nth)
      Next
    End Sub

    ''' <summary>
    ''' Running total that holds one kind of value at a time: m_type names the live field and the
    ''' other fields are ignored. Each AddValue either folds the value into the live field, promotes
    ''' the total to a wider kind, or rejects the pairing.
    ''' </summary>
    Private Class SummationList
      Private m_number As Double
      ''' <summary>
      ''' Integer sums are kept in 64 bits so that adding several 32-bit inputs doesn't wrap; Goo
      ''' narrows the result back when it fits.
      ''' </summary>
      Private m_integer As Int64

      Private m_complex As Kernel.Types.Complex
      Private m_color As System.Drawing.Color
      Private m_point As Rhino.Geometry.Point3d
      Private m_vector As Rhino.Geometry.Vector3d

      ''' <summary>
      ''' Starts empty and is only ever set to int, num, complex, col, pt or vec, so the Case Else
      ''' branches in AddValue run only for the first value added.
      ''' </summary>
      Private m_type As GH_QuickCastType = GH_QuickCastType.empty

      ''' <summary>
      ''' Returns False with message set when a value is rejected. On success message is left
      ''' untouched, so it is meaningful only after a False.
      ''' </summary>
      Public Function AddValue(data As Kernel.Types.IGH_QuickCast, <System.Runtime.InteropServices.Out()> ByRef message As String) As Boolean
        ' Text is evaluated as an expression and replaced by the typed value it yields, so the
        ' kind switch below never sees text. If the expression result is still text, the text must
        ' parse as a colour or the add fails.
        If data.QC_Type = GH_QuickCastType.text Then
          Dim value As Kernel.Expressions.GH_Variant = GH_Convert.ParseExpression(data.QC_Text(), True)

          If value.Type = Kernel.Expressions.GH_VariantType.text Then
            Dim col As System.Drawing.Color
            If GH_Convert.ToColor(data.QC_Text, col, GH_Conversion.Secondary) Then
              data = New Kernel.Types.GH_Colour(col)
            Else
              message = "Text cannot be added unless it can be evaluated as another data type"
              Return False
            End If
          End If

          ' Expression results of any variant type other than those listed are rejected.
          Select Case value.Type
            Case Kernel.Expressions.GH_VariantType.text
              ' Already converted to a colour above.
            Case Kernel.Expressions.GH_VariantType.bool : data = New Kernel.Types.GH_Boolean(value._Bool)
            Case Kernel.Expressions.GH_VariantType.complex : data = New Kernel.Types.GH_ComplexNumber(value._Complex)
            Case Kernel.Expressions.GH_VariantType.double : data = New Kernel.Types.GH_Number(value._Double)
            Case Kernel.Expressions.GH_VariantType.int : data = New Kernel.Types.GH_Integer(value._Int)
            Case Kernel.Expressions.GH_VariantType.point : data = New Kernel.Types.GH_Point(value._Point)
            Case Else
              message = "Text could not be converted to an addable data type."
              Return False
          End Select
        End If

        Select Case data.QC_Type
          Case GH_QuickCastType.bool
            ' Booleans count as 1 or 0 and add to integer, number and complex totals; a boolean
            ' arriving first starts an integer total. Example: True, True, 2.5 gives integer 1,
            ' then 2, then number 4.5.
            Select Case m_type
              Case GH_QuickCastType.int
                If data.QC_Bool() Then
                  m_integer += 1
                End If
                Return True

              Case GH_QuickCastType.num
                If data.QC_Bool() Then
                  m_number += 1
                End If
                Return True

              Case GH_QuickCastType.complex
                If data.QC_Bool() Then
                  m_complex += New Kernel.Types.Complex(1, 0)
                End If
                Return True

              Case GH_QuickCastType.pt
                message = "Booleans cannot be added to points"
                Return False

              Case GH_QuickCastType.vec
                message = "Booleans cannot be added to vectors"
                Return False

              Case GH_QuickCastType.col
                message = "Booleans cannot be added to colours"
                Return False

              Case Else
                m_type = GH_QuickCastType.int
                If data.QC_Bool() Then
                  m_integer = 1
                Else
                  m_integer = 0
                End If
                Return True
            End Select

          Case GH_QuickCastType.int
            ' Integers join integer, number and complex totals without changing their kind.
            Select Case m_type
              Case GH_QuickCastType.int
                m_integer += data.QC_Int()
                Return True

              Case GH_QuickCastType.num
                m_number += data.QC_Int()
                Return True

              Case GH_QuickCastType.complex
                m_complex += New Kernel.Types.Complex(CDbl(data.QC_Int()), 0)
                Return True

              Case GH_QuickCastType.pt
                message = "Integers cannot be added to points"
                Return False

              Case GH_QuickCastType.vec
                message = "Integers cannot be added to vectors"
                Return False

              Case GH_QuickCastType.col
                message = "Numbers cannot be added to colours"
                Return False

              Case Else
                m_type = GH_QuickCastType.int
                m_integer = data.QC_Int()
                Return True
            End Select

          Case GH_QuickCastType.num
            Select Case m_type
              ' An integer total meeting a number becomes a number total. For example, integer 3
              ' plus 2.5 sets m_number to 5.5 and switches m_type, after which m_integer is
              ' ignored.
              Case GH_QuickCastType.int
                m_type = GH_QuickCastType.num
                m_number = m_integer + data.QC_Num

                Return True

              Case GH_QuickCastType.num
                m_number += data.QC_Num
                Return True

              Case GH_QuickCastType.complex
                m_complex += New Kernel.Types.Complex(data.QC_Num(), 0)
                Return True

              Case GH_QuickCastType.pt
                message = "Numbers cannot be added to points"
                Return False

              Case GH_QuickCastType.vec
                message = "Numbers cannot be added to vectors"
                Return False

              Case GH_QuickCastType.col
                message = "Numbers cannot be added to colours"
                Return False

              Case Else
                m_type = GH_QuickCastType.num
                m_number = data.QC_Num()
                Return True
            End Select

          Case GH_QuickCastType.complex
            ' Complex values promote integer and number totals; for example number 1.5 plus 2+3i
            ' gives 3.5+3i.
            Select Case m_type
              Case GH_QuickCastType.int
                m_type = GH_QuickCastType.complex
                m_complex = New Kernel.Types.Complex(CDbl(m_integer), 0) + data.QC_Complex
                Return True

              Case GH_QuickCastType.num
                m_type = GH_QuickCastType.complex
                m_complex = New Kernel.Types.Complex(m_number, 0) + data.QC_Complex
                Return True

              Case GH_QuickCastType.complex
                m_complex += data.QC_Complex
                Return True

              Case GH_QuickCastType.pt
                message = "Complex numbers cannot be added to points"
                Return False

              Case GH_QuickCastType.vec
                message = "Complex numbers cannot be added to vectors"
                Return False

              Case GH_QuickCastType.col
                message = "Complex numbers cannot be added to colours"
                Return False

              Case Else
                m_type = GH_QuickCastType.complex
                m_complex = data.QC_Complex
                Return True
            End Select

          Case GH_QuickCastType.col
            Select Case m_type
              Case GH_QuickCastType.int
                message = "colours cannot be added to points"
                Return False

              Case GH_QuickCastType.num
                message = "colours cannot be added to points"
                Return False

              Case GH_QuickCastType.complex
                message = "colours cannot be added to points"
                Return False

              Case GH_QuickCastType.pt
                message = "colours cannot be added to points"
                Return False

              Case GH_QuickCastType.vec
                message = "colours cannot be added to vectors"
                Return False

              Case GH_QuickCastType.col
                ' Channels, alpha included, are summed as integers before
                ' ColourUtil.ColourFromARGB builds the new colour; for example (255,10,20,30) plus
                ' (255,5,5,5) passes (510,15,25,35).
                Dim colour As Kernel.Types.GH_Colour = _
                                ColourComponents.ColourUtil.ColourFromARGB _
                                 ((CInt(m_color.A) + data.QC_Col.A), _
                                  (CInt(m_color.R) + data.QC_Col.R), _
                                  (CInt(m_color.G) + data.QC_Col.G), _
                                  (CInt(m_color.B) + data.QC_Col.B))

                m_color = colour.Value
                Return True

              ' A colour arriving first starts a colour total; colours combine with no other kind.
              Case Else
                m_type = GH_QuickCastType.col
                m_color = data.QC_Col()
                Return True
            End Select

          Case GH_QuickCastType.pt
            Select Case m_type
              Case GH_QuickCastType.int
                message = "Points cannot be added to integers"
                Return False

              Case GH_QuickCastType.num
                message = "Points cannot be added to numbers"
                Return False

              Case GH_QuickCastType.complex
                message = "Points cannot be added to complex numbers"
                Return False

              Case GH_QuickCastType.pt
                ' Point plus point adds coordinates component-wise, so (1,2,3) and (4,5,6) give
                ' (5,7,9).
                m_point += data.QC_Pt
                Return True

              Case GH_QuickCastType.vec
                ' A point joining a vector total is moved by it, so the result is a point, as
                ' when the vector joins a point total.
                m_type = GH_QuickCastType.pt
                m_point = data.QC_Pt() + m_vector
                Return True

              Case GH_QuickCastType.col
                message = "Points cannot be added to colours"
                Return False
              Case Else
                m_type = GH_QuickCastType.pt
                m_point = data.QC_Pt()
                Return True
            End Select

          Case GH_QuickCastType.vec
            Select Case m_type
              Case GH_QuickCastType.int
                message = "Vectors cannot be added to integers"
                Return False

              Case GH_QuickCastType.num
                message = "Vectors cannot be added to numbers"
                Return False

              Case GH_QuickCastType.complex
                message = "Vectors cannot be added to complex numbers"
                Return False

              ' A vector joining a point total moves the point, and the total stays a point.
              Case GH_QuickCastType.pt
                m_point += data.QC_Vec()
                Return True

              Case GH_QuickCastType.vec
                m_vector += data.QC_Vec()
                Return True

              Case GH_QuickCastType.col
                message = "Vectors cannot be added to colours"
                Return False
              Case Else
                m_type = GH_QuickCastType.vec
                m_vector = data.QC_Vec()
                Return True
            End Select

          ' Any other quick-cast kind is rejected outright, whatever the total holds.
          Case Else
            message = "Only similar types of data can be added together"
            Return False

        End Select

      End Function

      ''' <summary>
      ''' Wraps the live total in the matching Goo type, and returns Nothing while no value has been
      ''' added.
      ''' </summary>
      Public ReadOnly Property Goo() As Kernel.Types.IGH_Goo
        Get
          Select Case m_type
            Case GH_QuickCastType.int
              ' An integer sum outside the 32-bit range is returned as a number instead; for
              ' example 2147483647 plus 1 gives 2147483648 as a GH_Number.
              If m_integer > Integer.MaxValue Then
                Return New Kernel.Types.GH_Number(CDbl(m_integer))
              ElseIf m_integer < Integer.MinValue Then
                Return New Kernel.Types.GH_Number(CDbl(m_integer))
              Else
                Return New Kernel.Types.GH_Integer(CInt(m_integer))
              End If
            Case GH_QuickCastType.num : Return New Kernel.Types.GH_Number(m_number)
            Case GH_QuickCastType.complex : Return New Kernel.Types.GH_ComplexNumber(m_complex)
            Case GH_QuickCastType.col : Return New Kernel.Types.GH_Colour(m_color)
            Case GH_QuickCastType.pt : Return New Kernel.Types.GH_Point(m_point)
            Case GH_QuickCastType.vec : Return New Kernel.Types.GH_Vector(m_vector)
            Case Else : Return Nothing
          End Select
        End Get
      End Property

    End Class

  End Class
End Namespace
