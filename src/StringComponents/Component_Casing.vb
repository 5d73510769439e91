' Two components that take one text item and output its upper-case and lower-case forms. The
' hidden first class always applies invariant casing rules and produces nothing for null text. The
' second class adds a culture input and passes that culture to ToUpper and ToLower. Both share
' display names but have distinct GUIDs, so the two types stay separate.
Imports System
Imports System.Globalization

Imports Grasshopper
Imports Grasshopper.Kernel
Imports Rhino.Geometry

Namespace StringComponents
  ''' <summary>
  ''' Obsolete Casing component, replaced with a more robust one.
  ''' </summary>
  Public Class Component_Casing_OBSOLETE
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Text Case", "Case", "Change the CaSiNg of a piece of text", "Sets", "Text")
    End Sub

    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        ' Hidden exposure keeps this version off the toolbar. Its only differences from the
        ' replacement below are the fixed invariant rules and the null check.
        Return GH_Exposure.hidden
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringCasing_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{BDD2A14A-1302-4152-A484-7198716D1A11}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text to operate on.", GH_ParamAccess.item)
    End Sub
    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Upper Case", "U", "Upper case representation of S", GH_ParamAccess.item)
      pManager.AddTextParameter("Lower Case", "L", "Lower case representation of S", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      Dim text As String = Nothing

      If Not DA.GetData(0, text) Then Return
      ' Null text leaves both outputs empty instead of raising an exception in ToUpperInvariant.
      If text Is Nothing Then Return

      ' Invariant rules give the same result on every machine; for example, "i" always becomes
      ' "I".
      DA.SetData(0, text.ToUpperInvariant)
      DA.SetData(1, text.ToLowerInvariant)
    End Sub
  End Class

  ''' <summary>
  ''' Casing component.
  ''' </summary>
  Public Class Component_Casing
    Inherits GH_Component

    Public Sub New()
      MyBase.New("Text Case", "Case", "Change the CaSiNg of a piece of text", "Sets", "Text")
    End Sub

    Public Overrides ReadOnly Property Exposure As Kernel.GH_Exposure
      Get
        ' Exposure flags combine with Or, so this component sits in the secondary group and is
        ' also marked obscure.
        Return GH_Exposure.secondary Or GH_Exposure.obscure
      End Get
    End Property
    Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
      Get
        Return My.Resources.StringCasing_24x24
      End Get
    End Property
    Public Overrides ReadOnly Property ComponentGuid As System.Guid
      Get
        Return New Guid("{B1991128-8BF1-4DEA-8497-4B7188A64E9D}")
      End Get
    End Property

    Protected Overrides Sub RegisterInputParams(ByVal pManager As Kernel.GH_Component.GH_InputParamManager)
      pManager.AddTextParameter("Text", "T", "Text to modify", GH_ParamAccess.item)
      ' The culture input defaults to the invariant culture, so an unconnected culture gives the
      ' same output as the obsolete component.
      pManager.AddCultureParameter("Culture", "C", "Cultural rules for text casing", GH_ParamAccess.item, CultureInfo.InvariantCulture)
    End Sub

    Protected Overrides Sub RegisterOutputParams(ByVal pManager As Kernel.GH_Component.GH_OutputParamManager)
      pManager.AddTextParameter("Upper Case", "U", "Upper case representation of T", GH_ParamAccess.item)
      pManager.AddTextParameter("Lower Case", "L", "Lower case representation of T", GH_ParamAccess.item)
    End Sub

    Protected Overrides Sub SolveInstance(ByVal DA As Kernel.IGH_DataAccess)
      Dim text As String = Nothing
      Dim culture As CultureInfo = Nothing

      If Not DA.GetData(0, text) Then Return
      If Not DA.GetData(1, culture) Then Return

      ' The supplied culture's rules decide the mapping; under Turkish rules "i" upper-cases to a
      ' dotted capital İ rather than "I".
      DA.SetData(0, text.ToUpper(culture))
      DA.SetData(1, text.ToLower(culture))
    End Sub
  End Class
End Namespace
