' Provides a Grasshopper input parameter that holds one date and outputs it as a single GH_Time on
' path {0}. Every place that sets the stored date passes it through CreatePureDate: the field
' initializer, the init code, the LocalDate setter and deserialization. CollectVolatileData_Custom
' rebuilds the output from LocalDate each time data is collected, so a new date shows on the next
' solve.
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Attributes
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters
Imports System
Imports System.Linq
Imports System.Drawing
Imports Grasshopper.GUI.Canvas
Imports System.Windows.Forms

Namespace TimeComponents
    Public Class CalendarObject
        Inherits GH_Param(Of GH_Time)
        Implements IGH_InitCodeAware

#Region "Private Variables"
        ''' <summary>
        ''' Defaults to the current moment, normalised by CreatePureDate like every later
        ''' assignment.
        ''' </summary>
        Private m_date As DateTime = GH_Convert.CreatePureDate(DateTime.Now)
#End Region

#Region "Init Code"
        Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
            Dim result As DateTime
            Try
                ' Only a string that parses as a date replaces the stored value. Otherwise, or if
                ' conversion throws, the previous date is kept.
                If GH_Convert.StringToDate(code, result) Then
                    m_date = GH_Convert.CreatePureDate(result)
                End If
            Catch ex As Exception
                ' Eat the error
            End Try
        End Sub
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New(New GH_InstanceDescription("Calendar", "", "Represents a calendar", "Params", "Input"))
        End Sub
#End Region

#Region "Overrides"
        Public Overrides Sub CreateAttributes()
            m_attributes = New CalendarObjectAttributes(Me)
        End Sub

        Protected Overrides ReadOnly Property Icon As Bitmap
            Get
                Return My.Resources.Calendar_24x24
            End Get
        End Property

        Public Overrides ReadOnly Property Exposure As GH_Exposure
            Get
                Return GH_Exposure.tertiary Or GH_Exposure.obscure
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentGuid As Guid
            Get
                Return New Guid("{AB898D46-B8B3-4ED5-B28F-4F8047920262}")
            End Get
        End Property
#End Region

#Region "Public Properties"
        Public Property LocalDate As DateTime
            Get
                Return m_date
            End Get
            Set(value As DateTime)
                m_date = GH_Convert.CreatePureDate(value)
            End Set
        End Property
#End Region

#Region "GH_Param Overrides"
        Protected Overrides Sub CollectVolatileData_Custom()
            ' Clearing first leaves exactly one item, so repeated collections do not pile up
            ' dates.
            MyBase.m_data.Clear()
            MyBase.m_data.Append(New GH_Time(LocalDate), New Grasshopper.Kernel.Data.GH_Path(0))
        End Sub
#End Region

        Public Overrides Function AppendMenuItems(ByVal menu As System.Windows.Forms.ToolStripDropDown) As Boolean
            Return False
        End Function

#Region "Serialisation"
        Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
            writer.SetDate("LocalDate", m_date)
            Return MyBase.Write(writer)
        End Function

        Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
            ' Assigning through the property applies CreatePureDate again to the loaded value.
            LocalDate = reader.GetDate("LocalDate")
            Return MyBase.Read(reader)
        End Function
#End Region

    End Class
End Namespace
