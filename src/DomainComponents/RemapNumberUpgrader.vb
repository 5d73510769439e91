' Upgrades an older component, identified by UpgradeFrom, to the one identified by UpgradeTo. It
' swaps the component in the document and adds a "Clipped" number output to the replacement.
' Upgrade returns Nothing when the target is not a component or the swap fails.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters

Namespace DomainComponents
Public Class RemapNumberUpgrader
  Implements IGH_UpgradeObject
  '****************************************************************************************
  Public ReadOnly Property UpgradeFrom As Guid Implements IGH_UpgradeObject.UpgradeFrom
    Get
      ' GUID of the component type that this upgrader replaces.
      Return New Guid("{FA314286-867B-41fa-A7F6-3F474197BB81}")
    End Get
  End Property
  '****************************************************************************************
  Public ReadOnly Property UpgradeTo As Guid Implements IGH_UpgradeObject.UpgradeTo
    Get
      ' GUID of the replacement component that SwapComponents instantiates.
      Return New Guid("{2FCC2743-8339-4CDF-A046-A1F17439191D}")
    End Get
  End Property
  '****************************************************************************************
  Public ReadOnly Property Version As Date Implements IGH_UpgradeObject.Version
    Get
      ' Timestamp reported as the version of this upgrade.
      Return New Date(2013, 10, 31, 14, 7, 0)
    End Get
  End Property
  '****************************************************************************************
  Public Function Upgrade(target As IGH_DocumentObject, document As GH_Document) As IGH_DocumentObject Implements IGH_UpgradeObject.Upgrade
    ' Targets that are not components cannot be swapped. Returning Nothing signals that no upgrade
    ' took place.
    Dim old_obj = TryCast(target, IGH_Component)
    If old_obj Is Nothing Then Return Nothing
    ' SwapComponents builds the replacement from the UpgradeTo GUID. If it returns Nothing, the
    ' upgrade is abandoned.
    Dim new_obj = GH_UpgradeUtil.SwapComponents(old_obj, UpgradeTo)
    If new_obj Is Nothing Then Return Nothing

    ' The new output is appended after the replacement's existing outputs and has item access.
    new_obj.Params.RegisterOutputParam(New Param_Number With {.Name = "Clipped", .NickName = "C", .Description = "Remapped and clipped number", .Access = GH_ParamAccess.item})

    Return new_obj
  End Function
End Class
End Namespace
