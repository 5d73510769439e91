' Defines Grasshopper components for scalar arithmetic: two-input operators (modulus, power,
' N-base logarithm), list reductions that output a total plus running partial results, and a
' greedy component that builds an addition series toward a goal. The operator components supply
' only their inputs, a PerformOperation override and metadata, and inherit everything else from
' Component_AbstractOperator. The list and series components read their inputs through
' IGH_DataAccess in SolveInstance, compute in one pass, and write results back by output index.
' Components marked hidden keep their fixed GUIDs so that saved definitions still resolve to them.
' Each class here is independent of the others, so they share no state.
Imports System.Drawing
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry

Namespace OperatorComponents

    ''' <summary>
    ''' Hidden via Exposure. Only the inputs, the operation, the icon and the identifier are defined
    ''' here; all other behaviour comes from Component_AbstractOperator.
    ''' </summary>
    Public Class Component_Modulus_OBSOLETE_AS_WELL
        Inherits Component_AbstractOperator

        Public Sub New()
            MyBase.New("Modulus", "Mod", _
                       "Divide two numbers and return only the remainder.", _
                        "Scalar", "Operators")
        End Sub


        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Base number", "A", "The base number", _
                                        GH_ParamAccess.item)
            pManager.AddNumberParameter("Modulus", "B", "The modulus", _
                                        GH_ParamAccess.item)

        End Sub

        Protected Overrides Function PerformOperation(ByVal A As Double, ByVal B As Double) As Double
            ' VB Mod on Doubles gives a result with the sign of A. For example, 7.5 Mod 2 = 1.5
            ' and -7 Mod 3 = -1. A B of 0 gives NaN rather than an exception.
            Return A Mod B
        End Function

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Modulus_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{9EBCCBB4-F3E3-4ee1-AF31-2F301F2516F0}")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Hidden power operator whose inputs A and B are the base and the exponent.
    ''' </summary>
    Public Class Component_Power_OBSOLETE
        Inherits Component_AbstractOperator

        Public Sub New()
            MyBase.New("Power", "Pow", _
                       "Raise a number to a power.", _
                        "Scalar", "Polynomials")
        End Sub
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Base number", "A", "The base number to raise to a power", _
                                        GH_ParamAccess.item)
            pManager.AddNumberParameter("Exponent", "B", "The exponent of the operation", _
                            GH_ParamAccess.item)
        End Sub

        Protected Overrides Function PerformOperation(ByVal A As Double, ByVal B As Double) As Double
            ' The ^ operator on Doubles follows Math.Pow: 2 ^ 3 = 8 and 4 ^ 0.5 = 2. A negative
            ' base with a fractional exponent, such as (-8) ^ (1/3), gives NaN.
            Return A ^ B
        End Function

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.Power_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{96C8C5F2-5F8E-4bb3-B19F-EB61D9CEFA46}")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Operator whose first input is the value and whose second input is the logarithm base.
    ''' </summary>
    Public Class Component_NBaseLogarithm
        Inherits Component_AbstractOperator

        Public Sub New()
            MyBase.New("Log N", "LogN", _
                       "Return the N-base logarithm of a number.", _
                       "Maths", "Polynomials")
        End Sub
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Number", "V", "Value", _
                                        GH_ParamAccess.item)
            pManager.AddNumberParameter("Base", "B", "Logarithm base", _
                            GH_ParamAccess.item)

        End Sub
        Protected Overrides Function PerformOperation(A As Double, B As Double) As Double
            ' Math.Log(A, B) is the logarithm of A in base B, so Log(8, 2) = 3. A negative A, or a
            ' base of 1, gives NaN. An A of 0 gives negative infinity.
            Return Math.Log(A, B)
        End Function

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                ' The two flags combined with Or place the component in the tertiary section and
                ' also mark it obscure.
                Return GH_Exposure.tertiary Or GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.LogarithmNBase_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{7AB8D289-26A2-4dd4-B4AD-DF5B477999D8}")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Hidden mass addition that outputs only the total of a number list.
    ''' </summary>
    Public Class Component_MassAddition_OBSOLETE
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Mass Addition", _
                       "MA", _
                       "Perform mass addition of a list of numbers", _
                       "Scalar", _
                       "Util")
        End Sub
        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Input", "I", "Input values for mass addition", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Result", "R", "Resulting of mass addition", GH_ParamAccess.item)
        End Sub

        Protected Overrides Sub SolveInstance(DA As Kernel.IGH_DataAccess)
            Dim _Input As New List(Of GH_Number)
            ' If the list cannot be read, the component stops and leaves its output unset.
            If Not DA.GetDataList(0, _Input) Then Return

            Dim Sum As Double = 0

            For Each item In _Input
                ' Null entries are skipped, so a list with gaps still sums its remaining values. A
                ' list holding only nulls gives 0.
                If item Is Nothing Then Continue For
                Sum += item.Value
            Next

            DA.SetData(0, New GH_Number(Sum))
        End Sub

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{BB64B2FB-F87A-432f-86F8-393F4EE21310}")
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.MassAddition_24x24
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Hidden mass addition that adds a second output holding the running totals.
    ''' </summary>
    Public Class Component_MassAddition_OBSOLETE_AS_WELL
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Mass Addition", _
                       "MA", _
                       "Perform mass addition of a list of numbers", _
                       "Scalar", _
                       "Util")
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Input", "I", "Input values for mass addition", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Result", "R", "Resulting of mass addition", GH_ParamAccess.item)
            pManager.AddNumberParameter("Partial Result", "Pr", "List of partial results", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)
            Dim _Previous As List(Of GH_Number)
            Dim _Input As New List(Of GH_Number)

            If Not DA.GetDataList(0, _Input) Then Return

            _Previous = New List(Of GH_Number)

            Dim Sum As Double = 0

            For I As Integer = 0 To _Input.Count - 1
                ' Nulls contribute nothing and add no partial entry, so the partial list can be
                ' shorter than the input.
                If _Input(I) Is Nothing Then Continue For
                Sum += _Input(I).Value

                ' The first non-null item is copied as it is. Each later partial is the previous
                ' partial plus the current value. For [2, null, 5, 1] this gives partials 2, 7, 8
                ' and a total of 8.
                If _Previous.Count = 0 Then

                    _Previous.Add(_Input(I).DuplicateNumber)

                Else

                    _Previous.Add(New GH_Number(_Previous(_Previous.Count - 1).Value + _Input(I).Value))

                End If
            Next

            ' The total is written as a plain Double, while the partials are written as GH_Number
            ' values.
            DA.SetData(0, Sum)
            DA.SetDataList(1, _Previous)
        End Sub

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{74D95062-0BEC-4a4e-9026-5141FCA954A6}")
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.MassAddition_24x24
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Current mass addition. It accepts mixed generic items, picks one numeric or vector sum type
    ''' that fits every non-null item, and outputs both the total and the running partial sums in
    ''' that type.
    ''' </summary>
    Public Class Component_MassAddition
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Mass Addition", _
                       "MA", _
                       "Perform mass addition of a list of items", _
                       "Maths", _
                       "Operators")
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("Input", "I", "Input values for mass addition (either numbers or vectors)", _
                                         GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("Result", "R", "Result of mass addition", _
                                         GH_ParamAccess.item)
            pManager.AddGenericParameter("Partial Results", "Pr", "List of partial results", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)
            ' Items are read as IGH_QuickCast so that each one can report its type and convert
            ' itself to int, number, complex or vector.
            Dim input As New List(Of IGH_QuickCast)
            If Not DA.GetDataList(0, input) Then Return

            ' The four flags record which sum types are still possible, and each one can only
            ' change from True to False. Booleans and ints fit ints, num and compl; numbers fit
            ' num and compl; complex fits only compl; points and vectors fit only vecs. The
            ' numeric types therefore nest, and vectors never mix with them.
            Dim pure_ints As Boolean = True
            Dim pure_num As Boolean = True
            Dim pure_vecs As Boolean = True
            Dim pure_compl As Boolean = True

            For I As Integer = 0 To input.Count - 1
                If input(I) Is Nothing Then Continue For

                ' A text item is evaluated as an expression. A double, int or vector result
                ' replaces the item before it is classified. Any other result leaves the item as
                ' text, which Case Else then treats as fitting no sum type.
                If input(I).QC_Type = GH_QuickCastType.text Then

                    ' A new parser is created for every text item.
                    Dim _parser As New Grasshopper.Kernel.Expressions.GH_ExpressionParser(False)
                    Dim v As Grasshopper.Kernel.Expressions.GH_Variant = _parser.Evaluate(input(I).QC_Text())

                    Select Case v.Type

                        Case Grasshopper.Kernel.Expressions.GH_VariantType.[double]
                            input(I) = New Types.GH_Number(v._Double)
                        Case Grasshopper.Kernel.Expressions.GH_VariantType.[int]
                            input(I) = New Types.GH_Integer(v._Int)
                        Case Grasshopper.Kernel.Expressions.GH_VariantType.vector
                            input(I) = New Types.GH_Vector(v._Vector)

                    End Select

                End If

                ' Classification uses the item's type after any text conversion above.
                Select Case input(I).QC_Type

                    Case Grasshopper.Kernel.Types.GH_QuickCastType.bool, Grasshopper.Kernel.Types.GH_QuickCastType.int
                        pure_vecs = False

                    Case Grasshopper.Kernel.Types.GH_QuickCastType.num
                        pure_ints = False
                        pure_vecs = False

                    Case Grasshopper.Kernel.Types.GH_QuickCastType.complex
                        pure_ints = False
                        pure_num = False
                        pure_vecs = False

                    Case Grasshopper.Kernel.Types.GH_QuickCastType.pt, Grasshopper.Kernel.Types.GH_QuickCastType.vec
                        pure_ints = False
                        pure_num = False
                        pure_compl = False

                    Case Else
                        pure_ints = False
                        pure_num = False
                        pure_vecs = False
                        pure_compl = False

                End Select

                ' Once all four flags are false, no sum type fits. Because the flags never revert,
                ' this error is added again for each later non-null item.
                If pure_ints = False AndAlso pure_num = False AndAlso _
                    pure_compl = False AndAlso pure_vecs = False Then
                    AddRuntimeMessage(Kernel.GH_RuntimeMessageLevel.Error, "Mass addition requires lists of pure numbers or vectors")
                End If

            Next

            ' The branch order picks the narrowest type that fits. [1, 2, 3] stays int, giving 6
            ' with partials 1, 3, 6. [1, 2.5] clears only pure_ints, so the number branch gives
            ' 3.5 with partials 1, 3.5.
            If pure_ints Then

                Dim internal_list As New List(Of GH_Integer)
                Dim sum As Integer = 0

                For I As Integer = 0 To input.Count - 1
                    If input(I) Is Nothing Then Continue For
                    ' Nulls are skipped here as in the classification loop. A list holding only
                    ' nulls leaves every flag True, so this branch outputs 0 and an empty partial
                    ' list.
                    sum += input(I).QC_Int
                    internal_list.Add(New GH_Integer(sum))
                Next

                DA.SetData(0, sum)
                DA.SetDataList(1, internal_list)
                Return

            ElseIf pure_num Then

                ' Reached when at least one item is a plain number and there are no complex,
                ' point, vector or other items.
                Dim internal_list As New List(Of GH_Number)
                Dim sum As Double = 0.0

                For I As Integer = 0 To input.Count - 1
                    If input(I) Is Nothing Then Continue For
                    sum += input(I).QC_Num
                    internal_list.Add(New GH_Number(sum))
                Next

                DA.SetData(0, sum)
                DA.SetDataList(1, internal_list)
                Return

            ElseIf pure_compl Then

                ' Reached only when at least one complex item is present alongside any mix of
                ' booleans, ints and numbers.
                Dim internal_list As New List(Of GH_ComplexNumber)
                Dim sum As Types.Complex = Types.Complex.Zero

                For I As Integer = 0 To input.Count - 1
                    If input(I) Is Nothing Then Continue For
                    sum += input(I).QC_Complex
                    internal_list.Add(New GH_ComplexNumber(sum))
                Next

                DA.SetData(0, sum)
                DA.SetDataList(1, internal_list)
                Return

            ElseIf pure_vecs Then

                ' Reached only when every non-null item is a point or a vector. Both kinds are
                ' read through QC_Vec and summed starting from Vector3d.Zero.
                Dim internal_list As New List(Of GH_Vector)
                Dim sum As Vector3d = Vector3d.Zero

                For I As Integer = 0 To input.Count - 1
                    If input(I) Is Nothing Then Continue For
                    sum += input(I).QC_Vec
                    internal_list.Add(New GH_Vector(sum))
                Next

                DA.SetData(0, sum)
                DA.SetDataList(1, internal_list)
                Return

            Else

                ' No sum type fits, so Result is left unset and the partial output is cleared. The
                ' error added in the loop explains why.
                DA.SetDataList(1, Nothing)
                Return

            End If



        End Sub

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.tertiary
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{5B850221-B527-4bd6-8C62-E94168CD6EFA}")
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.MassAddition_24x24
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Multiplies a number list and outputs the product along with the running products.
    ''' </summary>
    Public Class Component_MassMultiplication
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Mass Multiplication", _
                       "MM", _
                       "Perform mass multiplication of a list of numbers", _
                       "Maths", _
                       "Operators")
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddNumberParameter("Input", "I", "Input numbers for mass multiplication", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddNumberParameter("Result", "R", "Result of mass multiplication", GH_ParamAccess.item)
            pManager.AddNumberParameter("Partial Results", "Pr", "List of partial results", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)
            Dim input As New List(Of Double)

            If Not DA.GetDataList(0, input) Then Return

            Dim output As New List(Of GH_Number)
            ' The accumulator starts at 1, so the first partial equals the first item. [2, 3, 4]
            ' gives partials 2, 6, 24 and a result of 24. Any 0 makes that partial and every later
            ' one 0.
            Dim accumulator As Double = 1

            For I As Integer = 0 To input.Count - 1

                accumulator *= input(I)
                output.Add(New GH_Number(accumulator))

            Next

            DA.SetData(0, accumulator)
            DA.SetDataList(1, output)
        End Sub

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.tertiary Or GH_Exposure.obscure
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{921775F7-BF22-4cfc-A4DB-C415A56069C4}")
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return My.Resources.MassMultiplication_24x24
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Hidden component that walks from Start toward Goal by repeatedly adding integers from a
    ''' pool. It outputs the summands it used and the distance that remains.
    ''' </summary>
    Public Class Component_AdditionSeries
        Inherits GH_Component

        Public Sub New()
            MyBase.New("Series Addition", _
                       "SA", _
                       "Perform serial addition until a goal has been reached", _
                       "Maths", "Operators")
        End Sub

        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            ' Goal and Start have defaults of 100 and 0, so they still supply values when left
            ' unconnected.
            pManager.AddIntegerParameter("Numbers", "N", "Number pool from which to take summands", GH_ParamAccess.list)
            pManager.AddIntegerParameter("Goal", "G", _
                                         "Goal value of addition series", _
                                          GH_ParamAccess.item, 100)
            pManager.AddIntegerParameter("Start", "S", _
                                         "Starting value of addition series", _
                                          GH_ParamAccess.item, 0)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddIntegerParameter("Series", "S", _
                "Addition series", GH_ParamAccess.list)
            pManager.AddIntegerParameter("Remainder", "R", _
                "Difference between series summation and goal", _
                 GH_ParamAccess.item)
        End Sub

        Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
            Get
                Return MyBase.Icon
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
            Get
                Return GH_Exposure.hidden
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As System.Guid
            Get
                Return New Guid("{586706A8-109B-43EC-B581-743E920C951A}")
            End Get
        End Property

        Private Class SequenceSolver

            Private ReadOnly _set As New List(Of Integer)

            ''' <summary>
            ''' Keeps each distinct non-zero value once, in first-seen order. For example, [3, 0, 3,
            ''' 5] becomes [3, 5].
            ''' </summary>
            Public Sub New(ByVal [set] As List(Of Integer))
                For Each i In [set]
                    If (i = 0 OrElse _set.Contains(i)) Then
                        Continue For
                    End If
                    _set.Add(i)
                Next
            End Sub

            ''' <summary>
            ''' A zero target or an empty pool returns an empty Sequence immediately.
            ''' </summary>
            Public Function Solve(ByVal target As Integer, ByVal overstep As Boolean) As Sequence
                If (target = 0 OrElse _set.Count = 0) Then
                    Return New Sequence
                End If

                ' A negative target is made positive and every pool value is negated in place, so
                ' the search can treat the target as positive.
                Dim is_negative As Boolean = (target < 0)
                If (is_negative) Then
                    target = Math.Abs(target)
                    For i As Integer = 0 To _set.Count - 1
                        _set(i) = -_set(i)
                    Next
                End If

                Dim best_result As New Sequence
                Dim best_delta As Long = Long.MaxValue
                Dim best_depth As Integer = Integer.MaxValue

                Dim length As Integer = _set.Count - 1
                Dim stack As New Stack(Of Integer)
                Dim root As New Sequence
                root.Push(_set(0))
                While True

                    Dim current_sum As Long = root.Sum
                    If (current_sum = target) Then
                        Return root
                    ElseIf (current_sum > target AndAlso Not overstep) Then
                        root.Pop()
                        Continue While
                    End If

                    Dim current_delta As Long = Math.Abs(current_sum - target)
                    If (current_delta < best_delta) Then
                        best_result = root.Duplicate
                        best_delta = current_delta
                        best_depth = best_result.Length
                    End If
                    If (current_delta = best_delta AndAlso root.Length < best_depth) Then
                        best_result = root.Duplicate
                        best_delta = current_delta
                        best_depth = best_result.Length
                    End If

                    If (current_sum > target) Then root.Pop()

                End While

            End Function

        End Class

        ''' <summary>
        ''' Integer stack that keeps a running total in _sum, so Sum is read without iterating the
        ''' stack.
        ''' </summary>
        Private Class Sequence
            Private ReadOnly _series As Stack(Of Integer)
            Private _sum As Long = 0

            Public Sub New()
                _series = New Stack(Of Integer)
                _sum = 0
            End Sub

            ''' <summary>
            ''' Private copy constructor used by Duplicate. It builds a new stack from the other
            ''' sequence's stack and copies the total rather than recomputing it.
            ''' </summary>
            Private Sub New(ByVal other As Sequence)
                _series = New Stack(Of Integer)(other._series)
                _sum = other._sum
            End Sub

            Public Function Duplicate() As Sequence
                Return New Sequence(Me)
            End Function

            ''' <summary>
            ''' Push and Pop both adjust _sum by the same value, which keeps it equal to the sum of
            ''' the stack. Popping an empty sequence throws, as Stack.Pop does.
            ''' </summary>
            Public Sub Push(ByVal number As Integer)
                _series.Push(number)
                _sum += number
            End Sub

            Public Function Pop() As Integer
                Dim item As Integer = _series.Pop()
                _sum -= item
                Return item
            End Function

            Public ReadOnly Property Length() As Integer
                Get
                    Return _series.Count
                End Get
            End Property

            Public ReadOnly Property Sum() As Long
                Get
                    Return _sum
                End Get
            End Property

            Public Sub Invert()
                Dim a = _series.ToArray()
                _series.Clear()
                For i As Integer = a.Length - 1 To 0 Step -1
                    _series.Push(-a(i))
                Next
            End Sub
        End Class


        ''' <summary>
        ''' Greedy search. At each step the first pool item that moves the position no farther from
        ''' the goal, without overshooting or revisiting, is taken.
        ''' </summary>
        Protected Overrides Sub SolveInstance(DA As Grasshopper.Kernel.IGH_DataAccess)
            Dim i_pool As New List(Of Integer)

            If Not DA.GetDataList(0, i_pool) Then Return

            Dim goal, start As Integer

            ' Start is read before Goal. If either value is missing, the component stops with no
            ' outputs set.
            If Not DA.GetData(2, start) Then Return
            If Not DA.GetData(1, goal) Then Return

            Dim built_series As New List(Of Integer)
            Dim checker As New HashSet(Of Integer)

            ' Subtracting Start makes the search run from 0. A goal of 100 with a start of 30
            ' searches for 70, and Remainder is measured against that shifted goal.
            goal -= start

            ' pos is the running sum of the chosen items. checker records every position that has
            ' been accepted, which is what stops the walk from cycling.
            Dim pos As Integer = 0
            Dim repetitions As Boolean
            Do

                ' This also covers Goal equal to Start, which outputs an empty series with a
                ' remainder of 0.
                If pos = goal Then

                    DA.SetDataList(0, built_series)
                    DA.SetData(1, goal - pos)
                    Return

                End If

                ' Safety cap of 500000 summands. Only the series is set in this case, and
                ' Remainder is left unset.
                If built_series.Count > 500000 Then

                    AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, _
                        "Addition sequence is getting too long, outputting partial result.")
                    DA.SetDataList(0, built_series)
                    Return

                End If

                ' The flag is reset at each step, so the final error reflects only the last step,
                ' where no item was accepted.
                repetitions = False

                ' Items are tried in pool order, and the first acceptable one wins, so pool order
                ' rather than item size shapes the series. With pool [7, 3] and goal 20: 7 gives
                ' 7, 7 gives 14, 7 would give 21 so 3 gives 17, then 3 reaches 20. The result is
                ' [7, 7, 3, 3] with a remainder of 0.
                For Each item In i_pool

                    Dim new_value As Integer = pos + item

                    ' Reaching the goal exactly ends the search at once, with a remainder of 0.
                    If new_value = goal Then

                        built_series.Add(item)
                        DA.SetDataList(0, built_series)
                        DA.SetData(1, 0)
                        Return

                    Else
                        ' Rejects a step that passes the goal in the goal's direction. For
                        ' example, with goal 20 and pos 17, item 7 would give 24 and is skipped.
                        If ((goal > 0 AndAlso new_value > goal) OrElse _
                           (goal < 0 AndAlso new_value < goal)) Then
                            Continue For
                        End If
                    End If

                    ' A position that was already visited is rejected, and the rejection is noted
                    ' for the error raised after the loop.
                    If checker.Contains(new_value) Then repetitions = True : Continue For

                    ' A step that moves away from the goal is rejected. A step that leaves the
                    ' distance unchanged, which only an item of 0 can make, is accepted once,
                    ' because checker then blocks it.
                    If Math.Abs(goal - pos) < Math.Abs(goal - new_value) Then Continue For

                    ' Accepting a step records the summand and the new position, then Continue Do
                    ' restarts the scan from the first pool item.
                    pos = new_value
                    built_series.Add(item)
                    checker.Add(pos)
                    Continue Do

                Next

                ' Reached when no pool item was accepted, so the walk stops at its closest
                ' position. Pool [6] with goal 10 gives [6] and a remainder of 4.
                Exit Do
            Loop

            ' The error is raised only when the last step rejected at least one candidate for
            ' revisiting an earlier position.
            If repetitions Then AddRuntimeMessage(GH_RuntimeMessageLevel.Error, _
                        "Addition sequence results in a repetitive loop")

            DA.SetDataList(0, built_series)
            DA.SetData(1, goal - pos)
        End Sub

    End Class

End Namespace
