Imports TIMSS.Enumerations

Namespace API.Core
''' <summary>
''' One source-to-target property link inside a Relationship. A pair built by name gets its
''' properties when the Relationship resolves. A pair built from properties keeps its names as
''' Nothing.
''' </summary>
<Serializable()>
Public Class RelationshipPair
	' Summary:
	'     The business object schema defined for each business object provides metadata
	'     information. This information is used by the framework when managing business
	'     objects. Business objects are defined with properties that clearly state the
	'     intent of the object and provides the metadata information required to persist
	'     the business object.
	Private _SourcePropertyName As String
	Private _TargetPropertyName As String
	Private _SourceProperty As ValuePropertyInfo
	Private _TargetProperty As ValuePropertyInfo
	Private _IsJoinKey As Boolean
	Private _ValuePropogationRule As ValuePropogationFlags
	Private _Relationship As Relationship

	Public Sub New()
	End Sub
	' Summary:
	'     The business object schema defined for each business object provides metadata
	'     information. This information is used by the framework when managing business
	'     objects. Business objects are defined with properties that clearly state the
	'     intent of the object and provides the metadata information required to persist
	'     the business object.
	'
	' Parameters:
	'   SourcePropertyName:
	'
	'   TargetPropertyName:
	Public Sub New(ByVal SourcePropertyName As String, ByVal TargetPropertyName As String)
		Me._SourcePropertyName = SourcePropertyName
		Me._TargetPropertyName = TargetPropertyName
		' Pairs built by name default to join keys with ObjectToObject propagation.
		Me._IsJoinKey = True
		Me._ValuePropogationRule = ValuePropogationFlags.ObjectToObject
	End Sub

	' Summary:
	'     The business object schema defined for each business object provides metadata
	'     information. This information is used by the framework when managing business
	'     objects. Business objects are defined with properties that clearly state the
	'     intent of the object and provides the metadata information required to persist
	'     the business object.
	'
	' Parameters:
	'   SourcePropertyName:
	'
	'   TargetPropertyName:
	'
	'   IsJoinKey:
	'
	'   ValuePropogationRule:
	' A pair built by name and join flag propagates ObjectToObject, as one built by name alone.
	Public Sub New(ByVal SourcePropertyName As String, ByVal TargetPropertyName As String, ByVal IsJoinKey As Boolean)
		Me.New(SourcePropertyName, TargetPropertyName, IsJoinKey, ValuePropogationFlags.ObjectToObject)
	End Sub

	Public Sub New(ByVal SourcePropertyName As String, ByVal TargetPropertyName As String, ByVal IsJoinKey As Boolean, ByVal ValuePropogationRule As ValuePropogationFlags)
		Me._SourcePropertyName = SourcePropertyName
		Me._TargetPropertyName = TargetPropertyName
		Me._IsJoinKey = IsJoinKey
		Me._ValuePropogationRule = ValuePropogationRule
	End Sub

	' Summary:
	'     The business object schema defined for each business object provides metadata
	'     information. This information is used by the framework when managing business
	'     objects. Business objects are defined with properties that clearly state the
	'     intent of the object and provides the metadata information required to persist
	'     the business object.
	'
	' Parameters:
	'   SourceProperty:
	'
	'   IValuePropertyInfo:
	Public Sub New(ByVal SourceProperty As ValuePropertyInfo, ByVal IValuePropertyInfo As ValuePropertyInfo)
		' Defualt to establishing a join using a column summary
		Me._SourceProperty = SourceProperty
		' The IValuePropertyInfo argument is stored as the target property.
		Me._TargetProperty = IValuePropertyInfo
		Me._IsJoinKey = True
		Me._ValuePropogationRule = ValuePropogationFlags.ObjectToObject
	End Sub

	' Summary:
	'     The business object schema defined for each business object provides metadata
	'     information. This information is used by the framework when managing business
	'     objects. Business objects are defined with properties that clearly state the
	'     intent of the object and provides the metadata information required to persist
	'     the business object.
	'
	' Parameters:
	'   SourceProperty:
	'
	'   TargetProperty:
	'
	'   IsJoinKey:
	'
	'   ValuePropogationRule:
	Public Sub New(ByVal SourceProperty As ValuePropertyInfo, ByVal TargetProperty As ValuePropertyInfo, ByVal IsJoinKey As Boolean, ByVal ValuePropogationRule As ValuePropogationFlags)
		Me._SourceProperty = SourceProperty
		Me._TargetProperty = TargetProperty
		Me._IsJoinKey = IsJoinKey
		Me._ValuePropogationRule = ValuePropogationRule
	End Sub

	Public Property IsJoinKey() As Boolean
		Get
			Return Me._IsJoinKey
		End Get
		Set(ByVal value As Boolean)
			Me._IsJoinKey = value
		End Set
	End Property
	Public Property SourceProperty() As ValuePropertyInfo
		Get
			' Relationship must be set (Relationship.Add does this) while the property is still
			' Nothing. The result can still be Nothing if resolution fails.
			If Me._SourceProperty Is Nothing Then
				Me.Relationship.EnsureSchema()
			End If
			Return Me._SourceProperty
		End Get
		Set(ByVal value As ValuePropertyInfo)
			Me._SourceProperty = value
		End Set
	End Property
	Public Property TargetProperty() As ValuePropertyInfo
		Get
			' Same rule as SourceProperty: a Relationship is needed to fill a missing target.
			If Me._TargetProperty Is Nothing Then
				Me.Relationship.EnsureSchema()
			End If
			Return Me._TargetProperty
		End Get
		Set(ByVal value As ValuePropertyInfo)
			Me._TargetProperty = value
		End Set
	End Property


	Public Property ValuePropogationRule() As ValuePropogationFlags
		Get
			Return Me._ValuePropogationRule
		End Get
		Set(ByVal value As ValuePropogationFlags)
			Me._ValuePropogationRule = value
		End Set
	End Property

	Public Property SourcePropertyName() As String
		Get
			Return _SourcePropertyName
		End Get
		Set(ByVal value As String)
			_SourcePropertyName = value
		End Set
	End Property

	Public Property TargetPropertyName() As String
		Get
			Return _TargetPropertyName
		End Get
		Set(ByVal value As String)
			_TargetPropertyName = value
		End Set
	End Property
	Public Property Relationship() As Relationship
		Get
			Return _Relationship
		End Get
		Set(ByVal value As Relationship)
			_Relationship = value
		End Set
	End Property

End Class
End Namespace
