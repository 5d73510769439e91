Imports System.Collections.Generic
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace FunctionComponents
Public Class Component_Fibonacci
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_Fibonacci" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Fibonacci", "Fib", _
               "Creates a Fibonacci sequence.", _
               "Sets", "Sequence")
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    ' Init code typed on the canvas goes to input 2, the Number of values.
    Me.AssignInitCodeToInputParameter(2, code)
  End Sub 'SetInitCode
#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddNumberParameter("Seed A", "A", _
                                "First seed number of the sequence", GH_ParamAccess.item, _
                                0.0)
    pManager.AddNumberParameter("Seed B", "B", _
                                "Second seed number of the sequence", GH_ParamAccess.item, _
                                1.0)
    pManager.AddIntegerParameter("Number", "N", _
                                 "Number of values in the sequence", GH_ParamAccess.item, _
                                 10)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddNumberParameter("Series", "S", _
                                "First N numbers in this Fibonacci sequence", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    ' Declare data access variables
    Dim seedA As Double = Nothing
    Dim seedB As Double = Nothing
    Dim num As Integer = Nothing

    ' Retrieve data from Grasshopper
    If Not DA.GetData(0, seedA) Then Return
    If Not DA.GetData(1, seedB) Then Return
    If Not DA.GetData(2, num) Then Return

    ' Perform some basic validation
    If num < 0 Then
      ' A negative length warns and outputs nothing; a length of zero outputs nothing without a
      ' warning.
      AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Sequence cannot have a negative length.")
      Return
    End If

    ' If the number of values is 0, return an empty set
    If num = 0 Then Return

    ' First, establish the initial value and the current value.
    Dim cur As Double = seedA
    Dim val As Double = seedB

    ' Create our new set and add the seed numbers.
    Dim fib_set As New List(Of GH_Number)
    ' The seeds are output before any computed value: seed A alone for one value, both for more.
    fib_set.Add(New GH_Number(cur))
    If num > 1 Then fib_set.Add(New GH_Number(val))

    ' Create the following numbers, so that the set holds num values.
    For i As Integer = 3 To num
      ' val becomes the sum of the last two values, and cur = val - cur then recovers the previous
      ' val without a temporary. With cur = 1 and val = 2, val becomes 3 and cur becomes 3 - 1 =
      ' 2. With doubles of very different size the subtraction can lose precision, and sums beyond
      ' the Double range become Infinity instead of raising an error.
      val += cur
      cur = val - cur
      fib_set.Add(New GH_Number(val))
    Next i

    ' Output the list
    DA.SetDataList(0, fib_set)
  End Sub

#End Region

#Region " GH_DocumentObject Methods "

  Public Overrides ReadOnly Property Exposure() As GH_Exposure
    Get
      Return GH_Exposure.secondary Or GH_Exposure.obscure
    End Get
  End Property

  Protected Overrides ReadOnly Property Icon() As Bitmap
    Get
      Return My.Resources.Fibonacci_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{FE99F302-3D0D-4389-8494-BD53F7935A02}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " A <A href=""http://en.wikipedia.org/wiki/Fibonacci_number"" title=""Fibonacci on Wikipedia"" target=""_blank"">Fibonacci sequence</A> is a series of numbers where each value is the sum of the previous two. Since the first two values do not have sufficient predecessors, they are set manually. The default series uses either {0, 1} or {1, 1} as the Seed values."
    End Get
  End Property

#End Region
End Class 'Component_Fibonacci
End Namespace
