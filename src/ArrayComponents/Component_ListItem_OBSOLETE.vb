' Grasshopper component that returns the single element at a given index of an input list, with no
' index wrapping. The index is read and checked before the list, so a negative index warns without
' the list ever being fetched. An empty list ends the solve with no output and no message, and an
' index at or past the end raises a warning. The hidden exposure keeps the component off the
' toolbar.
Imports System
Imports System.Collections.Generic

Imports Microsoft.VisualBasic
Imports Grasshopper.Kernel
Imports Rhino.Geometry

Namespace ArrayComponents

Public Class Component_ListItem_OBSOLETE
    Inherits GH_Component

    Public Sub New()
        MyBase.New("List item [OBSOLETE]", "Item", "This component is obsolete. It has been replaced with a new ITEM component", "Sets", "List")
    End Sub

    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.hidden
        End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddGenericParameter("List", "L", "The input list", GH_ParamAccess.list)
        pManager.AddIntegerParameter("Index", "i", "The index to retrieve", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Element", "E", "The element at L(i)", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        ' Integer.MinValue is never tested, because a failed GetData returns first.
        Dim i As Integer = Integer.MinValue
        If Not DA.GetData(1, i) Then Return
        ' A negative index such as -1 can never address an element, so the solve stops before
        ' reading the list.
        If i < 0 Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Negative index supplied, no possible solution")
            Return
        End If

        Dim L As New List(Of Object)
        If Not DA.GetDataList(0, L) Then Return
        ' An empty list leaves the output unset without any warning.
        If L.Count = 0 Then Return
        ' Valid indices run from 0 to Count-1, so with three items i = 3 warns and sets nothing.
        If i >= L.Count Then
            AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Supplied index too high, no possible solution")
            Return
        End If

        DA.SetData(0, L(i))
    End Sub

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            ' Saved definitions refer to the component by this GUID, so changing it would stop
            ' existing files from finding it.
            Return New Guid("{6E2BA21A-2252-42f4-8D3F-F5E0F49CC4EF}")
        End Get
    End Property


End Class


End Namespace
