' Sorts text keys and, when they are supplied, a parallel list of values with the same
' permutation. It has no culture input, so string comparison follows the thread's current culture.
' Its hidden exposure keeps it off the toolbar, and its distinct GUID keeps it separate from the
' culture-aware sorter that has the same name.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Namespace StringComponents
Public Class Component_SortString_OBSOLETE
    Inherits GH_Component

    ''' <summary>
    ''' Default constructor.
    '''</summary>
    Public Sub New()
        MyBase.New("Sort Text", "TSort", "Sort a collection of text fragments", "Sets", "Text")
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.hidden
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{1FF80A00-1B1D-4fb3-926A-0C246261FC55}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
        Get
            Return My.Resources.SortString_24x24
        End Get
    End Property
    ''' <summary>
    ''' Registers all the input parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)

        pManager.AddTextParameter("Keys", "K", "Text fragments to sort (sorting key)", GH_ParamAccess.list)
        pManager.AddGenericParameter("Values", "V", "Optional values to sort synchronously", GH_ParamAccess.list)
        pManager(1).Optional = True

    End Sub
    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)

        pManager.AddTextParameter("Keys", "K", "Sorted text fragments", GH_ParamAccess.list)
        pManager.AddGenericParameter("Values", "V", "Sorted values", GH_ParamAccess.list)

    End Sub

    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    ''' <param name="DA">The DA object is used to retrieve from inputs and store in outputs.</param>
    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)

        Dim keys As New List(Of String)
        Dim vals As New List(Of IGH_Goo)

        If Not DA.GetDataList(0, keys) Then Return
        ' Values are optional, and an unconnected input leaves the list empty, which selects the
        ' keys-only branch.
        DA.GetDataList(1, vals)

        If keys.Count = 0 Then Return
        ' A length mismatch is reported as an error, but the keys are still sorted and output with
        ' an empty Values list.
        If (vals.Count > 0) AndAlso (vals.Count <> keys.Count) Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "You must supply equal amounts of keys and values")
            vals.Clear()
        End If

        If vals.Count = 0 Then

            ' List.Sort uses the default comparer, so the ordering follows the thread's current
            ' culture.
            keys.Sort()
            DA.SetDataList(0, keys)
            DA.SetDataList(1, New List(Of IGH_Goo))

        Else

            Dim k As String() = keys.ToArray
            Dim v As IGH_Goo() = vals.ToArray

            ' Sorts k in place and applies the same reordering to v, so each value stays with its
            ' key.
            Array.Sort(k, v)

            DA.SetDataList(0, k)
            DA.SetDataList(1, v)

        End If

    End Sub


End Class
End Namespace
