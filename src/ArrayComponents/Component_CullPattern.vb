' Filters a list with a repeating Boolean mask: an item is kept where the mask value is True and
' dropped where it is False. SolveInstance walks the list once while a second index cycles through
' the pattern. That index wraps to the start of the pattern whenever it runs past the end.
' HelpDescription documents the behaviour with a worked example.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    Public Class Component_CullPattern
        Inherits GH_Component

#Region "Constructors"
        Public Sub New()
            MyBase.New("Cull Pattern", "Cull", "Cull (remove) elements in a list using a repeating bit mask.",
                       "Sets",
                       "Sequence")
        End Sub
#End Region

#Region "Component"
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("List", "L", "List to cull", GH_ParamAccess.list)
            pManager.AddBooleanParameter("Cull Pattern", "P", "Culling pattern", GH_ParamAccess.list)

            ' The default mask False, False, True, True keeps the third and fourth item of every
            ' group of four.
            With CType(Params.Input(1), Parameters.Param_Boolean)
                .SetPersistentData(New Object() {False, False, True, True})
            End With
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("List", "L", "Culled list", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim data As New List(Of IGH_Goo)
            If (Not DA.GetDataList(Of IGH_Goo)(0, data)) Then Return

            Dim condList As New List(Of Boolean)
            If (Not DA.GetDataList(Of Boolean)(1, condList)) Then Return

            ' An empty pattern would leave no value to index, so it ends the solve with no output.
            ' An empty list does the same.
            If (data.Count = 0 Or condList.Count = 0) Then Return

            Dim condIdx As Integer = 0
            Dim l As New List(Of IGH_Goo)
            Dim i As Integer
            For i = 0 To data.Count - 1
                ' Example: items A to F with pattern False, False, True, True give C and D. E and
                ' F fall on the wrapped False, False and are dropped.
                If (condList(condIdx)) Then l.Add(data(i))

                condIdx += 1
                ' Resetting to zero keeps condIdx inside condList when the pattern is shorter than
                ' the list. When the pattern is longer, its tail is simply never used.
                If (condIdx >= condList.Count) Then condIdx = 0
            Next

            DA.SetDataList(0, l)
        End Sub


        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.primary
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.CullPattern_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{008E9A6F-478A-4813-8C8A-546273BC3A6B}")
            End Get
        End Property

        Protected Overrides ReadOnly Property HelpDescription As String
            Get
                Return MyBase.Description & " The bit mask is defined as a list of Boolean values. The bit mask is repeated until all elements in the data list have been evaluated. <BR><BR>" & vbCrLf &
                       "An example of a Cull Pattern operation. Input: <BR><BR>" & vbCrLf &
                       "List = {<i>A, B, C, D, E, F, G, H, I, J, K, L, M, N</i>} <BR>" & vbCrLf &
                       "Pattern = {<i>True, True, False, False</i>}<BR><BR>" & vbCrLf & _
                       "Output:<BR><BR>" & vbCrLf & _
                       "List = {<i>A, B, E, F, I, J, M, N</i>}"
            End Get
        End Property
#End Region
    End Class
End Namespace
