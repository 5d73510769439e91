' Defines an eight-input merge component that passes its display names to Component_AbstractMerge
' and supplies the input names A through H, a fixed GUID and no icon.
Namespace MergeComponents
Public Class Component_Merge8
    Inherits Component_AbstractMerge

    Public Sub New()
        MyBase.New("Merge 08", "M8", "Merge eight streams into one.")
    End Sub

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            Return {"A", "B", "C", "D", "E", "F", "G", "H"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' This GUID identifies the component type in saved documents, so changing it breaks
            ' files that use it.
            Return New Guid("{A70AA477-0109-4e75-BA73-78725DCA0274}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
End Class
End Namespace
