' Registers two upgraders that replace older component versions in a loaded document with the Sort
' List component. Each upgrader's UpgradeTo matches Component_SortList.ComponentGuid. They differ
' only in the identifier they upgrade from and in their Version timestamp. Upgrade is delegated to
' the library's component swap, which only applies to component objects.
Imports Grasshopper.Kernel

Namespace ArrayComponents
Public Class Upgrade_SortList
    Implements IGH_UpgradeObject

    ''' <summary>
    ''' Identifier of the component instances this upgrader replaces.
    ''' </summary>
    Public ReadOnly Property UpgradeFrom() As System.Guid Implements Grasshopper.Kernel.IGH_UpgradeObject.UpgradeFrom
        Get
            Return New Guid("{2B2628EA-3F43-4ce9-8435-9A045D54B5C6}")
        End Get
    End Property

    Public ReadOnly Property UpgradeTo() As System.Guid Implements Grasshopper.Kernel.IGH_UpgradeObject.UpgradeTo
        Get
            Return New Guid("{6F93D366-919F-4dda-A35E-BA03DD62799B}")
        End Get
    End Property

    Public ReadOnly Property Version() As System.DateTime Implements Grasshopper.Kernel.IGH_UpgradeObject.Version
        Get
            Return New Date(2011, 12, 3, 23, 0, 0)
        End Get
    End Property

    Public Function Upgrade(ByVal target As Grasshopper.Kernel.IGH_DocumentObject, ByVal document As Grasshopper.Kernel.GH_Document) As Grasshopper.Kernel.IGH_DocumentObject Implements Grasshopper.Kernel.IGH_UpgradeObject.Upgrade
        ' Objects that are not components cannot be swapped, so Nothing is returned for them.
        Dim component As IGH_Component = TryCast(target, IGH_Component)
        If component Is Nothing Then Return Nothing

        ' Replaces the old component in the document with a new instance of the UpgradeTo type.
        Return GH_UpgradeUtil.SwapComponents(component, UpgradeTo)
    End Function
End Class

Public Class Upgrade_SortList2
    Implements IGH_UpgradeObject

    ''' <summary>
    ''' A second, different identifier that also maps onto the same Sort List component.
    ''' </summary>
    Public ReadOnly Property UpgradeFrom() As System.Guid Implements Grasshopper.Kernel.IGH_UpgradeObject.UpgradeFrom
        Get
            Return New Guid("{CACB2C64-61B5-46db-825D-C61D5D09CC08}")
        End Get
    End Property

    Public ReadOnly Property UpgradeTo() As System.Guid Implements Grasshopper.Kernel.IGH_UpgradeObject.UpgradeTo
        Get
            Return New Guid("{6F93D366-919F-4dda-A35E-BA03DD62799B}")
        End Get
    End Property

    Public ReadOnly Property Version() As System.DateTime Implements Grasshopper.Kernel.IGH_UpgradeObject.Version
        Get
            Return New Date(2011, 12, 2, 21, 0, 0)
        End Get
    End Property

    Public Function Upgrade(ByVal target As Grasshopper.Kernel.IGH_DocumentObject, ByVal document As Grasshopper.Kernel.GH_Document) As Grasshopper.Kernel.IGH_DocumentObject Implements Grasshopper.Kernel.IGH_UpgradeObject.Upgrade
        ' Same non-component guard as the first upgrader.
        Dim component As IGH_Component = TryCast(target, IGH_Component)
        If component Is Nothing Then Return Nothing

        Return GH_UpgradeUtil.SwapComponents(component, UpgradeTo)
    End Function
End Class
End Namespace
