' Sorts a list of text keys by the rules of a chosen culture, and can reorder a parallel list of
' values the same way. The culture is applied by swapping the calling thread's CurrentCulture
' while the sort runs and restoring it before the outputs are set. This works because the default
' string comparison used by both sort calls follows the current culture.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports System.Globalization
Imports System.Threading
Namespace StringComponents
Public Class Component_SortString
    Inherits GH_Component

    ''' <summary>
    ''' Default constructor.
    '''</summary>
    Public Sub New()
        MyBase.New("Sort Text", "TSort", "Sort a collection of text fragments", "Sets", "Text")
    End Sub

    Public Overrides ReadOnly Property Exposure As GH_Exposure
        Get
            Return GH_Exposure.tertiary
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{CEC16C67-7B8B-41F7-A5A5-F675177E524B}")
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
        pManager.AddCultureParameter("Culture", "C", "Cultural sorting rules", GH_ParamAccess.item, CultureInfo.InvariantCulture)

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

        Dim culture As CultureInfo = Nothing

        If Not DA.GetDataList(0, keys) Then Return
        ' Values are optional, and when they are absent the list stays empty and only the keys are
        ' sorted.
        DA.GetDataList(1, vals)
        If Not DA.GetData(2, culture) Then Return

        If keys.Count = 0 Then Return
        ' A non-empty value list of a different length is reported and discarded. For 3 keys and 2
        ' values the keys are still sorted and the Values output is empty.
        If (vals.Count > 0) AndAlso (vals.Count <> keys.Count) Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "You must supply equal amounts of keys and values")
            vals.Clear()
        End If

        Dim currentculture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = culture

        If vals.Count = 0 Then

            keys.Sort()
            ' The culture is restored before output, so later code on this thread uses the
            ' original culture.
            Thread.CurrentThread.CurrentCulture = currentculture
            DA.SetDataList(0, keys)
            DA.SetDataList(1, New List(Of IGH_Goo))

        Else

            Dim k As String() = keys.ToArray
            Dim v As IGH_Goo() = vals.ToArray

            ' Array.Sort with two arrays sorts k and moves each element of v to the position its
            ' key moves to, so pairs stay together. For example, keys {"b","a"} with values {1,2}
            ' become {"a","b"} and {2,1}.
            Array.Sort(k, v)

            Thread.CurrentThread.CurrentCulture = currentculture
            DA.SetDataList(0, k)
            DA.SetDataList(1, v)

        End If

    End Sub


End Class
End Namespace
