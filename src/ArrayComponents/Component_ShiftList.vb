' Offsets a list of items by an integer amount and outputs the result. Items whose shifted index
' falls outside the list are either wrapped back in or dropped. RegisterInputParams defines the
' list, shift and wrap inputs, SolveInstance reads them by index and builds the new list, and
' SetInitCode routes init text to the shift input.
Imports System.Collections.Generic
Imports System.Drawing

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
Public Class Component_ShiftList
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_ShiftList" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Shift List", "Shift", _
               "Offset all items in a list.", _
               "Sets", "List")
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  ''' <summary>
  ''' Init code typed for this component goes to input index 1, the Shift offset.
  ''' </summary>
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    Me.AssignInitCodeToInputParameter(1, code)
  End Sub 'SetInitCode
#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddGenericParameter("List", "L", _
                                 "List to shift", GH_ParamAccess.list)
    ' Defaults to an offset of one; index 1 here must stay in step with SetInitCode and
    ' SolveInstance.
    pManager.AddIntegerParameter("Shift", "S", _
                                 "Shift offset", GH_ParamAccess.item, _
                                 1)
    pManager.AddBooleanParameter("Wrap", "W", _
                                 "Wrap values", GH_ParamAccess.item, _
                                 True)
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddGenericParameter("List", "L", _
                                 "Shifted list", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    Dim shr As Integer = Nothing
    Dim wrp As Boolean = Nothing
    Dim lst As New List(Of IGH_Goo)

    If Not DA.GetData(1, shr) Then Return
    If Not DA.GetData(2, wrp) Then Return
    If Not DA.GetDataList(0, lst) Then Return

    ' An empty list ends the solve with no output.
    If lst.Count = 0 Then Return

    Dim shifted As New List(Of IGH_Goo)

    ' Each output slot i reads the item at i + shift. With {A, B, C, D, E, F} and shift 2, slot 0
    ' reads C, and slot 4 reaches index 6, which wraps to 0 and reads A.
    For i As Integer = 0 To lst.Count - 1
      Dim s As Integer = i + shr
      Dim w As Integer = GH_MathUtil.WrapInteger(s, lst.Count)

      ' When the wrapped index equals the raw one, the source index was already inside the list.
      ' Otherwise the item is only kept with Wrap on, so with Wrap off the example above yields
      ' the shorter {C, D, E, F}.
      If (s = w) Then
        ' Always add shifted item.
        shifted.Add(lst(w))
      ElseIf wrp Then
        ' Only add 'broken' values if wrapping is set to true.
        shifted.Add(lst(w))
      End If
    Next i

    DA.SetDataList(0, shifted)
  End Sub

#End Region

#Region " GH_DocumentObject Methods "

  Public Overrides ReadOnly Property Exposure() As GH_Exposure
    Get
      Return GH_Exposure.primary Or GH_Exposure.obscure
    End Get
  End Property

  Protected Overrides ReadOnly Property Icon() As Bitmap
    Get
      Return My.Resources.ListShift_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{4FDFE351-6C07-47ce-9FB9-BE027FB62186}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription() As String
    Get
      Return Me.Description + " Items in the list are offset (moved) towards the end of the list if the shift offset is positive. If Wrap equals True, then items that fall off the ends are re-appended. <BR><BR>" & vbCrLf & _
        "An example of a Shift List operation. Input: <BR><BR>" & vbCrLf & _
        "List = {<i>A, B, C, D, E, F</i>} <BR>" & vbCrLf & _
        "Offset = +2<BR>" & vbCrLf & _
        "Wrap = True<BR><BR>" & vbCrLf & _
        "Output:<BR><BR>" & vbCrLf & _
        "List = {<i>E, F, A, B, C, D</i>}"
    End Get
  End Property

#End Region
End Class 'Component_ShiftList
End Namespace
