' Merges several data trees into one output tree. The abstract base builds one optional
' tree-access input per name supplied by a subclass, plus one output. It solves only once per
' solution by copying every input's volatile data straight into the output structure, in input
' order. Component_Merge2 supplies two inputs named A and B.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Namespace MergeComponents
Public MustInherit Class Component_AbstractMerge
    Inherits GH_Component

#Region " Constructors "

    Protected Sub New(ByVal sName As String, _
                      ByVal sAbbreviation As String, _
                      ByVal sDescription As String)
        MyBase.New(sName, sAbbreviation, sDescription, "Sets", "Tree")
    End Sub

#End Region

#Region " Input and Output "

    Protected MustOverride ReadOnly Property InputVariableNames() As String()

    Protected MustOverride Overrides ReadOnly Property Icon() As System.Drawing.Bitmap

    Public MustOverride Overrides ReadOnly Property ComponentGuid() As System.Guid

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
        ' Subclasses decide the input count through this array; Nothing registers no inputs at
        ' all.
        Dim arrIn() As String = InputVariableNames

        If Not arrIn Is Nothing Then
            Dim number As Integer = 0

            For Each k As String In arrIn
                number += 1
                ' The number shown in each description is 1-based and follows the array order.
                pManager.AddGenericParameter(String.Format("Stream {0}", k), k, "Input stream #" & number, GH_ParamAccess.list)
            Next

            ' Inputs are registered as lists and then switched to tree access, so each input's
            ' whole tree reaches the solution.
            For Each ghp As IGH_Param In Params.Input
                ghp.Optional = True
                ghp.Access = GH_ParamAccess.tree
            Next
        End If
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Stream", "S", "Merged stream", GH_ParamAccess.item)
    End Sub

#End Region

#Region " Solution "

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
        ' Only the first iteration merges, so the output is filled exactly once per solution.
        If DA.Iteration > 0 Then Return
        DA.DisableGapLogic()

        ' The output tree is written directly, bypassing DA; clearing it first keeps data from a
        ' previous solution from being merged twice.
        Dim strOut As GH_Structure(Of IGH_Goo) = Params.Output(0).VolatileData
        strOut.Clear()

        For i As Integer = 0 To Params.Input.Count - 1
            ' Inputs are merged in index order, so A's branches come before B's.
            strOut.MergeStructure(Params.Input(i).VolatileData)
        Next
    End Sub

#End Region

#Region " Custom Properties "

    Public Overrides ReadOnly Property Exposure() As Grasshopper.Kernel.GH_Exposure
        Get
            Return GH_Exposure.hidden
        End Get
    End Property

#End Region

End Class

#Region " Branch merge components "

Public Class Component_Merge2
    Inherits Component_AbstractMerge

#Region " Constructor "

    Public Sub New()
        MyBase.New("Merge", "Merge", "Merge two streams into one.")
    End Sub

#End Region

#Region " Component Properties "

    Protected Overrides ReadOnly Property InputVariableNames() As String()
        Get
            ' Two names give a two-stream merge; a longer array would give more inputs through the
            ' base class.
            Return New String() {"A", "B"}
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{86866576-6CC0-485a-9CD2-6F7D493F57F7}")
        End Get
    End Property

    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property

#End Region

End Class

#End Region

End Namespace
