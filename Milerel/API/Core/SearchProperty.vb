' Describes one search parameter or one grouping marker: the property path to filter on, its
' operator, value and default, its display caption and heading, sorting, and how it is rendered.
' SearchObject resolves PropertyInfo from PropertyName against the target schema and matches
' result columns by Heading and Caption. SearchPropertyCollection tells entries apart by Key and
' lets caller entries replace those flagged AutoAdded. ExpressionOperator links each entry to the
' previous ones and also marks open and close groups.
Imports TIMSS.Enumerations

Namespace API.Core

Public Class SearchProperty
	Implements IKeyedObject

	Private _PropertyName As String
	Private _Caption As String
	Private _ExpressionOperator As ExpressionOperatorEnum
	Private _Operator As QueryOperatorEnum
	Private _UseInQuery As Boolean
	''' <summary>
	''' Defaults to False, so Reset restores DefaultValue only for parameters explicitly marked.
	''' </summary>
	Private _ShowInQuery As Boolean
	Private _ShowInResults As Boolean
	Private _AutoAdded As Boolean
	Private _SortOrder As Integer
	Private _SortDirection As SortDirection
	Private _PropertyInfo As ValuePropertyInfo
	Private _Key As String
	Private _RenderAs As SearchParameterRenderAsEnum = SearchParameterRenderAsEnum.Textbox
	Private _Required As Boolean = False
	Private _Heading As String
	Private _Value As String
	Private _DefaultValue As String

	''' <summary>
	''' The empty form has UseInQuery False and is what the collection uses for group markers.
	''' </summary>
	Public Sub New()
		Me.New("", QueryOperatorEnum.Like, "", False, False)
	End Sub

	Public Sub New(ByVal PropertyName As String)
		Me.New(PropertyName, QueryOperatorEnum.Like, "", True, False)
	End Sub

	''' <summary>
	''' Built from a resolved property, as ResolveProperties does for primary key fields; AutoAdded
	''' marks the entry as replaceable by a later Add with the same key.
	''' </summary>
	Public Sub New(ByVal PropertyInfo As ValuePropertyInfo, Optional ByVal AutoAdded As Boolean = False)
		Me.New(PropertyInfo.Name, QueryOperatorEnum.Like, "", True, False)
		_PropertyName = PropertyInfo.Name
		_PropertyInfo = PropertyInfo
		_Caption = _PropertyInfo.Caption
		_AutoAdded = AutoAdded
	End Sub

	Public Sub New(ByVal PropertyName As String, ByVal Value As String)
		Me.New(PropertyName, QueryOperatorEnum.Like, Value, True, False)
	End Sub

	Public Sub New(ByVal PropertyName As String, ByVal [Operator] As QueryOperatorEnum, ByVal Value As String)
		Me.New(PropertyName, [Operator], Value, True, False)
	End Sub

	Public Sub New(ByVal PropertyName As String, ByVal [Operator] As QueryOperatorEnum, ByVal Value As String, ByVal UseInQuery As Boolean, ByVal ShowInResults As Boolean)
		_PropertyName = PropertyName
		_Operator = [Operator]
		_Value = Value
		_UseInQuery = UseInQuery
		_ShowInResults = ShowInResults
	End Sub

	Public Property Caption() As String
		Get
			' Fallback order: the explicit caption, then the property's caption, then the
			' property's name, then PropertyName when no PropertyInfo is set.
			If _Caption = "" Then
				If _PropertyInfo Is Nothing Then
					Return _PropertyName
				Else
					If _PropertyInfo.Caption = "" Then
						Return _PropertyInfo.Name
					Else
						Return _PropertyInfo.Caption
					End If
				End If
			Else
				Return _Caption
			End If
		End Get
		Set(ByVal Value As String)
			_Caption = Value
		End Set
	End Property

	Public Property ExpressionOperator() As ExpressionOperatorEnum
		Get
			Return _ExpressionOperator
		End Get
		Set(ByVal Value As ExpressionOperatorEnum)
			_ExpressionOperator = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Return _Required
		End Get
		Set(ByVal Value As Boolean)
			_Required = Value
		End Set
	End Property

	Public Property [Operator]() As QueryOperatorEnum
		Get
			Return _Operator
		End Get
		Set(ByVal Value As QueryOperatorEnum)
			_Operator = Value
		End Set
	End Property

	Public Property PropertyName() As String
		Get
			Return _PropertyName
		End Get
		Set(ByVal Value As String)
			_PropertyName = Value
		End Set
	End Property

	Public Property ShowInQuery() As Boolean
		Get
			Return _ShowInQuery
		End Get
		Set(ByVal Value As Boolean)
			_ShowInQuery = Value
		End Set
	End Property

	Public Property ShowInResults() As Boolean
		Get
			Return _ShowInResults
		End Get
		Set(ByVal Value As Boolean)
			_ShowInResults = Value
		End Set
	End Property

	Public Property SortDirection() As SortDirection
		Get
			Return _SortDirection
		End Get
		Set(ByVal Value As SortDirection)
			_SortDirection = Value
		End Set
	End Property

	Public Property SortOrder() As Integer
		Get
			Return _SortOrder
		End Get
		Set(ByVal Value As Integer)
			_SortOrder = Value
		End Set
	End Property

	Public ReadOnly Property AutoAdded() As Boolean
		Get
			Return _AutoAdded
		End Get
	End Property

	Public Property UseInQuery() As Boolean
		Get
			Return _UseInQuery
		End Get
		Set(ByVal Value As Boolean)
			_UseInQuery = Value
		End Set
	End Property

	Public Property Value() As String
		Get
			Return _Value
		End Get
		Set(ByVal NewValue As String)
			_Value = NewValue
		End Set
	End Property

	Public Property PropertyInfo() As ValuePropertyInfo
		Get
			Return _PropertyInfo
		End Get
		Set(ByVal Value As ValuePropertyInfo)
			_PropertyInfo = Value
			' A caption is fixed into _Caption only when none was set, so assigning a different
			' PropertyInfo later keeps the first caption.
			If _Caption = "" Then
				If _PropertyInfo.Caption = "" Then
					_Caption = _PropertyInfo.Name
				Else
					_Caption = _PropertyInfo.Caption
				End If
			End If
		End Set
	End Property

	Public Property Key() As String Implements IKeyedObject.Key
		Get
			' An empty Key falls back to PropertyName; the collection sets an explicit Key such as
			' "City__1" for repeated property names.
			If _Key = "" Then Return PropertyName
			Return _Key
		End Get
		Set(ByVal Value As String)
			_Key = Value
		End Set
	End Property

	Public Property DefaultValue() As String
		Get
			Return _DefaultValue
		End Get
		Set(ByVal Value As String)
			_DefaultValue = Value
		End Set
	End Property

	Public Property RenderAs() As SearchParameterRenderAsEnum
		Get
			Return _RenderAs
		End Get
		Set(ByVal Value As SearchParameterRenderAsEnum)
			_RenderAs = Value
		End Set
	End Property

	Public Property Heading() As String
		Get
			Return _Heading
		End Get
		Set(ByVal Value As String)
			_Heading = Value
		End Set
	End Property

	Public ReadOnly Property IsGroupOperand() As Boolean
		Get
			' Open and close group markers carry no property, and ResolveProperties skips them.
			Select Case ExpressionOperator
				Case ExpressionOperatorEnum.OpenGroup, ExpressionOperatorEnum.CloseGroup
					Return True
			End Select
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns the SQL connector text for this entry; any value not listed, including one never
	''' set, gives AND.
	''' </summary>
	Public Function GetExpressionOperatorString() As String
		Select Case ExpressionOperator
			Case Milerel.API.Core.ExpressionOperatorEnum.And
				Return "AND"
			Case Milerel.API.Core.ExpressionOperatorEnum.Or
				Return "OR"
			Case Milerel.API.Core.ExpressionOperatorEnum.OpenGroup
				Return "("
			Case Milerel.API.Core.ExpressionOperatorEnum.CloseGroup
				Return ")"
			Case Else
				Return "AND"
		End Select
	End Function

End Class

End Namespace
