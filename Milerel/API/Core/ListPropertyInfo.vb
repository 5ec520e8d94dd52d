Namespace API.Core

''' <summary>
''' Describes a property holding a list of related objects. This class only stores its occurrence
''' limits and Auto flags, and it holds a Relationship to the related schema.
''' </summary>
Public Class ListPropertyInfo
    Inherits PropertyInfo

    Friend _AutoCreate As Boolean
    Friend _AutoRemove As Boolean
    Friend _AutoUpdate As Boolean
    Friend _MaxOccurs As Integer
    Friend _MinOccurs As Integer
    Friend _Relationship As Relationship

#Region " Properties "
    Public Property AutoCreate() As Boolean
        Get
            Return _AutoCreate
        End Get
        Set(ByVal value As Boolean)
            _AutoCreate = value
        End Set
    End Property

    Public Property AutoRemove() As Boolean
        Get
            Return _AutoRemove
        End Get
        Set(ByVal value As Boolean)
            _AutoRemove = value
        End Set
    End Property

    Public Property AutoUpdate() As Boolean
        Get
            Return _AutoUpdate
        End Get
        Set(ByVal value As Boolean)
            _AutoUpdate = value
        End Set
    End Property

    Public Property MaxOccurs() As Integer
        Get
            Return _MaxOccurs
        End Get
        Set(ByVal value As Integer)
            _MaxOccurs = value
        End Set
    End Property

    Public Property MinOccurs() As Integer
        Get
            Return _MinOccurs
        End Get
        Set(ByVal value As Integer)
            _MinOccurs = value
        End Set
    End Property

    Public Overrides Property Schema() As Schema
        Get
            Return MyBase.Schema
        End Get
        Set(ByVal value As Schema)
            MyBase.Schema = value
            ' Setting the schema also makes it the relationship's source schema. If no
            ' relationship exists yet, the getter creates one first.
            Me.Relationship.SourceSchema = value
        End Set
    End Property

    Public Property Relationship() As Relationship
        Get
            ' The relationship is created on first read and linked back to this property. An
            ' instance assigned through the setter is stored without that back-link.
            If _Relationship Is Nothing Then
                _Relationship = New Relationship
                _Relationship.PropertyInfo = Me
            End If

            Return _Relationship
        End Get
        Set(ByVal value As Relationship)
            _Relationship = value
        End Set
    End Property
#End Region

End Class
End Namespace
