' Turns a list of numbers into a chain of back-to-back domains, each starting where the previous
' one ended. In additive mode the first number is the start point and every later number is a
' length added onto the running total. Otherwise every number is itself a boundary. N numbers give
' N−1 domains.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Rhino.Geometry
Imports System.Collections.Generic

Namespace DomainComponents
  Public Class Component_MakeConsecutiveDomains
    Inherits Grasshopper.Kernel.GH_Component

    Public Sub New()
      MyBase.New("Consecutive Domains", "Consec", "Create consecutive domains from a list of numbers", "Maths", "Domain")
    End Sub

    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.ConsecutiveIntervals_24x24
      End Get
    End Property

    Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
      Get
        Return GH_Exposure.secondary Or GH_Exposure.obscure
      End Get
    End Property

    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{95992B33-89E1-4d36-BD35-2754A11AF21E}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_InputParamManager)
      pManager.AddNumberParameter("Numbers", "N", "Numbers for consecutive domains", GH_ParamAccess.list, New Double() {0, 0.5, 1, 1.5, 2})
      pManager.AddBooleanParameter("Additive", "A", "If True, values are added to a sum-total", GH_ParamAccess.item, True)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Grasshopper.Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddIntervalParameter("Domains", "D", "Domains describing the spaces between the numbers", GH_ParamAccess.list)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Grasshopper.Kernel.IGH_DataAccess)
      Dim L As List(Of Double) = New List(Of Double)
      Dim additive As Boolean = True
      If Not DA.GetDataList(Of Double)(0, L) Then Return
      If Not DA.GetData(Of Boolean)(1, additive) Then Return

      ' Weed out rubbish
      If L.Count = 0 Then Return

      ' Construct Domains
      Dim a As Double = L(0)
      Dim b As Double = a
      Dim D As List(Of Interval) = New List(Of Interval)
      ' With the default numbers 0, 0.5, 1, 1.5, 2, additive mode yields 0–0.5, 0.5–1.5, 1.5–3 and
      ' 3–5. Non-additive mode yields 0–0.5, 0.5–1, 1–1.5 and 1.5–2. A single number skips the
      ' loop and outputs an empty list.
      For i As Integer = 1 To L.Count - 1
        If additive Then
          b = a + L(i)
        Else
          ' Non-additive boundaries are used as given, so a smaller following number produces a
          ' decreasing domain. In additive mode a negative step does the same.
          b = L(i)
        End If
        D.Add(New Interval(a, b))
        a = b
      Next

      ' Set output
      DA.SetDataList(0, D)
    End Sub
  End Class
End Namespace
