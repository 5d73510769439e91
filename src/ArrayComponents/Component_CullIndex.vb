' Removes the items at given indices from a list, and can wrap out-of-range indices into the
' list's range. SolveInstance first gathers the list, the indices and the Wrap flag. When no
' indices are given, it passes the list through unchanged. Otherwise it collects the distinct
' indices into a lookup and copies every item whose position is not in it. SetInitCode routes init
' code to the Indices input.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    Public Class Component_CullIndex
        Inherits GH_Component
        Implements IGH_InitCodeAware

#Region "Constructors"
        Public Sub New()
            MyBase.New("Cull Index", "Cull i", "Cull (remove) indexed elements from a list.", _
                       "Sets", _
                       "Sequence")
        End Sub
#End Region

#Region "Init Code"
        Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
            ' Input 1 is Indices, so init code typed on the component becomes its culling indices.
            MyBase.AssignInitCodeToInputParameter(1, code)
        End Sub
#End Region

#Region "Component"
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("List", "L", "List to cull", GH_ParamAccess.list)
            pManager.AddIntegerParameter("Indices", "I", "Culling indices", GH_ParamAccess.list)
            pManager.AddBooleanParameter("Wrap", "W", "Wrap indices to list range", GH_ParamAccess.item, True)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("List", "L", "Culled list", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim data As New List(Of IGH_Goo)
            Dim indices As New List(Of Integer)
            Dim wrap As Boolean = False

            ' Any missing input stops the solve with no output. An empty list also yields nothing
            ' rather than an empty list.
            If (Not DA.GetDataList(Of IGH_Goo)(0, data)) Then Return
            If (Not DA.GetDataList(Of Integer)(1, indices)) Then Return
            If (Not DA.GetData(Of Boolean)(2, wrap)) Then Return
            If (data.Count = 0) Then Return
            If (indices.Count = 0) Then
                DA.SetDataList(0, data)
                Return
            End If

            Dim removeList As New SortedList(Of Integer, Boolean)
            Dim i As Integer
            Dim thisIndex As Integer
            For i = 0 To indices.Count - 1
                thisIndex = indices(i)
                ' Example with 5 items and Wrap on: GH_MathUtil.WrapInteger turns index -1 into 4
                ' and index 7 into 2. With Wrap off, a warning is added and the raw index is kept,
                ' which then matches no position in the copy loop below.
                If (thisIndex < 0 OrElse thisIndex >= data.Count) Then
                    If (wrap) Then
                        thisIndex = GH_MathUtil.WrapInteger(thisIndex, data.Count)
                    Else
                        Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Culling index is out of range")
                    End If
                End If

                ' Duplicate indices are stored once, including ones that land on the same value
                ' after wrapping. This check is needed because SortedList.Add throws on an
                ' existing key.
                If (removeList.ContainsKey(thisIndex)) Then Continue For

                removeList.Add(thisIndex, True)
            Next

            Dim l As New List(Of IGH_Goo)(data.Count)
            For i = 0 To data.Count - 1
                ' Surviving items keep their original order in the output.
                If (removeList.ContainsKey(i)) Then Continue For
                l.Add(data(i))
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
                Return My.Resources.CullIndex_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{501AECBB-C191-4d13-83D6-7EE32445AC50}")
            End Get
        End Property
#End Region
    End Class
End Namespace
