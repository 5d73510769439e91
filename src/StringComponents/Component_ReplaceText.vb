' Replaces every occurrence of a fragment in a text, and can repeat the replacement until the
' length stops changing. A Boolean flag selects the mode. The flag is toggled from the context
' menu, stored in the file and read back from it. UpdateMessage mirrors it to the component's
' message label and must run after each change to the flag.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System.Windows.Forms

Namespace StringComponents
Public Class Component_ReplaceText
    Inherits GH_Component

    ''' <summary>
    ''' Default constructor.
    '''</summary>
    Public Sub New()
        MyBase.New("Replace Text", "Rep", "Replace all occurences of a specific text fragment with another", "Sets", "Text")
        RecursiveReplace = False
        ' Clears the label to match the non-recursive default.
        UpdateMessage()
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.ReplaceString_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{4DF8DF00-3635-45bd-95E6-F9206296C110}")
        End Get
    End Property

    ''' <summary>
    ''' Registers all the input parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)

        pManager.AddTextParameter("Text", "T", "Text to operate on.", GH_ParamAccess.item)
        pManager.AddTextParameter("Find", "F", "Fragment to replace.", GH_ParamAccess.item)
        pManager.AddTextParameter("Replace", "R", "Optional fragment to replace with. If blank, all occurences of F will be removed.", GH_ParamAccess.item)

        ' Both fragments are optional, so an unconnected Find passes the text through unchanged
        ' and an unconnected Replace removes the matches.
        pManager(1).Optional = True
        pManager(2).Optional = True

    End Sub
    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddTextParameter("Result", "R", "Result of text replacement", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    ''' <param name="DA">The DA object is used to retrieve from inputs and store in outputs.</param>
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

        Dim text As String = Nothing
        Dim find As String = Nothing
        Dim replace As String = Nothing

        If Not DA.GetData(0, text) Then Return
        If (text Is Nothing) Then Return
        DA.GetData(1, find)
        ' An empty Find would make String.Replace throw, so the text is returned unchanged
        ' instead.
        If String.IsNullOrEmpty(find) Then
            DA.SetData(0, text) : Return
        End If
        DA.GetData(2, replace)
        If replace Is Nothing Then replace = String.Empty

        Dim length As Integer = text.Length

        ' The loop ends when a pass leaves the length unchanged. In recursive mode, "aaaa" with
        ' "aa" replaced by "a" gives "aa", then "a", then "a" again, so the result is "a". A
        ' same-length replacement such as "ab" to "ba" ends after one pass in either mode.
        While True
            text = text.Replace(find, replace)
            Dim newLength As Integer = text.Length
            If length = newLength Then
                Exit While
            Else
                length = newLength
            End If
            ' This check comes after the length test, so the non-recursive mode still performs
            ' exactly one pass. A replacement that holds the fragment brings it back on every pass,
            ' so it is replaced once too.
            If Not RecursiveReplace OrElse replace.Contains(find) Then Exit While
        End While

        DA.SetData(0, text)

    End Sub


    Private _RecursiveReplace As Boolean
    Public Property RecursiveReplace As Boolean
        Get
            Return _RecursiveReplace
        End Get
        Set(value As Boolean)
            _RecursiveReplace = value
        End Set
    End Property

    Private Sub UpdateMessage()
        If RecursiveReplace Then
            Message = "Recursive"
        Else
            Message = Nothing
        End If
    End Sub

    Protected Overrides Sub AppendAdditionalComponentMenuItems(ByVal menu As ToolStripDropDown)
        Dim item As ToolStripMenuItem
        ' The last argument shows a check mark while recursive mode is on.
        item = GH_DocumentObject.Menu_AppendItem(menu, "Recursive", AddressOf Menu_RecursiveClicked, True, RecursiveReplace)
        item.ToolTipText = "Perform replacement until the text no longer changes"
    End Sub
    Private Sub Menu_RecursiveClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' The undo record is taken before the flag flips, so undoing restores the previous mode.
        ' ExpireSolution(True) then recomputes with the new mode.
        RecordUndoEvent("Recursive Replacement")
        RecursiveReplace = Not RecursiveReplace
        UpdateMessage()
        ExpireSolution(True)
    End Sub

    Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
        writer.SetBoolean("RecursiveReplace", RecursiveReplace)
        Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
        ' A file without the key keeps the current value, which the constructor sets to False.
        ' UpdateMessage runs in both cases, so the label matches what was loaded.
        If reader.ItemExists("RecursiveReplace") Then
            RecursiveReplace = reader.GetBoolean("RecursiveReplace")
        End If
        UpdateMessage()
        Return MyBase.Read(reader)
    End Function
End Class
End Namespace
