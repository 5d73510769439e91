' Sends one item to output T when its flag F is true and to output F otherwise. Both inputs are
' item access, so Grasshopper calls SolveInstance once per matched item and flag, and each call
' writes to only one output. The component is hidden from the toolbar. It reuses the boolean split
' icon, and its help text extends the short description.
Option Strict On

Imports Rhino
Imports Rhino.Geometry

Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Imports System.Collections.Generic

Namespace ArrayComponents
Public Class Component_BooleanDataSplit_OBSOLETE_AS_WELL
  Inherits GH_Component

  Public Sub New()
    MyBase.New("Separate List [OBSOLETE]", _
               "Separate", _
               "Separate the items in a list with a custom filter.", _
               "Sets", _
               "Streams")
  End Sub

  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.hidden
    End Get
  End Property

  Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)

    ' Because this input uses item access rather than list access, the routing decision is made
    ' per item instead of per list.
    pManager.AddGenericParameter("Data", "D", "Base list", GH_ParamAccess.item)
    pManager.AddBooleanParameter("Flag", "F", "Split redirection flag", GH_ParamAccess.item)

  End Sub

  Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)

    ' Here True is output index 0 and False is index 1, the reverse of the older split component.
    pManager.AddGenericParameter("True", "T", "Items for {F = True}", GH_ParamAccess.item)
    pManager.AddGenericParameter("False", "F", "Items for {F = False}", GH_ParamAccess.item)

  End Sub

  Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

#Region "Unpack parameters"
    ' The flag is read as GH_Boolean, so its state is taken from F.Value. If either input is
    ' missing, the call returns before anything is set.
    Dim F As GH_Boolean = Nothing
    If Not DA.GetData(1, F) Then Return

    Dim D As IGH_Goo = Nothing
    If Not DA.GetData(0, D) Then Return
#End Region

#Region "Execute"
    ' Split switcher
    If F.Value Then
      DA.SetData(0, D)
    Else
      DA.SetData(1, D)
    End If
#End Region

  End Sub

  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.BooleanSplit_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{1d55b516-ceec-4bf1-8864-08c895ab2a70}")
    End Get
  End Property

  Protected Overrides ReadOnly Property HelpDescription As String
    Get
      ' The Cull Pattern remark is appended after the description, so editing the constructor's
      ' description also changes this help text.
      Return Me.Description & " List separation is very similar to the [Cull Pattern] component, with the exception that both lists are provided as outputs."
    End Get
  End Property

End Class
End Namespace
