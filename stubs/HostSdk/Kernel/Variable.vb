' Stand-in for the host SDK: variable parameters, init code and parameter events, written from this project's calls.
Namespace Grasshopper.Kernel
  Public Enum GH_ParameterSide
    Input
    Output
  End Enum

  Public Enum GH_VarParamSide
    Input
    Output
  End Enum

  Public Enum GH_ObjectEventType
    NickName
    NickNameAccepted
    Sources
  End Enum

  Public Class GH_ObjectChangedEventArgs
    Inherits EventArgs
    Public Sub New(type As GH_ObjectEventType)
      Me.Type = type
    End Sub
    Public ReadOnly Property Type As GH_ObjectEventType
  End Class

  Public Delegate Sub GH_ObjectChangedEventHandler(sender As IGH_DocumentObject, e As GH_ObjectChangedEventArgs)

  Public Class GH_ParamServerEventArgs
    Inherits EventArgs
    Public Sub New(side As GH_ParameterSide, index As Integer, parameter As IGH_Param, original As GH_ObjectChangedEventArgs)
      ParameterSide = side : ParameterIndex = index : Me.Parameter = parameter : OriginalArguments = original
    End Sub
    Public ReadOnly Property ParameterSide As GH_ParameterSide
    Public ReadOnly Property ParameterIndex As Integer
    Public ReadOnly Property Parameter As IGH_Param
    Public ReadOnly Property OriginalArguments As GH_ObjectChangedEventArgs
  End Class

  Public Interface IGH_InitCodeAware
    Sub SetInitCode(code As String)
  End Interface

  ''' <summary>A component whose parameters the user adds and removes.</summary>
  Public Interface IGH_VariableParameterComponent
    Function CanInsertParameter(side As GH_ParameterSide, index As Integer) As Boolean
    Function CanRemoveParameter(side As GH_ParameterSide, index As Integer) As Boolean
    Function CreateParameter(side As GH_ParameterSide, index As Integer) As IGH_Param
    Function DestroyParameter(side As GH_ParameterSide, index As Integer) As Boolean
    Sub VariableParameterMaintenance()
  End Interface

  ''' <summary>The older form of a component with variable parameters.</summary>
  Public Interface IGH_VarParamComponent
    ReadOnly Property IsInputVariable As Boolean
    ReadOnly Property IsOutputVariable As Boolean
    Function IsVariableParam(e As GH_VarParamEventArgs) As Boolean
    Function ConstructVariable(e As GH_VarParamEventArgs) As IGH_Param
    Sub ParametersModified(side As GH_VarParamSide)
    Sub ManagerConstructed(side As GH_VarParamSide, manager As Grasshopper.GUI.GH_VariableParameterManager)
  End Interface

  ''' <summary>Hands out names from a pool of characters: A, B, … Z, then AA, AB, …, each put
  ''' into the format mask ({0} by default).</summary>
  Public Class GH_StringPattern
    Private ReadOnly m_pool As String
    Private m_index As Integer

    Public Sub New(pool As String)
      m_pool = pool
    End Sub

    ''' <summary>The stand-in makes each name as it is asked for, so the expected count is not needed.</summary>
    Public Sub New(pool As String, count As Integer)
      Me.New(pool)
    End Sub

    Public Property FormatMask As String = "{0}"

    Public Sub Reset()
      m_index = 0
    End Sub

    Public Function [Next]() As String
      Dim name As String = String.Empty
      Dim k As Integer = m_index
      Do
        name = m_pool(k Mod m_pool.Length) & name
        k = k \ m_pool.Length - 1
      Loop While k >= 0
      m_index += 1
      Return String.Format(FormatMask, name)
    End Function
  End Class

  Public Class GH_VarParamEventArgs
    Inherits EventArgs
    Public Sub New(side As GH_VarParamSide, index As Integer)
      Me.Side = side : Me.Index = index
    End Sub
    Public ReadOnly Property Side As GH_VarParamSide
    Public ReadOnly Property Index As Integer
  End Class
End Namespace

Namespace Grasshopper.GUI
  ''' <summary>The host's editor of an older variable-parameter component.</summary>
  Public Class GH_VariableParameterManager
    ''' <summary>Names the parameters the manager adds.</summary>
    Public Property NameConstructor As Kernel.GH_StringPattern
  End Class

  ''' <summary>A text box in a context menu, as its key handlers see it.</summary>
  Public Class GH_MenuTextBox
    Private ReadOnly m_box As Windows.Forms.ToolStripTextBox

    Public Delegate Sub KeyDownEventHandler(sender As GH_MenuTextBox, e As Windows.Forms.KeyEventArgs)
    Public Delegate Sub TextChangedEventHandler(sender As GH_MenuTextBox, text As String)

    Friend Sub New(box As Windows.Forms.ToolStripTextBox)
      m_box = box
    End Sub

    Public Property Text As String
      Get
        Return m_box.Text
      End Get
      Set(value As String)
        m_box.Text = value
      End Set
    End Property
  End Class
End Namespace
