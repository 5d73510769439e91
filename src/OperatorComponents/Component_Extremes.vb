Imports System.Collections.Generic
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.GUI.Canvas.Interaction
Imports Grasshopper.Kernel.Types

Namespace OperatorComponents

''' <summary>
''' Flexible Python inspired way (but still typespecific) to calculate extremas
''' </summary>
''' <remarks></remarks>
Public Class Component_Extremes
    Inherits GH_Component
    Implements IGH_VariableParameterComponent


    Private m_textcastwarning As Boolean = False ' to keep consistency we display a warning the first time there is a mix of things the should not be compared

#Region "Constructors"

    Public Sub New()
        MyBase.New("Extremes", "Extrz", "Find the extremes in a list of values", "Maths", "Util")
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' The Exposure property controls where in the panel a component icon 
    ''' will appear. There are seven possible locations (primary to septenary), 
    ''' each of which can be combined with the GH_Exposure.obscure flag, which 
    ''' ensures the component will only be visible on panel dropdowns.
    ''' </summary>
    Public Overrides ReadOnly Property Exposure() As GH_Exposure
        Get
            Return GH_Exposure.secondary Or GH_Exposure.obscure
        End Get
    End Property


    Protected Overrides Sub RegisterInputParams(ByVal pManager As GH_Component.GH_InputParamManager)
        pManager.AddGenericParameter("A", "A", "Value for comparison", GH_ParamAccess.item)
        pManager.AddGenericParameter("B", "B", "Value for comparison", GH_ParamAccess.item)

        pManager(0).Optional = True
        pManager(1).Optional = True
    End Sub


    Protected Overrides Sub RegisterOutputParams(ByVal pManager As GH_Component.GH_OutputParamManager)
        pManager.AddGenericParameter("Mininum", "V-", "Lowest of all values", GH_ParamAccess.item)
        pManager.AddGenericParameter("Maximum", "V+", "Highest of all values", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As IGH_DataAccess)
        ' The flag is kept across iterations so the mixed-text warning appears once per solution
        ' instead of once per data item. Clearing it at iteration zero lets a later solution warn
        ' again.
        If DA.Iteration = 0 Then m_textcastwarning = False ' reset the text warning once per job

        Dim stuff As New List(Of IGH_QuickCast)() ' step one, get all the stuff there is and determine its type
        Dim QC_type_of_stuff As GH_QuickCastType

        ' Inputs are read in order, and the first accepted item sets the starting type.
        ' CompareTypes only widens it afterwards: boolean to integer or number, integer to number,
        ' anything to text.
        For i = 0 To Params.Input.Count - 1
            Dim item As IGH_QuickCast = Nothing

            ' The return value of GetData is ignored. An empty optional input leaves item as
            ' Nothing and is skipped below.
            DA.GetData(i, item)
            If item Is Nothing Then ' There can be Nothing thrown at us, we ignore that
                Continue For
            End If

            Dim QC_type_of_item As GH_QuickCastType = item.QC_Type

            Select Case QC_type_of_item ' we only accept booleans, integers, numbers, text or vectors
                Case GH_QuickCastType.GH_QCT_boolean, GH_QuickCastType.GH_QCT_int, GH_QuickCastType.GH_QCT_number, GH_QuickCastType.GH_QCT_text, GH_QuickCastType.GH_QCT_vector ' all ok
                    Exit Select

                Case Else
                    ' Returning here leaves both outputs unset for this iteration, even if other
                    ' inputs held valid values.
                    AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Only booleans, integers, numbers and vectors can be handled by this component")
                    Return

            End Select

            ' step two ensure that all types are compatible

            If stuff.Count = 0 Then ' first 
                QC_type_of_stuff = QC_type_of_item
            End If
            ' The running type is passed ByRef and may be promoted. Items already collected are
            ' read later with the promoted type, so True, 3 and 2.5 end up compared as numbers.
            If Not CompareTypes(QC_type_of_stuff, QC_type_of_item) Then
                Return ' Error has been set in CompareTypes
            End If
            ' if we did not quit we have two compatible types
            stuff.Add(item) ' step three, add the item to the list
        Next

        ' An iteration where every input is empty or Nothing yields null outputs rather than no
        ' outputs.
        If stuff.Count = 0 Then ' we have no stuff, so just return empty outputs
            DA.SetData(0, Nothing)
            DA.SetData(1, Nothing)
            Return
        End If

        ' step four, compute the extremes

        Select Case QC_type_of_stuff
            Case GH_QuickCastType.GH_QCT_boolean

                ' outvalue_min ends as the AND of all items and goes to output 0 (minimum).
                ' outvalue_max ends as the OR and goes to output 1 (maximum). For example, True
                ' and False give False and True.
                Dim outvalue_min As Boolean = True
                Dim outvalue_max As Boolean = False
                For i = 0 To stuff.Count - 1
                    Dim item_value As Boolean = stuff(i).QC_Bool

                    If item_value Then ' is true
                        outvalue_max = True
                    Else ' is false
                        outvalue_min = False ' We turn that with the first false, then we keep this false
                    End If
                Next
                DA.SetData(0, outvalue_min)
                DA.SetData(1, outvalue_max)


            Case GH_QuickCastType.GH_QCT_int

                ' stuff is not empty here, so these sentinels are always replaced by a real item.
                ' A lone Int32.MinValue input still comes out correctly.
                Dim outvalue_max As Integer = Int32.MinValue ' the max value is initialised as minimum
                Dim outvalue_min As Integer = Int32.MaxValue
                For i = 0 To stuff.Count - 1
                    Dim item_value As Integer = stuff(i).QC_Int

                    outvalue_min = Math.Min(outvalue_min, item_value)
                    outvalue_max = Math.Max(outvalue_max, item_value)
                Next
                DA.SetData(0, outvalue_min)
                DA.SetData(1, outvalue_max)


            Case GH_QuickCastType.GH_QCT_number

                ' Double.MinValue is the most negative finite double, not the smallest positive
                ' one. Math.Min and Math.Max return NaN when either argument is NaN, so one NaN
                ' input makes both outputs NaN.
                Dim outvalue_max As Double = Double.MinValue ' the max value is initialised as minimum
                Dim outvalue_min As Double = Double.MaxValue

                For i = 0 To stuff.Count - 1
                    Dim item_value = stuff(i).QC_Num

                    outvalue_min = Math.Min(outvalue_min, item_value)
                    outvalue_max = Math.Max(outvalue_max, item_value)
                Next

                DA.SetData(0, outvalue_min)
                DA.SetData(1, outvalue_max)


            Case GH_QuickCastType.GH_QCT_text


                Dim item_value As String

                ' Text and vectors have no sentinel, so they start from the first item. This
                ' relies on stuff being non-empty, which the check above ensures.
                Dim outvalue_min As String = stuff(0).QC_Text
                Dim outvalue_max As String = stuff(0).QC_Text

                For i = 1 To stuff.Count - 1 ' the 0th value is already done
                    item_value = stuff(i).QC_Text

                    ' Ordering uses Visual Basic string comparison, which follows the project's
                    ' Option Compare setting. The strict comparisons keep the earliest item when
                    ' values tie.
                    If item_value < outvalue_min Then
                        outvalue_min = item_value
                    End If
                    If item_value > outvalue_max Then
                        outvalue_max = item_value
                    End If
                Next
                DA.SetData(0, outvalue_min)
                DA.SetData(1, outvalue_max)


            Case GH_QuickCastType.GH_QCT_vector 'by means of length

                Dim outvalue_max As Rhino.Geometry.Vector3d = stuff(0).QC_Vec
                Dim outvalue_min As Rhino.Geometry.Vector3d = stuff(0).QC_Vec

                For i = 1 To stuff.Count - 1 ' the 0th value is already done
                    Dim item_value As Rhino.Geometry.Vector3d = stuff(i).QC_Vec

                    ' Equal lengths tie and the first vector is kept, so direction never decides
                    ' the result. For example, (3,0,0) and (0,3,0) give (3,0,0) for both outputs.
                    If item_value.Length < outvalue_min.Length Then
                        outvalue_min = item_value
                    End If
                    If item_value.Length > outvalue_max.Length Then
                        outvalue_max = item_value
                    End If
                Next
                DA.SetData(0, outvalue_min)
                DA.SetData(1, outvalue_max)

            ' This is reachable only if a type accepted by the first Select Case has no case here,
            ' so the two lists must change together.
            Case Else
                AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Unhandled data type")
        End Select
    End Sub


    ''' <summary>
    ''' Compare the two types and decide which is higher, return False if they are incompatible, return t0 as the higher value
    ''' </summary>
    Private Function CompareTypes(ByRef t0 As GH_QuickCastType, ByVal t1 As GH_QuickCastType) As Boolean
        ' t0 is ByRef: on success it holds the widened type the caller must use for every item.
        ' The order of checks matters, because text wins over every other pairing, vectors
        ' included.
        If t0 = t1 Then Return True ' the easy part

        If t0 = GH_QuickCastType.GH_QCT_text Or t1 = GH_QuickCastType.GH_QCT_text Then ' Oops we wanted to compare something to text, formally treat everything as text
            If Not m_textcastwarning Then
                AddRuntimeMessage(GH_RuntimeMessageLevel.Warning, "Since you are comparing text and non-text, all data will be treated as text")
                m_textcastwarning = True
            End If
            t0 = GH_QuickCastType.GH_QCT_text
            Return True
        End If
        'ok the hard part
        If t0 = GH_QuickCastType.GH_QCT_int And t1 = GH_QuickCastType.GH_QCT_boolean Then
            Return True
        End If

        If t0 = GH_QuickCastType.GH_QCT_boolean And t1 = GH_QuickCastType.GH_QCT_int Then ' ok not so hard
            t0 = GH_QuickCastType.GH_QCT_int
            Return True
        End If

        If t0 = GH_QuickCastType.GH_QCT_number And t1 = GH_QuickCastType.GH_QCT_boolean Then
            Return True
        End If

        If t0 = GH_QuickCastType.GH_QCT_boolean And t1 = GH_QuickCastType.GH_QCT_number Then ' ok not so hard
            t0 = GH_QuickCastType.GH_QCT_number
            Return True
        End If

        If t0 = GH_QuickCastType.GH_QCT_number And t1 = GH_QuickCastType.GH_QCT_int Then
            Return True
        End If

        If t0 = GH_QuickCastType.GH_QCT_int And t1 = GH_QuickCastType.GH_QCT_number Then ' ok not so hard
            t0 = GH_QuickCastType.GH_QCT_number
            Return True
        End If


        ' Reached when a vector is mixed with a boolean, integer or number.
        AddRuntimeMessage(GH_RuntimeMessageLevel.Error, "Extremes can only be computed for data items of similar type")

        Return False
    End Function


    Public Function CanInsertParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanInsertParameter
        If side = GH_ParameterSide.Output Then Return False
        Return True
    End Function

    Public Function CanRemoveParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CanRemoveParameter
        If side = GH_ParameterSide.Output Then Return False
        ' At least one input must remain so the component can still receive data.
        If Params.Input.Count <= 1 Then Return False
        Return True
    End Function

    Public Function CreateParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Grasshopper.Kernel.IGH_Param Implements Grasshopper.Kernel.IGH_VariableParameterComponent.CreateParameter

        Dim param As New Param_GenericObject

        'Find unique name
        Dim current_names As List(Of String) = New List(Of String)
        For Each ip As Grasshopper.Kernel.IGH_Param In Params.Input
            current_names.Add(ip.NickName)
        Next
        ' Existing nicknames are passed in so the new input does not reuse one.
        param.NickName = GH_ComponentParamServer.InventUniqueNickname("ABCDEFGHIJKLMNOPQRSTUVWXYZ", current_names)

        Return param
    End Function

    Public Function DestroyParameter(ByVal side As GH_ParameterSide, ByVal index As Integer) As Boolean Implements Grasshopper.Kernel.IGH_VariableParameterComponent.DestroyParameter
        Return True ' as we should not get here until we succeed anyways then
    End Function

    Public Sub VariableParameterMaintenance() Implements Grasshopper.Kernel.IGH_VariableParameterComponent.VariableParameterMaintenance
        ' Every input, including the two registered ones, is made optional so an unconnected input
        ' is skipped instead of stopping the solution. Name mirrors the letter nickname.
        For Each ip As Grasshopper.Kernel.IGH_Param In Params.Input
            ip.Name = ip.NickName
            ip.Description = "Value for comparison"
            ip.Optional = True
        Next
    End Sub

#End Region

#Region "Properties"
    Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return My.Resources.Extremes_24x24
        End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid() As System.Guid
        Get
            Return New Guid("{37084B3F-2B66-4f3a-9737-80D0B0B7F0CB}")
        End Get
    End Property

#End Region

End Class
End Namespace
