' Replaces a component whose GUID equals UpgradeFrom, the GUID of
' Component_IsNullOrInvalid_OBSOLETE, with the component whose GUID is UpgradeTo, that of
' Component_IsNullOrInvalid, and then adjusts the swapped component's parameters.
Imports Grasshopper.Kernel

Namespace ArrayComponents
  Public Class Upgrade_NullInvalidComponent
    Implements IGH_UpgradeObject

    Public ReadOnly Property UpgradeFrom As Guid Implements IGH_UpgradeObject.UpgradeFrom
      Get
        Return New Guid("{66FBAAE1-0FCF-4dbf-BCBA-4395D8F6A3E6}")
      End Get
    End Property

    Public ReadOnly Property UpgradeTo As Guid Implements IGH_UpgradeObject.UpgradeTo
      Get
        Return New Guid("{C74EFD0E-7FE3-4c2d-8C9D-295C5672FB13}")
      End Get
    End Property

    Public ReadOnly Property Version As Date Implements IGH_UpgradeObject.Version
      Get
        Return New Date(2011, 12, 5, 21, 4, 0)
      End Get
    End Property

    Public Function Upgrade(ByVal target As IGH_DocumentObject, ByVal document As GH_Document) As IGH_DocumentObject Implements IGH_UpgradeObject.Upgrade
      Dim pivot As IGH_Component = TryCast(target, IGH_Component)
      ' Nothing is returned when the target is not a component or when the swap fails.
      If (pivot Is Nothing) Then Return Nothing

      Dim component As IGH_Component = GH_UpgradeUtil.SwapComponents(pivot, UpgradeTo)
      If (component Is Nothing) Then Return Nothing

      ' The input is made optional and item-access, and a Description text output is added,
      ' matching what Component_IsNullOrInvalid registers itself.
      component.Params.Input(0).Optional = True
      component.Params.Input(0).Access = GH_ParamAccess.item

      Dim param As New Grasshopper.Kernel.Parameters.Param_String
      param.Name = "Description"
      param.NickName = "D"
      param.Description = "A textual description of the object state"
      component.Params.RegisterOutputParam(param)

      Return component
    End Function
  End Class
End Namespace
