' Removes list items whose position equals any of the given indices, with no wrapping and no range
' warnings. SolveInstance reads the indices as GH_Integer goo. It compares each item's position
' against every index and copies across the items that match none. The component is hidden from
' the toolbar.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    Public Class Component_CullIndex_OBSOLETE
        Inherits GH_Component

#Region "Constructors"
        Public Sub New()
            MyBase.New("Cull Index", "Cull i", "Cull (remove) indexed elements from a list.", _
                       "Sets", _
                       "Sequence")
        End Sub
#End Region

#Region "Component"
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("List", "L", "List to cull", GH_ParamAccess.list)
            pManager.AddIntegerParameter("Indices", "I", "Culling indices", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("List", "L", "Culled list", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim data As New List(Of IGH_Goo)
            Dim indices As New List(Of GH_Integer)
            If (Not DA.GetDataList(Of IGH_Goo)(0, data)) Then Return
            ' Either input missing ends the solve with no output. An empty list also produces no
            ' output rather than an empty one.
            If (Not DA.GetDataList(Of GH_Integer)(1, indices)) Then Return
            If (data.Count = 0) Then Return
            If (indices.Count = 0) Then
                DA.SetDataList(0, data)
                Return
            End If

            Dim l As New List(Of IGH_Goo)(data.Count)
            For i As Integer = 0 To data.Count - 1
                Dim addCurrent As Boolean = True
                ' Negative or too-high indices never equal a position, so they are silently
                ' ignored, and duplicates just match the same position again. Each item scans the
                ' whole index list, so the work grows with items times indices.
                For j As Integer = 0 To indices.Count - 1
                    If i = indices(j).Value Then
                        addCurrent = False
                        Exit For
                    End If
                Next
                If addCurrent Then l.Add(data(i))
            Next

            DA.SetDataList(0, l)
        End Sub

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                ' -1 = Hidden
                Return GH_Exposure.hidden
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.CullIndex_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                ' Saved definitions refer to the component by this GUID, so it must stay fixed for
                ' them to keep loading it.
                Return New Guid("{6568E019-F59C-4984-84D6-96BD5BFBE9E7}")
            End Get
        End Property
#End Region
    End Class
End Namespace
