' Defines a three-input merge component that passes its display names to Component_AbstractMerge
' and supplies the input names A, B and C, a fixed GUID and no icon.
Namespace MergeComponents
Public Class Component_Merge3
    Inherits Component_AbstractMerge

    Public Sub New()
        MyBase.New("Merge 03", "M3", "Merge three streams into one.")
    End Sub

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            Return {"A", "B", "C"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents, so changing it breaks
            ' files that use it.
            Return New Guid("{481F0339-1299-43ba-B15C-C07891A8F822}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
