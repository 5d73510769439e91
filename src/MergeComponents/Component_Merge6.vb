' Defines a six-input merge component that passes its display names to Component_AbstractMerge and
' supplies the input names A through F, a fixed GUID and no icon.
Namespace MergeComponents
Public Class Component_Merge6
    Inherits Component_AbstractMerge

    Public Sub New()
        MyBase.New("Merge 06", "M6", "Merge six streams into one.")
    End Sub

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            Return {"A", "B", "C", "D", "E", "F"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents, so changing it breaks
            ' files that use it.
            Return New Guid("{AC9B4FAF-C9D5-4f6a-A5E9-58C0C2CAC116}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
