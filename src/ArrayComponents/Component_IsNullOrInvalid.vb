' Reports, per item, whether incoming data is missing and whether it is invalid, plus a text
' description of its state. The single input is optional and item-access, so SolveInstance runs
' once per item and an absent value arrives as Nothing instead of stopping the solve.
Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
  Public Class Component_IsNullOrInvalid
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Null Item", "Null", "Test a data item for null or invalidity", "Sets", "List")
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
      pManager.AddGenericParameter("Item", "I", "Item to test", GH_ParamAccess.item)
      ' Making the input optional lets the solve go ahead when nothing is connected, which is what
      ' sends missing data to the Nothing branch below.
      pManager.Param(0).Optional = True
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
      pManager.AddBooleanParameter("Null Flags", "N", "True if item is Null", GH_ParamAccess.item)
      pManager.AddBooleanParameter("Invalid Flags", "X", "True if item is Invalid", GH_ParamAccess.item)
      pManager.AddTextParameter("Description", "D", "A textual description of the object state", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
      Dim value As IGH_Goo = Nothing
      ' The Boolean result is not checked; if collection fails, value stays Nothing and the item
      ' is reported as null.
      DA.GetData(0, value)

      If (value Is Nothing) Then
        DA.SetData(0, True)
        ' A null item also counts as invalid, so X is True whenever N is True.
        DA.SetData(1, True)
        DA.SetData(2, "Data does not exist")
      Else
        DA.SetData(0, False)
        DA.SetData(1, Not value.IsValid)
        DA.SetData(2, value.IsValidWhyNot)
      End If
    End Sub

#Region "Appearance & Internals"
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
      Get
        Return GH_Exposure.secondary + GH_Exposure.obscure
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.IsNull_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
      Get
        Return New System.Guid("{C74EFD0E-7FE3-4c2d-8C9D-295C5672FB13}")
      End Get
    End Property

#End Region
  End Class
End Namespace
