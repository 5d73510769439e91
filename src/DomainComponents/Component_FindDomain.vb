' Searches a list of intervals for the first one that contains a number. Strict mode excludes the
' interval ends. If no interval contains the number, it reports the index of the nearest interval,
' measured by the gap to that interval's closer end. Both outputs are -1 when the number is not a
' valid double. An empty list produces no output.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Rhino
Imports Rhino.Geometry

Namespace DomainComponents
Public Class Component_FindDomain
  Inherits GH_Component
  '****************************************************************************************
  Public Sub New()
    MyBase.New("Find Domain", "FDom", "Find the first domain that contains a specific value", "Maths", "Domain")
  End Sub
  '****************************************************************************************
  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.FindInterval_24x24
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
    Get
      Return GH_Exposure.secondary Or GH_Exposure.obscure
    End Get
  End Property
  '****************************************************************************************
  Public Overrides ReadOnly Property ComponentGuid As Guid
    Get
      Return New Guid("{0B5C7FAD-0473-41aa-BF52-D7A861DCAA29}")
    End Get
  End Property
  '****************************************************************************************
  Protected Overrides Sub RegisterInputParams(pManager As GH_Component.GH_InputParamManager)
    pManager.AddIntervalParameter("Domains", "D", "Collection of domains to search", GH_ParamAccess.list)
    pManager.AddNumberParameter("Number", "N", "Number to test", GH_ParamAccess.item)
    ' Defaults to False, so values exactly on an interval's end count as included unless the user
    ' turns strict mode on.
    pManager.AddBooleanParameter("Strict", "S", "Strict comparison, if true then the value must be on the interior of a domain", GH_ParamAccess.item, False)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub RegisterOutputParams(pManager As GH_Component.GH_OutputParamManager)
    pManager.AddIntegerParameter("Index", "I", "Index of first domain that includes the specified value", GH_ParamAccess.item)
    pManager.AddIntegerParameter("Neighbour", "N", "Index of domain that is closest to the specified value", GH_ParamAccess.item)
  End Sub
  '****************************************************************************************
  Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)
    Dim domains As New List(Of Interval)
    Dim number As Double = Double.NaN
    Dim strict As Boolean = False
    If Not DA.GetDataList(0, domains) Then Return
    If Not DA.GetData(1, number) Then Return
    If Not DA.GetData(2, strict) Then Return
    ' With no domains there is nothing to report, so neither output is set.
    If domains.Count = 0 Then Return

    ' Non-finite or unset numbers cannot be compared, so both indices come back as -1.
    If Not RhinoMath.IsValidDouble(number) Then
      DA.SetData(0, -1)
      DA.SetData(1, -1)
      Return
    End If

    ' min holds the smallest gap seen so far and inx holds its index. The value -1 would survive
    ' only if no gap beat Double.MaxValue.
    Dim min As Double = Double.MaxValue
    Dim inx As Integer = -1
    For i As Integer = 0 To domains.Count - 1
      ' The first containing interval wins. Both outputs get its index and the loop ends, so later
      ' intervals are never checked.
      If domains(i).IncludesParameter(number, strict) Then
        DA.SetData(0, i)
        DA.SetData(1, i)
        Return
      End If

      Dim dist As Double = 0.0
      ' Min and Max are the sorted ends, so decreasing intervals are measured the same way. For
      ' the interval 2 to 5, number 7 gives a gap of 2 and number 1 gives a gap of 1. In strict
      ' mode, a number sitting exactly on an end gets a gap of 0.
      If number <= domains(i).Min Then
        dist = domains(i).Min - number
      Else
        dist = number - domains(i).Max
      End If
      ' The strict less-than keeps the earlier index on ties. For intervals 0 to 1 and 3 to 4 with
      ' number 2, both gaps are 1, so Neighbour is 0.
      If dist < min Then
        min = dist
        inx = i
      End If
    Next

    ' An Index of -1 means no interval contained the number. Neighbour still points to the closest
    ' one.
    DA.SetData(0, -1)
    DA.SetData(1, inx)
  End Sub
End Class
End Namespace
