' Grasshopper component that returns one element of a list by index, optionally wrapping the index
' into the list's range first. SolveInstance reads the index and the wrap flag, which default to 0
' and False, and then reads the list. An empty list ends the solve silently. Otherwise the index,
' after any wrapping, must lie in 0 to Count-1, or a warning is raised and no output is set.
' SetInitCode sends text typed while placing the component to the index input.
Imports System
Imports System.Collections.Generic

Imports Microsoft.VisualBasic
Imports Grasshopper.Kernel
Imports Rhino.Geometry
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents


    ''' <summary>
    ''' Retrieve a list item, we replaced the obsolete component as including wrapping
    ''' </summary>
    ''' <remarks></remarks>
Public Class Component_ListItem_OBSOLETE_ASWELL
    Inherits GH_Component
    Implements IGH_InitCodeAware

#Region "Constructors"
    Public Sub New()
        MyBase.New("List Item", "Item", "Retrieve a specific item from a list.", "Sets", "List")
    End Sub
#End Region

#Region "Methods"
    Public Sub SetInitCode(ByVal code As String) Implements IGH_InitCodeAware.SetInitCode
        ' Input 1 is the index, so init code sets which item is retrieved.
        AssignInitCodeToInputParameter(1, code)
    End Sub

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddGenericParameter("List", "L", "Base list", GH_ParamAccess.list)
        ' The default of 0 means an unconnected index input returns the first item.
        pManager.AddIntegerParameter("Index", "i", "Item index", GH_ParamAccess.item, 0)
        pManager.AddBooleanParameter("Wrap", "W", "Wrap index to list bounds", GH_ParamAccess.item, False)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Element", "E", "Item at {i'}", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        ' The index is held as a GH_Integer, so the wrapped value below is stored as a new
        ' GH_Integer instead of changing the incoming one.
        Dim i As GH_Integer = Nothing
        Dim wrap As GH_Boolean = Nothing
        If Not DA.GetData(1, i) Then Return
        If Not DA.GetData(2, wrap) Then Return

        Dim L As New List(Of IGH_Goo)
        If Not DA.GetDataList(0, L) Then Return
        If L.Count = 0 Then Return

        ' As HelpDescription states, wrapping tiles the index into the valid range, so with 5
        ' items an index of 7 becomes 2.
        If wrap.Value Then i = New GH_Integer(GH_MathUtil.WrapInteger(i.Value, L.Count))
        ' Without wrap, a negative index reaches this check and stops the solve. The same bounds
        ' checks still run after wrapping.
        If i.Value < 0 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too low, no possible solution")
            Return
        End If
        If i.Value >= L.Count Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too high, no possible solution")
            Return
        End If
        DA.SetData(0, L(i.Value))
    End Sub
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.hidden
        End Get
    End Property
    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.ListIndex_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{285DDD8A-5398-4a3e-B3C2-361025711A51}")
        End Get
    End Property
    Protected Overrides ReadOnly Property HelpDescription() As String
        Get
            ' The help text extends the constructor's Description with an explanation of
            ' zero-based indexing and of the Wrap option.
            Return Description + " Elements in a list are identified by their index. " + _
                    "The first element is stored at index zero, " + _
                    "the second element is stored at index one and so on and so forth. " + _
                    "This component allows you to extract a " + _
                    "single item from a list by index. <BR><BR> " + _
                    "If Wrap equals true, then the index is always remapped (tiled) to be within the valid range of " + _
                    "indices."
        End Get
    End Property
#End Region

End Class
End Namespace
