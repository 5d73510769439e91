' Routes all items of an input list to one of two outputs based on a single boolean. When B is
' true the whole list goes to T, otherwise to F. The component is registered as hidden and has no
' icon. Its GUID is what matches it to components already placed in saved definitions.
Option Strict On

Imports Rhino
Imports Rhino.Geometry

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types


Namespace ArrayComponents
Public Class Component_BooleanDataSplit_OBSOLETE
  Inherits GH_Component

  Public Sub New()
    MyBase.New("Split [OBSOLETE]", _
               "Split", _
               "This componet is OBSOLETE. It has ben replaced", _
               "Sets", _
               "Sequence")
  End Sub

  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      ' A hidden exposure keeps the component off the toolbar while still letting existing
      ' instances load.
      Return GH_Exposure.hidden
    End Get
  End Property

  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)

    pManager.AddGenericParameter("Data", "D", "Input data stream", GH_ParamAccess.list)
    pManager.AddBooleanParameter("Boolean", "B", "Boolean evaluation flag", GH_ParamAccess.item)

  End Sub

  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)

    ' Output index 0 is False and index 1 is True, so SolveInstance writes true items to index 1
    ' and false items to index 0.
    pManager.AddGenericParameter("False", "F", "Output stream in case of B = False", GH_ParamAccess.item)
    pManager.AddGenericParameter("True", "T", "Output stream in case of B = True", GH_ParamAccess.item)

  End Sub

  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

    ' Abort solution if B cannot be properly set
    Dim B As Boolean = False : If Not DA.GetData(1, B) Then Return
    Dim dataStream As New List(Of Object)

    ' Abort solution if data cannot be properly set
    If Not DA.GetDataList(0, dataStream) Then Return

    ' Split switcher
    If B Then

      ' Split true
      For Each d In dataStream : DA.SetData(1, d) : Next

    Else

      ' Split false
      For Each d In dataStream : DA.SetData(0, d) : Next
    End If
  End Sub

  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{FBCF0D42-C9A5-4ca5-8D5B-567FB54ABC43}")
    End Get
  End Property

End Class
End Namespace
