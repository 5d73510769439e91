' Reads two integers and rejects a zero divisor with an error. Otherwise it outputs the integer
' quotient produced by Visual Basic's \ operator.
Imports Grasshopper
Imports Grasshopper.Kernel

Namespace OperatorComponents
  Public Class Operator_IntegerDivision
    Inherits GH_Component
    Implements IGH_InitCodeAware

#Region "Construction"

    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
      ' Init code goes to input B, the divisor.
      AssignInitCodeToInputParameter(1, code)
    End Sub

    Public Sub New()
      MyBase.New("Integer Division", "A\B", "Mathematical integer division", "Maths", "Operators")
    End Sub

#End Region

#Region "Resources"

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.IntegerDivision_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New Guid("{54DB2568-3441-4ae2-BCEF-92C4CC608E11}")
      End Get
    End Property
    Public Overrides ReadOnly Property Exposure() As Kernel.GH_Exposure
      Get
        Return Kernel.GH_Exposure.secondary Or Kernel.GH_Exposure.obscure
      End Get
    End Property

#End Region

    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
      pManager.AddIntegerParameter("A", "A", "Item to divide (dividend)", GH_ParamAccess.item)
      pManager.AddIntegerParameter("B", "B", "Item to divide with (divisor)", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
      pManager.AddIntegerParameter("Result", "R", "Result of integer division", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
      ' Nothing assigned to an Integer is 0, and GetData overwrites both values; a missing input
      ' returns before either is used.
      Dim A As Integer = Nothing
      Dim B As Integer = Nothing

      If Not DA.GetData(0, A) Then Return
      If Not DA.GetData(1, B) Then Return

      ' Checked before dividing because \ on integers throws when the divisor is zero.
      If B = 0 Then
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Division by zero")
        Return
      End If

      ' The \ operator truncates toward zero, so 7\2 is 3 and -7\2 is -3, not -4.
      Dim result As Integer = A \ B

      DA.SetData(0, result)

    End Sub

  End Class
End Namespace
