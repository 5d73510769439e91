' Produces a list of text tags by drawing successive values from a GH_StringPattern built over a
' pool of characters and formatted through an optional mask. Count, pool and mask come from inputs
' 0 to 2, and SetInitCode targets the count input. SolveInstance configures the pattern, resets it
' and then pulls one value per requested item.
Imports System.Collections.Generic
Imports System.Drawing

Imports Grasshopper.GUI
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types


Namespace FunctionComponents
Public Class Component_CharSequence
  Inherits GH_Component
  Implements IGH_InitCodeAware
#Region " Constructors "
  ''' <summary>
  '''   Initializes a new instance of the <see cref = "Component_CharSequence" /> class.
  ''' </summary>
  Public Sub New()
    MyBase.New("Sequence", "Seq", _
               "Create a sequence of textual characters.", _
               "Sets", "Sequence")
  End Sub 'New
#End Region

#Region " IGH_InitCodeAware Members "
  Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
    Me.AssignInitCodeToInputParameter(0, code)
  End Sub

#End Region

#Region " GH_Component Methods "
  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_InputParamManager)
    pManager.AddIntegerParameter("Count", "C", _
                                 "Number of elements in the sequence.", GH_ParamAccess.item, _
                                 10)
    pManager.AddTextParameter("Char Pool", "P", _
                              "Pool of characters available to the sequence.", GH_ParamAccess.item, _
                              "ABCDEFGHIJKLMNOPQRSTUVWXYZ")
    pManager.AddTextParameter("Format", "F", _
                              "Optional formatting mask", GH_ParamAccess.item, _
                              "{0}")
    ' Only the mask may be left unconnected; SolveInstance substitutes {0} when it is missing or
    ' empty.
    pManager(2).Optional = True
  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_OutputParamManager)
    pManager.AddTextParameter("Sequence", "S", _
                              "Sequence of character tags", GH_ParamAccess.list)
  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
    Dim count As Integer = 0
    Dim chrs As String = Nothing
    Dim mask As String = Nothing

    If Not DA.GetData(0, count) Then Return
    If Not DA.GetData(1, chrs) Then Return
    ' The result is ignored because the mask is optional; a failed read leaves it Nothing for the
    ' fallback below.
    DA.GetData(2, mask)

    ' A zero or negative count, or an empty pool, ends the solve with no output.
    If count <= 0 Then Return
    If String.IsNullOrEmpty(chrs) Then Return
    If String.IsNullOrEmpty(mask) Then mask = "{0}"

    Dim str_pat As New GH_StringPattern(chrs, 100)
    ' The mask is assigned before Reset and before the first Next call.
    str_pat.FormatMask = mask

    str_pat.Reset()

    Dim list As New List(Of GH_String)
    ' Count iterations yield count tags; with count 3 the list holds three strings taken in order
    ' from the pattern.
    For i As Integer = 1 To count
      list.Add(New GH_String(str_pat.[Next]()))
    Next i

    DA.SetDataList(0, list)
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
      Return My.Resources.Sequence_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid() As Guid
    Get
      Return New Guid("{01640871-69EA-40ac-9380-4660D6D28BD2}")
    End Get
  End Property

#End Region
End Class 'Component_CharSequence
End Namespace
