' Wraps a GH_Variant as Grasshopper goo so that expression variables can travel through
' parameters. Construction from a variant stores the result of that variant's Duplicate method,
' and Duplicate builds a new wrapper through the copy constructor. Casts convert incoming objects
' through GH_Convert.ToVariant, and convert outward only to types that can hold a GH_Variant.
Imports System.Linq

Imports Rhino
Imports Rhino.Geometry

Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Special
Imports Grasshopper.Kernel.Parameters.Hints
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Expressions

Namespace ExpressionComponents
    Public Class VariantType
        Inherits GH_Goo(Of GH_Variant)

        Public Sub New()
            MyBase.New()
        End Sub

        'Standard single-var Constructor
        Public Sub New(ByVal [var] As GH_Variant)
            ' A null variant produces an instance that reports itself invalid, rather than an
            ' error.
            If [var] Is Nothing Then
                Value = Nothing
            Else
                Value = [var].Duplicate()
            End If
        End Sub

        'Copy constructor
        Public Sub New(ByVal [var] As VariantType)
            ' Delegates to the variant constructor, which calls Duplicate on the wrapped variant.
            Me.New([var].Value)
        End Sub

        Public Overrides Function Duplicate() As IGH_Goo
            Return DuplicateVariant()
        End Function

        Public Function DuplicateVariant() As VariantType
            Return New VariantType(Me)
        End Function

        Public Overrides ReadOnly Property IsValid() As Boolean
            Get
                ' Validity requires only a wrapped variant, whatever its variant type.
                If Value Is Nothing Then Return False
                Return True
            End Get
        End Property

        Public Overrides Function ToString() As String
            If Value Is Nothing Then Return "Null"
            ' Formats the value as its variant type, a colon, then the variant's own text.
            Return String.Format("{0}: {1}", Value.Type, Value.ToString())
        End Function

        'Standard properties
        Public Overrides ReadOnly Property TypeDescription() As String
            Get
                Return "Variant type used in Grasshopper expressions"
            End Get
        End Property
        Public Overrides ReadOnly Property TypeName() As String
            Get
                Return "Variant"
            End Get
        End Property

        ''' <summary>
        ''' Attempt to cast from the given object.
        ''' </summary>
        ''' <param name="source">Source object for the cast.</param>
        ''' <returns>True on success, false on failure.</returns>
        Public Overrides Function CastFrom(source As Object) As Boolean
            ' Unlike the constructor, this stores the converted variant as returned, without
            ' calling Duplicate. A null conversion fails the cast and leaves Value unchanged.
            Dim [variant] As GH_Variant = GH_Convert.ToVariant(source)
            If [variant] Is Nothing Then
                Return False
            Else
                Value = [variant]
            End If

            Return True
        End Function

        ''' <summary>
        ''' Attempt to cast to the given type.
        ''' </summary>
        ''' <param name="target">Target object to cast to.</param>
        ''' <returns>True on success, false on failure.</returns>
        Public Overrides Function CastTo(Of T)(ByRef target As T) As Boolean
            ' Succeeds when T is GH_Variant or a base type such as Object. In that case the
            ' wrapped variant itself is handed back.
            If GetType(T).IsAssignableFrom(GetType(GH_Variant)) Then
                target = DirectCast(CObj(Value), T)
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
