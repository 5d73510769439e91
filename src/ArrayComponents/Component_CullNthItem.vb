' Drops every Nth item of a list, counting from one, so items N, 2N, 3N and so on are removed.
' SolveInstance checks the frequency before reading the list. It then keeps each item whose
' one-based position is not a multiple of N. SetInitCode sends init code to the frequency input.
' HelpDescription adds a worked example to the component description.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types

Namespace ArrayComponents
    Public Class Component_CullNthItem
        Inherits GH_Component
        Implements IGH_InitCodeAware

#Region "Constructors"
        Public Sub New()
            MyBase.New("Cull Nth", "CullN", "Cull (remove) every Nth element in a list.", _
                       "Sets", _
                       "Sequence")
        End Sub
#End Region

#Region "Init Code"
        Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
            ' Input 1 is the cull frequency, so init code on the component sets N.
            MyBase.AssignInitCodeToInputParameter(1, code)
        End Sub
#End Region

#Region "Component"
        Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
            pManager.AddGenericParameter("List", "L", "List to cull", GH_ParamAccess.list)
            ' The frequency defaults to 2, which removes every second item.
            pManager.AddIntegerParameter("Cull frequency", "N", "Cull frequency", GH_ParamAccess.item, 2)
        End Sub

        Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
            pManager.AddGenericParameter("List", "L", "Culled list", GH_ParamAccess.list)
        End Sub

        Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
            Dim N As Integer = 0
            If (Not DA.GetData(Of Integer)(1, N)) Then Return

            ' N of 1 would remove every item, and N of 0 would make the Mod below divide by zero.
            ' Anything under 2 is therefore rejected with an error before the list is read.
            If (N < 2) Then
                Me.AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Frequency must be at least 2")
                Return
            End If

            Dim data As New List(Of IGH_Goo)
            If (Not DA.GetDataList(Of IGH_Goo)(0, data)) Then Return
            ' An empty list ends the solve with no output.
            If (data.Count = 0) Then Return

            Dim l As New List(Of IGH_Goo)
            Dim i As Integer
            For i = 0 To data.Count - 1
                ' Example with N = 3 and items A to G: positions i + 1 = 3 and 6 are multiples of
                ' 3, so C and F are dropped and A, B, D, E, G remain.
                If ((i + 1) Mod N <> 0) Then l.Add(data(i))
            Next

            DA.SetDataList(0, l)
        End Sub

        Public Overrides ReadOnly Property Exposure() As GH_Exposure
            Get
                Return GH_Exposure.primary Or GH_Exposure.obscure
            End Get
        End Property

        Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
            Get
                Return My.Resources.CullNth_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid() As Guid
            Get
                Return New Guid("{932B9817-FCC6-4ac3-B5FD-C0E8EEADC53F}")
            End Get
        End Property

        Protected Overrides ReadOnly Property HelpDescription As String
            Get
                ' The text says culling starts at frequency - 1 because the test above uses the
                ' one-based i + 1, so the first removed zero-based index is N - 1.
                Return MyBase.Description & " Culling starts at {frequency - 1}. If you need to offset the cull frequency you should consider using a [Cull Pattern] component. <BR><BR>" & vbCrLf &
                       "An example of a Cull N operation. Input: <BR><BR>" & vbCrLf &
                       "List = {<i>A, B, C, D, E, F, G, H, I, J, K, L, M, N</i>} <BR>" & vbCrLf &
                       "Frequency = 3<BR><BR>" & vbCrLf & _
                       "Output:<BR><BR>" & vbCrLf & _
                       "List = {<i>A, B, D, E, G, H, J, K, M, N</i>}"
            End Get
        End Property
#End Region
    End Class
End Namespace
