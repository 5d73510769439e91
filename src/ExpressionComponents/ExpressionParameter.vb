Imports System.Windows.Forms
Imports Grasshopper
Imports Grasshopper.GUI
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ExpressionComponents
  ''' <summary>
  ''' Input that holds the expression text of an expression component. With nothing wired in, the
  ''' text is its persistent data, which the expression editor shows and replaces.
  ''' </summary>
  Public Class ExpressionParameter
    Inherits GH_Param(Of GH_String)

    Public Sub New()
      MyBase.New(New GH_InstanceDescription("Expression", "F", "Expression to evaluate", "Params", "Primitive"))
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.hidden
      End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.ExpressionParameter_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{0C3C5B6E-7A2D-4E8C-9B61-3F0D2A4E5C71}")
      End Get
    End Property

    ''' <summary>
    ''' Opens the expression editor on the stored text. Text accepted with OK replaces it.
    ''' </summary>
    Public Sub DisplayExpressionEditor()
      Using editor As New GH_ExpressionEditor()
        Dim current As GH_String = PersistentData.FirstItem(True)
        If current IsNot Nothing Then editor.Expression = current.Value
        GH_WindowsFormUtil.CenterFormOnCursor(editor, True)
        If editor.ShowDialog(Instances.DocumentEditor) <> DialogResult.OK Then Return

        RecordUndoEvent("Change Expression")
        SetPersistentData(editor.Expression)
      End Using
      ExpireSolution(True)
    End Sub
  End Class
End Namespace
