Imports System.Drawing
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Types
Imports Rhino


Namespace FunctionComponents
  ''' <summary>
  ''' Base for single-input components that apply one function to each item. Subclasses override
  ''' only the Func_* methods for the types they support. Any other type reports an error and
  ''' outputs nothing.
  ''' </summary>
  Public MustInherit Class AbstractGenericFunction
    Inherits GH_Component
    Implements IGH_InitCodeAware

    ''' <summary>
    ''' Read from the input parameter before each solution, then used for every item in that
    ''' solution.
    ''' </summary>
    Private m_degrees As Boolean

#Region "Constructors, icon and GUID"

    Public Sub New(name As String, abb As String, desc As String, cat As String, subcat As String)
      MyBase.New(name, abb, desc, cat, subcat)
    End Sub

    ''' <summary>
    ''' Represents the icon of the component, in its 24x24 pixel incarnation.
    ''' </summary>
    Protected Overrides MustOverride ReadOnly Property Icon As Bitmap

    ''' <summary>
    ''' Each implementation of GH_Component must provide a unique 
    ''' Guid to identify it. It is vital this Guid doesn't change,
    ''' otherwise old ghx files will not be able to find the correct
    ''' component data.
    ''' </summary>
    Public Overrides MustOverride ReadOnly Property ComponentGuid As Guid

#End Region

#Region "InitCode"

    ''' <summary>
    ''' Initial code typed for the component always goes to the single input, index 0.
    ''' </summary>
    Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
      AssignInitCodeToInputParameter(0, code)
    End Sub

#End Region

#Region "Parameters"

    ''' <summary>
    ''' Registers all the input parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterInputParams(pManager As GH_InputParamManager)
      pManager.AddGenericParameter("Value", "x", "Input value", GH_ParamAccess.item)
    End Sub

    ''' <summary>
    ''' Registers all the output parameters for this component.
    ''' </summary>
    Protected Overrides Sub RegisterOutputParams(pManager As GH_OutputParamManager)
      pManager.AddGenericParameter("Result", "y", "Output value", GH_ParamAccess.item)
    End Sub

#End Region


#Region "Solution Methods"
    ''' <summary>
    ''' This is the method that actually does the work.
    ''' </summary>
    ''' <param name="DA">The DA object can be used to retrieve data from input parameters and 
    ''' to store data in output parameters.</param>
    Protected Overrides Sub SolveInstance(DA As IGH_DataAccess)

      Dim x As IGH_QuickCast = Nothing
      ' A missing or null input produces no output and no message.
      If Not DA.GetData(0, x) Then Return
      If x Is Nothing Then Return

      Dim result As Object = Nothing

      ' Text goes through StringToQC before dispatch. Only text it cannot convert ends in an error
      ' here.
      If x.QC_Type = GH_QuickCastType.text Then
        x = OperatorComponents.AbstractGenericOperator.StringToQC(x.QC_Text)
        If x Is Nothing Then
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Text")
          Return
        End If
      End If

      Select Case x.QC_Type
        Case GH_QuickCastType.int, GH_QuickCastType.uint
          ' In degree mode integers go to Func_Num, because the radian value is no longer whole:
          ' 180 becomes about 3.14159.
          If m_degrees Then
            result = Func_Num(RhinoMath.ToRadians(x.QC_Int))
          Else
            result = Func_Int(x.QC_Int)
          End If

        Case GH_QuickCastType.num
          If m_degrees Then
            result = Func_Num(RhinoMath.ToRadians(x.QC_Num))
          Else
            result = Func_Num(x.QC_Num)
          End If

        Case GH_QuickCastType.complex
          Dim cpx As Complex = x.QC_Complex
          ' Both parts are converted, each treated as an angle.
          If m_degrees Then
            cpx.Real = RhinoMath.ToRadians(cpx.Real)
            cpx.Imaginary = RhinoMath.ToRadians(cpx.Imaginary)
          End If
          result = Func_Cpx(cpx)

        Case GH_QuickCastType.point
          Dim pt As Geometry.Point3d = x.QC_Pt
          ' Each coordinate is converted on its own.
          If m_degrees Then
            pt.X = RhinoMath.ToRadians(pt.X)
            pt.Y = RhinoMath.ToRadians(pt.Y)
            pt.Z = RhinoMath.ToRadians(pt.Z)
          End If
          result = Func_Pt(pt)

        Case GH_QuickCastType.vector
          Dim vec As Geometry.Vector3d = x.QC_Vec
          If m_degrees Then
            vec.X = RhinoMath.ToRadians(vec.X)
            vec.Y = RhinoMath.ToRadians(vec.Y)
            vec.Z = RhinoMath.ToRadians(vec.Z)
          End If
          result = Func_Vec(vec)

        Case GH_QuickCastType.domain
          Dim dom As Geometry.Interval = x.QC_Interval
          ' Both ends are converted: 90 to 180 becomes about 1.5708 to 3.1416.
          If m_degrees Then
            dom.T0 = RhinoMath.ToRadians(dom.T0)
            dom.T1 = RhinoMath.ToRadians(dom.T1)
          End If
          result = Func_Dom(dom)

        Case Else
          ' Other quick-cast types are rejected, with the plural type name in the message.
          AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for " & GH_Convert.ToPlural(DirectCast(x, IGH_Goo).TypeName))
          Return

      End Select

      ' Also reached after a default Func_* has reported its error, so Nothing is written to the
      ' output.
      DA.SetData(0, result)
    End Sub

    ''' <summary>
    ''' Int -> ?
    ''' </summary>
    ''' <returns>Int, Num, Cpx, Pt, Vec or Interval</returns>
    Protected Overridable Function Func_Int(x As Integer) As Object
      ' Default for types a subclass does not support: an error message plus Nothing.
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Integers")
      Return Nothing
    End Function

    ''' <summary>
    ''' Num -> ?
    ''' </summary>
    ''' <returns>Num, Cpx, Pt, Vec or Interval</returns>
    Protected Overridable Function Func_Num(x As Double) As Object
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Numbers")
      Return Nothing
    End Function

    ''' <summary>
    ''' Cpx -> Cpx
    ''' </summary>
    Protected Overridable Function Func_Cpx(x As Complex) As Object
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Complex Numbers")
      Return Nothing
    End Function

    ''' <summary>
    ''' Pt -> Pt
    ''' </summary>
    Protected Overridable Function Func_Pt(x As Geometry.Point3d) As Object
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Points")
      Return Nothing
    End Function

    ''' <summary>
    ''' Vec -> Vec
    ''' </summary>
    Protected Overridable Function Func_Vec(x As Geometry.Vector3d) As Object
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Vectors")
      Return Nothing
    End Function

    ''' <summary>
    ''' Dom -> Dom
    ''' </summary>
    Protected Overridable Function Func_Dom(x As Geometry.Interval) As Object
      AddRuntimeMessage(GH_RuntimeMessageLevel.Error, Name & " is not defined for Domains")
      Return Nothing
    End Function

    Protected Overrides Sub BeforeSolveInstance()
      MyBase.BeforeSolveInstance()
      ' Relies on input 0 being the generic parameter registered above. Reading it once here keeps
      ' the flag fixed for the whole solution.
      m_degrees = DirectCast(Params.Input(0), Param_GenericObject).UseDegrees
    End Sub

#End Region

  End Class
End Namespace
