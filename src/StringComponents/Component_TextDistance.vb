Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace StringComponents
''' <summary>
''' Outputs the Levenshtein distance between A and B: the minimum number of single-character
''' insertions, deletions and substitutions that turn A into B. For example, "kitten" to "sitting"
''' is 3.
''' </summary>
Public Class Component_TextDistance
    Inherits GH_Component

    ''' <summary>
    ''' Default constructor.
    '''</summary>
    Public Sub New()
        MyBase.New("Text Distance", "TDist", "Compute the Levenshtein distance between two fragments of text.", "Sets", "Text")
    End Sub

    ''' <summary>
    ''' Provides an Icon for the component.
    ''' </summary>
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.LehvensteinDistance_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary Or GH_Exposure.obscure
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{F7608C4D-836C-4adf-9D1F-3B04E6A2647D}")
        End Get
    End Property

    ''' <summary>
    ''' Registers all the input parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddTextParameter("Text A", "A", "First text fragment", GH_ParamAccess.item)
        pManager.AddTextParameter("Text B", "B", "Second text fragment", GH_ParamAccess.item)
        pManager.AddBooleanParameter("Case", "C", "Compare using case-sensitive matching", GH_ParamAccess.item, True)
    End Sub

    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddIntegerParameter("Distance", "D", "Levenshtein distance between the two fragments", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    ''' <param name="DA">The DA object is used to retrieve from inputs and store in outputs.</param>
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        Dim txt_A As String = Nothing
        Dim txt_B As String = Nothing
        Dim case_sensitive As Boolean = True

        If Not DA.GetData(0, txt_A) Then Return
        If Not DA.GetData(1, txt_B) Then Return
        If Not DA.GetData(2, case_sensitive) Then Return

        ' When either text is empty, the distance is the length of the other text, so "" and "abc"
        ' give 3. The matcher is not called, and case makes no difference here.
        If txt_A.Length = 0 Then
            If txt_B.Length = 0 Then
                DA.SetData(0, 0)
            Else
                DA.SetData(0, Math.Abs(txt_A.Length - txt_B.Length))
            End If
            Exit Sub
        ElseIf txt_B.Length = 0 Then
            DA.SetData(0, Math.Abs(txt_A.Length - txt_B.Length)) : Exit Sub
        Else
            ' Upper-casing both texts with invariant rules makes case ignored, so "Abc" and "aBC"
            ' give a distance of 0.
            If (Not case_sensitive) Then
                txt_A = txt_A.ToUpperInvariant
                txt_B = txt_B.ToUpperInvariant
            End If
            DA.SetData(0, GH_StringMatcher.LevenshteinDistance(txt_A, txt_B))
            Exit Sub
        End If
    End Sub


End Class
End Namespace
