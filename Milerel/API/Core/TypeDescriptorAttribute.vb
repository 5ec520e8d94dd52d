' Attribute carrying three strings. ContainedType and TypeNamespace are given at construction, and
' ImplementingCollection can be set afterwards, for example by a named argument where the
' attribute is applied. ContainedType has no setter, while TypeNamespace can still be reassigned.
Namespace API.Core
    <Serializable()> Public Class TypeDescriptorAttribute
        Inherits Attribute

        Private _implementingCollection As String
        Private _containedType As String
        Private _typeNamespace As String

        Public ReadOnly Property ContainedType() As String
            Get
                ContainedType = _containedType
            End Get
        End Property
        Public Property ImplementingCollection() As String
            Get
                ImplementingCollection = _implementingCollection
            End Get
            Set(ByVal Value As String)
                _implementingCollection = Value
            End Set
        End Property

        Public Property TypeNamespace() As String
            Get
                TypeNamespace = _typeNamespace
            End Get
            Set(ByVal Value As String)
                _typeNamespace = Value
            End Set
        End Property


        ''' <summary>
        ''' Both values are stored exactly as given, with no checks or trimming;
        ''' ImplementingCollection stays Nothing until it is set.
        ''' </summary>
        Public Sub New(ByVal containedType As String, ByVal typeNamespace As String)
            _containedType = containedType
            _typeNamespace = typeNamespace
        End Sub


    End Class
End Namespace
