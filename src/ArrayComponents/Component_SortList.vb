' Adds a list-sorting component that sorts numeric keys ascending and reorders any number of
' companion value lists the same way. The constructor hooks parameter events so that every value
' input at index 1 or above always has an output at the same index with the same nickname. The
' variable-parameter interface methods add and remove these input/output pairs together.
' RepairParameterMatching and VariableParameterMaintenance keep the counts and names aligned.
' SolveInstance reads the keys and sorts each value list against an unsorted copy of them. It
' sorts the key list itself last.
Imports System.Linq
Imports System.ComponentModel
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
Public Class Component_SortList
    Inherits GH_Component
    Implements IGH_VariableParameterComponent

#Region " Constructor "

    Public Sub New()
        MyBase.New("Sort List", "Sort", "Sort a list of numeric keys.", "Sets", "List")
        ' Without this handler, renaming an input would leave its paired output with the old
        ' nickname.
        AddHandler Params.ParameterChanged, AddressOf ParamObjectChanged
    End Sub

#End Region

#Region " Variable Parameter Handling "

    ''' <summary>
    ''' Mirrors a nickname edit from either side onto the parameter at the same index on the other
    ''' side. Counts are repaired first so that the opposite index exists.
    ''' </summary>
    Private Sub ParamObjectChanged(ByVal sender As Object, _
                                   ByVal e As GH_ParamServerEventArgs)
        Select Case e.OriginalArguments.Type
            Case GH_ObjectEventType.NickName
                ' Index 0 is the Keys pair, which keeps its own fixed names on both sides and is
                ' never synchronised.
                If e.ParameterIndex = 0 Then Return
                RepairParameterMatching()

                Select Case e.ParameterSide
                    Case GH_ParameterSide.Input
                        Params.Output(e.ParameterIndex).NickName = Params.Input(e.ParameterIndex).NickName
                    Case GH_ParameterSide.Output
                        Params.Input(e.ParameterIndex).NickName = Params.Output(e.ParameterIndex).NickName
                End Select

            ' Once the edit is accepted, maintenance also runs again, so the Name and Description
            ' that are built from the nickname follow the new value.
            Case GH_ObjectEventType.NickNameAccepted
                If e.ParameterIndex = 0 Then Return
                RepairParameterMatching()

                Select Case e.ParameterSide
                    Case GH_ParameterSide.Input
                        Params.Output(e.ParameterIndex).NickName = Params.Input(e.ParameterIndex).NickName
                    Case GH_ParameterSide.Output
                        Params.Input(e.ParameterIndex).NickName = Params.Output(e.ParameterIndex).NickName
                End Select

                VariableParameterMaintenance()

        End Select
    End Sub

    ''' <summary>
    ''' Only value inputs after Keys can be added; the matching output is created inside
    ''' CreateParameter rather than through the output side.
    ''' </summary>
    Public Function CanInsertParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanInsertParameter
        If side = GH_ParameterSide.Output Then Return False
        If index = 0 Then Return False
        Return True
    End Function

    Public Function CanRemoveParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.CanRemoveParameter
        If side = GH_ParameterSide.Output Then Return False
        ' A count of 2 means Keys plus one value input, so the last value list cannot be removed.
        If Params.Input.Count <= 2 Then Return False
        If index = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Registers the paired output at the same index first, so output indices stay aligned with
    ''' input indices. The input's empty nickname is filled in later by
    ''' VariableParameterMaintenance.
    ''' </summary>
    Public Function CreateParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As IGH_Param Implements IGH_VariableParameterComponent.CreateParameter
        Dim outputParam As New Param_GenericObject
        Params.RegisterOutputParam(outputParam, index)
        Dim inputParam As New Param_GenericObject
        inputParam.NickName = String.Empty
        Return inputParam
    End Function

    ''' <summary>
    ''' Removes the output at the same index so that the pairs stay aligned; the input itself is
    ''' removed by the caller.
    ''' </summary>
    Public Function DestroyParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements IGH_VariableParameterComponent.DestroyParameter
        Params.UnregisterOutputParameter(Params.Output(index))
        Return True
    End Function

    Public Sub VariableParameterMaintenance() Implements IGH_VariableParameterComponent.VariableParameterMaintenance
        For i As Integer = 1 To Params.Input.Count - 1
            Dim ghp As IGH_Param = Params.Input(i)
            ' Picks a letter nickname not already used by another input, e.g. C when A and B
            ' exist.
            If ghp.NickName = String.Empty Then ghp.NickName = GH_ComponentParamServer.InventUniqueNickname("ABCDEFGHIJKLMNOPQRSTUVWXYZ", Params.Input)
            ghp.Name = String.Format("Values {0}", ghp.NickName)
            ghp.Description = "Optional list of values to sort synchronously"

            ghp.Access = GH_ParamAccess.list
            ghp.Optional = True
        Next

        ' RepairParameterMatching calls back into this method, but only while the counts differ,
        ' so the recursion stops after one pass.
        If Params.Output.Count <> Params.Input.Count Then RepairParameterMatching()

        For i As Integer = 1 To Params.Input.Count - 1
            Params.Output(i).Name = Params.Input(i).Name
            Params.Output(i).NickName = Params.Input(i).NickName
            Params.Output(i).Description = String.Format("Synchronous values in {0}", Params.Output(i).NickName)
            Params.Output(i).Access = GH_ParamAccess.list
        Next
    End Sub

    ''' <summary>
    ''' Adds or drops outputs at the end until the output count equals the input count, then
    ''' refreshes names so that new outputs copy their inputs' names.
    ''' </summary>
    Private Sub RepairParameterMatching()
        If Params.Output.Count = Params.Input.Count Then Return

        Do Until Params.Output.Count = Params.Input.Count
            If Params.Output.Count < Params.Input.Count Then
                Params.RegisterOutputParam(New Param_GenericObject)
            Else
                Params.UnregisterOutputParameter(Params.Output(Params.Output.Count - 1))
            End If
        Loop

        VariableParameterMaintenance()
    End Sub

#End Region

#Region " Input and output "

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        pManager.AddNumberParameter("Keys", "K", "List of sortable keys", GH_ParamAccess.list)
        pManager.AddGenericParameter("Values A", "A", "Optional list of values to sort synchronously", GH_ParamAccess.list)
        pManager(1).Optional = True
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddNumberParameter("Keys", "K", "Sorted keys", GH_ParamAccess.list)
        pManager.AddGenericParameter("Values A", "A", "Synchronous values in A", GH_ParamAccess.list)
    End Sub

    ''' <summary>
    ''' Example: Keys {25, 1, 10} with A {L, XS, M} gives K {1, 10, 25} and A {XS, M, L}. Empty or
    ''' missing keys leave every output unset.
    ''' </summary>
    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        Dim lstKeys As New List(Of Double)()
        If Not DA.GetDataList(0, lstKeys) Then Return
        If lstKeys.Count = 0 Then Return

        For i As Integer = 1 To Params.Input.Count - 1
            Dim lstValues As New List(Of IGH_Goo)()
            ' The result is ignored: an unconnected optional input simply leaves the list empty,
            ' which clears that output below.
            DA.GetDataList(i, lstValues)

            If lstValues.Count = 0 Then
                DA.SetDataList(i, Nothing)
            Else
                ' A fresh array is taken per input, so each value list is sorted against the keys
                ' in their original order.
                SortList(DA, lstKeys.ToArray(), lstValues, i)
            End If
        Next

        ' Keys are sorted only after the loop, because the value sorts above depend on the
        ' unsorted order.
        lstKeys.Sort()
        DA.SetDataList(0, lstKeys)
    End Sub

    Protected Sub SortList(ByVal DA As IGH_DataAccess, ByVal k() As Double, ByVal s As List(Of IGH_Goo), ByVal idx As Integer)
        If k.Length <> s.Count Then
            Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Key and Value lists have different lengths, synchronous sorting is impossible")
            DA.SetDataList(idx, Nothing)
            Return
        End If

        ' Array.Sort reorders its key array in place, so a private copy keeps k unchanged for the
        ' caller.
        Dim keys(0 To k.Length - 1) As Double
        Array.Copy(k, keys, k.Length)
        Dim values() As IGH_Goo = s.ToArray()

        ' Sorts keys ascending and moves each value with its key; with keys {3, 1, 2} and values
        ' {a, b, c}, the values become {b, c, a}.
        Array.Sort(keys, values)
        DA.SetDataList(idx, values)
    End Sub

#End Region

#Region " Component Identity "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.primary
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.Sort_24x24
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{6F93D366-919F-4dda-A35E-BA03DD62799B}")
        End Get
    End Property

    Protected Overrides ReadOnly Property HelpDescription() As String
        Get
            Return MyBase.Description & " In order for something to be sorted, it must first be comparable. Most types of data are not comparable, Numbers and Strings being pretty much the sole exceptions. If you want to sort other types of data, such as curves, you'll need to create a list of keys first.<BR><BR>
Let's say we want to sort a list of curves by length. The first thing we need to do is create a new list of numbers which represents the length of each curve:<BR><BR>
Curves = {<i>L, XS, M, XXL, S, XL</i>} <BR>
Lengths = {<i>25, 1, 10, 65, 3, 40</i>}<BR><BR>
We can now sort the numbers, while synchronously sorting the curves:<BR><BR>
Lengths = {<i>1, 3, 10, 25, 40, 65</i>}<BR>
Curves = {<i>XS, S, M, L, XL, XXL</i>}"
        End Get
    End Property

#End Region
End Class
End Namespace
