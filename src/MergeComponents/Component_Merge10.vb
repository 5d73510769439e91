' Defines a ten-input merge component that passes its display names to Component_AbstractMerge and
' supplies the input names A through J, a fixed GUID and no icon.
Namespace MergeComponents
Public Class Component_Merge10
    Inherits Component_AbstractMerge

    Public Sub New()
        MyBase.New("Merge 10", "M10", "Merge ten streams into one.")
    End Sub

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            Return {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents, so changing it breaks
            ' files that use it.
            Return New Guid("{22F66FF6-D281-453c-BD8C-36ED24026783}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
