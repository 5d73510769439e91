' Tests a text against an optional VB Like wildcard pattern and an optional regular expression,
' and returns True only when every supplied pattern matches. The checks run in order, and the
' first failure sets False and returns. An empty or missing pattern is skipped, so with neither
' pattern the result is True. Case-insensitive matching comes from upper-casing the text and the
' wildcard pattern, and from adding IgnoreCase for the regex.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System.Text.RegularExpressions

Namespace StringComponents
Public Class Component_TextMatch
    Inherits GH_Component

    ''' <summary>
    ''' Default constructor.
    '''</summary>
    Public Sub New()
        MyBase.New("Match Text", "TMatch", "Match a text against a pattern", "Sets", "Text")
    End Sub

    ''' <summary>
    ''' Provides an Icon for the component.
    ''' </summary>
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.MatchString_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{3756C55F-95C3-442c-A027-6B3AB0455A94}")
        End Get
    End Property

    ''' <summary>
    ''' Registers all the input parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)

        pManager.AddTextParameter("Text", "T", "Text to match", GH_ParamAccess.item)
        pManager.AddTextParameter("Pattern", "P", "Optional wildcard pattern for matching", GH_ParamAccess.item)
        pManager.AddTextParameter("RegEx", "R", "Optional RegEx pattern for matching", GH_ParamAccess.item)
        pManager.AddBooleanParameter("Case", "C", "Compare using case-sensitive matching", GH_ParamAccess.item, True)

        ' Both patterns are optional, so either test can be used alone.
        pManager(1).Optional = True
        pManager(2).Optional = True

    End Sub

    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddBooleanParameter("Match", "M", "True if the text adheres to all supplied patterns", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    ''' <param name="DA">The DA object is used to retrieve from inputs and store in outputs.</param>
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

        Dim text As String = Nothing
        Dim [like] As String = Nothing
        Dim regex As String = Nothing
        Dim cased As Boolean = True

        If Not DA.GetData(0, text) Then Return
        If Not DA.GetData(3, cased) Then Return

        DA.GetData(1, [like])
        DA.GetData(2, regex)

        If text Is Nothing Then Return
        ' Null patterns become empty, so the IsNullOrEmpty tests below skip them and
        ' ToUpperInvariant is never called on null.
        If regex Is Nothing Then regex = String.Empty
        If [like] Is Nothing Then [like] = String.Empty

        ' Only the text and the wildcard pattern are upper-cased. The regex gets IgnoreCase
        ' further down instead, because upper-casing a pattern would turn escapes such as \w into
        ' \W.
        If Not cased Then
            text = text.ToUpperInvariant
            [like] = [like].ToUpperInvariant
        End If

        If Not String.IsNullOrEmpty([like]) Then

            If cased Then

                ' Like uses the *, ? and # wildcards and [ ] character lists. For example,
                ' "Part12" matches "Part##" but not "Part#".
                If Not text Like [like] Then
                    DA.SetData(0, False) : Return
                End If

            Else

                If Not text.ToUpperInvariant Like [like].ToUpperInvariant Then
                    DA.SetData(0, False) : Return
                End If

            End If

        End If

        If Not String.IsNullOrEmpty(regex) Then

            Dim options As RegexOptions = RegexOptions.CultureInvariant

            ' Text containing Environment.NewLine gets Multiline, so ^ and $ match at each line.
            ' Otherwise it gets Singleline, where . also matches a newline character.
            If text.Contains(Environment.NewLine) Then
                options = options Or RegexOptions.Multiline
            Else
                options = options Or RegexOptions.Singleline
            End If

            If Not cased Then options = options Or RegexOptions.IgnoreCase

            Dim r As New System.Text.RegularExpressions.Regex(regex, options)

            If Not r.IsMatch(text) Then
                DA.SetData(0, False) : Return
            End If

        End If

        DA.SetData(0, True)

    End Sub


End Class
End Namespace
