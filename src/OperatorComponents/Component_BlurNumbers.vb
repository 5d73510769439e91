' A component that smooths a list of numbers by moving each value toward the mean of its two
' neighbours, repeated a set number of times. SolveInstance reads and checks the inputs and packs
' the non-null numbers into an array. It then calls BlurNumbers once per iteration on the previous
' pass's result and writes the blurred values back into the original list, so null items keep
' their positions. Inputs that leave nothing to blur are passed through unchanged.
Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Data

Namespace OperatorComponents

  Public Class Component_BlurNumbers
    Inherits GH_Component

#Region "Component Info"

    Public Sub New()
      MyBase.New("Blur Numbers", "NBlur", "Blur a list of numbers by averaging neighbours", "Math", "Util")
    End Sub

    Protected Overrides ReadOnly Property Icon() As Bitmap
      Get
        Return My.Resources.BlurNumbers_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.tertiary Or GH_Exposure.obscure
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{57E1D392-E3FB-4DE9-BE98-982854A92351}")
      End Get
    End Property

#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Numbers", "N", "Numbers to blur", GH_ParamAccess.list)
      pManager.AddNumberParameter("Strength", "S", "Blurring strength (0=none, 1=full)", GH_ParamAccess.item, 0.5)
      pManager.AddIntegerParameter("Iterations", "I", "Number of successive blurring iterations", GH_ParamAccess.item, 1)
      pManager.AddBooleanParameter("Lock", "L", "Lock first and last value", GH_ParamAccess.item, True)
      pManager.AddBooleanParameter("Wrap", "W", "Treat the list as a cyclical collection", GH_ParamAccess.item, False)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
      pManager.AddNumberParameter("Numbers", "N", "Blurred numbers", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      ' Input
      Dim numberList As New List(Of GH_Number)
      Dim lock As Boolean = False
      Dim cyclical As Boolean = False
      Dim iterations As Integer = 0
      Dim strength As Double = 0.5
      If (Not DA.GetDataList(0, numberList)) Then Return
      If (Not DA.GetData(1, strength)) Then Return
      If (Not DA.GetData(2, iterations)) Then Return
      If (Not DA.GetData(3, lock)) Then Return
      If (Not DA.GetData(4, cyclical)) Then Return

      ' Parameter check
      If (iterations < 0) Then
        ' Negative iterations raise an error but still pass the input through, as zero iterations
        ' and zero strength do.
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Iterations must be a positive integer")
        DA.SetDataList(0, numberList)
        Return
      End If
      If (iterations = 0) Then
        DA.SetDataList(0, numberList)
        Return
      End If

      ' Check number strength
      If (strength = 0R) Then
        DA.SetDataList(0, numberList)
        Return
      End If

      ' Collect numbers, ignore non-numeric items
      Dim numbers(numberList.Count - 1) As Double
      ' The array starts at the full list length and index tracks the last filled slot; ReDim
      ' Preserve then trims it, to an empty array when every item is null.
      Dim index As Integer = -1
      For i As Integer = 0 To numberList.Count - 1
        If (numberList(i) Is Nothing) Then Continue For
        index += 1
        numbers(index) = numberList(i).Value
      Next
      ReDim Preserve numbers(index)

      ' Ensure the set of numbers has at least two values. If not, blurring has little effect.
      If (numbers.Length < 2) Then
        DA.SetDataList(0, numberList)
        Return
      End If

      ' With two values and lock set, both ends are fixed, so nothing would change.
      If (numbers.Length = 2) Then
        If (lock) Then
          DA.SetDataList(0, numberList)
          Return
        End If
      End If

      ' Solve
      For i As Integer = 1 To iterations
        ' Each pass returns a new array, so the next pass blurs the result of the previous one.
        numbers = BlurNumbers(numbers, lock, cyclical, strength)
      Next

      ' Place numbers back into their respective locations
      index = -1
      For i As Integer = 0 To numberList.Count - 1
        If (numberList(i) Is Nothing) Then Continue For
        index += 1
        ' The nth non-null item receives the nth blurred value.
        numberList(i) = New GH_Number(numbers(index))
      Next

      ' Output
      DA.SetDataList(0, numberList)
    End Sub

    ''' <summary>
    ''' Reads only from numbers and writes into a copy, so every value in one pass is computed from
    ''' unblurred neighbours and the loop order has no effect on the result.
    ''' </summary>
    Private Function BlurNumbers(numbers() As Double, lock As Boolean, cyclical As Boolean, strength As Double) As Double()

      Dim high As Integer = numbers.Length - 1 ' Highest possible index in the array
      Dim blurred(numbers.Length - 1) As Double
      Array.Copy(numbers, blurred, numbers.Length)

      Dim first As Integer = 0 ' First blurrable value
      Dim last As Integer = high ' Last blurrable value
      ' With lock the end indices are never visited, so pre and post always fall inside the array
      ' and the wrap setting has no effect.
      If (lock) Then
        first += 1
        last -= 1
      End If

      For i As Integer = first To last
        Dim pre As Integer = i - 1
        Dim post As Integer = i + 1
        If (pre < 0) Then
          If (cyclical) Then
            pre = high
          Else
            ' Without wrap, an end value stands in for its own missing neighbour: for 0 followed
            ' by 10 at the start, blur = 0.5*0 + 0.5*10 = 5.
            pre = 0
          End If
        End If
        If (post > high) Then
          If (cyclical) Then
            post = 0
          Else
            post = high
          End If
        End If
        Dim current As Double = numbers(i)
        Dim blur As Double = (0.5 * numbers(pre)) + (0.5 * numbers(post))
        ' Linear interpolation from current toward the neighbour mean: 10 between two zeros at
        ' strength 0.5 becomes 10 + 0.5*(0 - 10) = 5. Strength 1 replaces the value with the mean.
        blurred(i) = current + (strength * (blur - current))
      Next

      Return blurred
    End Function

  End Class
End Namespace
