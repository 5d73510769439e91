' Defines a five-input merge component that passes its display names to Component_AbstractMerge
' and supplies the input names A through E, a fixed GUID and no icon.
Namespace MergeComponents
Public Class Component_Merge5
    Inherits Component_AbstractMerge

    Public Sub New()
        MyBase.New("Merge 05", "M5", "Merge five streams into one.")
    End Sub

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            Return {"A", "B", "C", "D", "E"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents, so changing it breaks
            ' files that use it.
            Return New Guid("{F4B0F7B4-5A10-46c4-8191-58D7D66FFDFF}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
