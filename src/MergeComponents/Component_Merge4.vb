' Defines a four-input merge component that passes its display names to Component_AbstractMerge
' and supplies the input names A through D, a fixed GUID and no icon.
Namespace MergeComponents
Public Class Component_Merge4
    Inherits Component_AbstractMerge

    Public Sub New()
        MyBase.New("Merge 04", "M4", "Merge four streams into one.")
    End Sub

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            Return {"A", "B", "C", "D"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents, so changing it breaks
            ' files that use it.
            Return New Guid("{B5BE5D1F-717F-493c-B958-816957F271FD}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
