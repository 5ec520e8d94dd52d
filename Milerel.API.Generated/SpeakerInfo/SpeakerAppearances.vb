' Defines a typed, serializable and bindable collection of speaker appearance business objects
' backed by the SPK_APPEARANCE table, built on BusinessObjectCollection. InitializeClass sets the
' default name, namespace, and the list and item types, with the concrete types resolved through
' [Global].App.GetAPITypeForInterface. InitializeSchema then maps each property to its column,
' with its limits and defaults. Fill(id) narrows the shared Filter to one engagement id before the
' base Fill loads rows. Find and FindAll search the result of Expand(). The other typed members
' shadow base members and cast between BusinessObject and SpeakerAppearance.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Linq

Imports Milerel.Logging
Imports Milerel.Common.Core

Imports Milerel.API.Core


Namespace SpeakerInfo

	''' <summary>
	''' The Bindable and ListBindable attributes let UI data binding treat the collection as a list
	''' source, and Serializable pairs with the deserialization constructor below.
	''' </summary>
	<Global.System.SerializableAttribute(),  _
		System.ComponentModel.Description("SpeakerAppearances"),  _
		System.ComponentModel.Bindable(True),  _
		System.ComponentModel.ListBindable(True)>  _
	Public Class SpeakerAppearances
		Inherits Milerel.API.Core.BusinessObjectCollection

#Region "Logger initialization"
		''' <summary>
		''' One shared logger for the class, used only for Debug tracing of entry and exit.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"
		Public Sub New()
			MyBase.new
		End Sub

		''' <summary>
		''' User, organization and organization unit are passed unchanged to the base collection.
		''' </summary>
		Public Sub New(ByVal UserId As System.String, ByVal OrgId As System.String, ByVal OrgUnitId As System.String)
			MyBase.new(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection under a parent business object. A non-empty Name given here
		''' survives InitializeClass, which only fills in a default when Name is empty.
		''' </summary>
		Public Sub New(ByVal Name As System.String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.new(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor; the base class restores the state from info and context.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
#End Region

#Region "Class initialization"
		''' <summary>
		''' Fills in the class metadata that the base collection uses. _List and _Item hold the
		''' declared collection and item types. _ListType and _ItemType hold whatever concrete types
		''' the application maps them to, which need not be the same types.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If Me.Name.Length = 0 then
				Me.Name = "SpeakerAppearances"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SpeakerInfo
			_List = GetType(SpeakerAppearances)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(Milerel.API.Generated.SpeakerInfo.SpeakerAppearance)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
#End Region

#Region "Public Methods"
		''' <summary>
		''' An index outside 0 to Count-1 returns Nothing instead of throwing. With Count = 3,
		''' nIndex 3 or -1 gives Nothing, and nIndex 2 gives the third item cast to
		''' SpeakerAppearance.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.SpeakerInfo.SpeakerAppearance
			Get
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return CType(MyBase.Item(nIndex), Milerel.API.Generated.SpeakerInfo.SpeakerAppearance)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' The null check runs before any expansion, so a missing predicate fails fast. The search
		''' runs over the collection returned by Expand(), not over Me directly. FirstOrDefault
		''' gives Nothing when no item matches. Each element is cast with CType, so an element of
		''' another type raises InvalidCastException.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of Milerel.API.Generated.SpeakerInfo.SpeakerAppearance)) As Milerel.API.Generated.SpeakerInfo.SpeakerAppearance
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SpeakerAppearance))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim objectList As SpeakerAppearances = Expand()

			Return (From obj In objectList Select appearance = CType(obj, Milerel.API.Generated.SpeakerInfo.SpeakerAppearance) Where Match(appearance)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same null check, expansion and cast as Find, but it collects every match. With no
		''' matches it returns an empty List, never Nothing.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of Milerel.API.Generated.SpeakerInfo.SpeakerAppearance)) As List(Of Milerel.API.Generated.SpeakerInfo.SpeakerAppearance)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SpeakerAppearance))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim objectList As SpeakerAppearances = Expand()

			Return (From obj In objectList Select appearance = CType(obj, Milerel.API.Generated.SpeakerInfo.SpeakerAppearance) Where Match(appearance)).ToList()
		End Function
	
		''' <summary>
		''' Shadows the base Expand only to return the typed collection; the base class does the
		''' work.
		''' </summary>
		Public Shadows Function Expand() As SpeakerAppearances
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Passes the given filter to the base Expand and returns the result as this collection
		''' type.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As SpeakerAppearances
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
	
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed through unchanged; what it does to existing items is decided
		''' by the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter as Milerel.API.Core.Filter, ByVal append As Boolean) As SpeakerAppearances
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
	
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Reset comes first so conditions left on the shared Filter do not combine with the key.
		''' For example, Fill(42) leaves only CustomerSpeakerEngagementId = 42 before the
		''' parameterless Fill runs the load.
		''' </summary>
		Public Overloads Overridable Sub Fill(ByVal CustomerSpeakerEngagementId As System.Int64)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerSpeakerEngagementId As Long)")
			Me.Filter.Reset()
			Me.Filter.Add("CustomerSpeakerEngagementId", CustomerSpeakerEngagementId)
			Fill()
		End Sub

		''' <summary>
		''' The returned index is Count - 1 after the base Add, that is, the last position in the
		''' list.
		''' </summary>
		Public Shadows Overridable Function Add(ByVal Item As Milerel.API.Generated.SpeakerInfo.SpeakerAppearance) As System.Int32
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SpeakerInfo.SpeakerAppearance)")
			' Add this item to the collection
			MyBase.Add(CType(Item, Milerel.API.Core.BusinessObject))

			' return its index
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' The base class creates and adds the new item, and the result is returned as a
		''' SpeakerAppearance.
		''' </summary>
		Public Shadows Overridable Function Add() As Milerel.API.Generated.SpeakerInfo.SpeakerAppearance
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return MyBase.Add()
		End Function

		''' <summary>
		''' Casts to BusinessObject so the base Remove handles the item.
		''' </summary>
		Public Overloads Overridable Sub Remove(ByVal Item As Milerel.API.Generated.SpeakerInfo.SpeakerAppearance)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SpeakerInfo.SpeakerAppearance)")
			MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
		End Sub
#End Region

#Region "Class Schema and SelectCommands initialization"
		''' <summary>
		''' Builds the one schema for this collection. Non-empty arguments override the schema name
		''' and item caption. The default name comes from _List.FullName, so InitializeClass must
		''' already have set _List.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As System.String = "", Optional strItemCaption As System.String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim objSchema As Milerel.API.Core.Schema
			Dim propInfo As Milerel.API.Core.PropertyInfo

			objSchema = New Milerel.API.Core.Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Speaker Appearance"
			End If
			' Table that the properties below map to, one column per property.
			objSchema.TableName = "SPK_APPEARANCE"
			objSchema.UsePrimarySearchGroup = True

			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			
			' CustomerSpeakerEngagementId
			propInfo = New Milerel.API.Core.LongValuePropertyInfo() With _
				{ _
				.Name = "CustomerSpeakerEngagementId",
				.ColumnName = "CUS_SPEAKER_ENGAGEMENT_ID",
				.Type = GetType(System.Int64),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Customer Speaker Engagement Id",
				.IsAutoNumbered = True,
				.IsValueType = True,
				.IsRequired = True,
				.KeyPosition = 1,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "NUMERIC_ID",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinValue = 0,
				.MaxValue = 999999999999
				}
			' The engagement id is the only key column (KeyPosition 1). It is auto-numbered but
			' not generated up front, and limited to 0 through 999999999999.
			objSchema.Add(propInfo)
	
			' MasterCustomerId
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "MasterCustomerId",
				.ColumnName = "MASTER_CUSTOMER_ID",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Master Customer Id",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "CUSTOMER_ID",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue,
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
				}
			' MaxLength for MasterCustomerId is read once, when the schema is built, from the
			' cached CUS / CUSTOMER_ID_LENGTH application parameter. Values are uppercased.
			objSchema.Add(propInfo)
	
			' SubCustomerId
			propInfo = New Milerel.API.Core.IntegerValuePropertyInfo() With _
				{ _
				.Name = "SubCustomerId",
				.ColumnName = "SUB_CUSTOMER_ID",
				.Type = GetType(System.Int32),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Sub Customer Id",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "SUB_SEQUENCE",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinValue = 0,
				.MaxValue = 999
				}
			' SubCustomerId is required and limited to 0 through 999.
			objSchema.Add(propInfo)
	
			' AppearanceDate
			propInfo = New Milerel.API.Core.DateValuePropertyInfo() With _
				{ _
				.Name = "AppearanceDate",
				.ColumnName = "APPEARANCE_DATE",
				.Type = GetType(System.DateTime),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Appearance Date",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "datetime",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				}
			' AppearanceDate is required and has no default, so callers must set it.
			objSchema.Add(propInfo)
	
			' GroupEvent
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "GroupEvent",
				.ColumnName = "GROUP_EVENT",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Group Event",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "varchar",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 40
				}
			' GroupEvent and Location are both required and limited to 40 characters.
			objSchema.Add(propInfo)
	
			' Location
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "Location",
				.ColumnName = "LOCATION",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Location",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "varchar",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 40
				}
			objSchema.Add(propInfo)
	
			' Title
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "Title",
				.ColumnName = "TITLE",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Title",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "varchar",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 40
				}
			' Title is optional, unlike GroupEvent and Location, but has the same 40-character
			' limit.
			objSchema.Add(propInfo)
	
			' Comments
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "Comments",
				.ColumnName = "COMMENTS",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Comments",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "COMMENTS_LONG",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 2000
				}
			' Comments is optional, up to 2000 characters.
			objSchema.Add(propInfo)
	
			' AddedBy
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "AddedBy",
				.ColumnName = "ADDOPER",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Added By",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "USER_ID",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 20,
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
				}
			' AddedBy is required, at most 20 characters, and uppercased.
			objSchema.Add(propInfo)
	
			' AddedOn
			propInfo = New Milerel.API.Core.DateValuePropertyInfo() With _
				{ _
				.Name = "AddedOn",
				.ColumnName = "ADDDATE",
				.Type = GetType(System.DateTime),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Added On",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "datetime",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.DefaultValue = [Global].App.ServerDateTime.Date
				}
			' The AddedOn default is the Date part (midnight) of the server time, taken when this
			' schema is built, not when each record is added.
			objSchema.Add(propInfo)
	
			' ChangedBy
			propInfo = New Milerel.API.Core.StringValuePropertyInfo() With _
				{ _
				.Name = "ChangedBy",
				.ColumnName = "MODOPER",
				.Type = GetType(System.String),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Changed By",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "USER_ID",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 20,
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
				}
			' ChangedBy has the same 20-character uppercase rules as AddedBy, but it is optional.
			objSchema.Add(propInfo)
	
			' ChangedOn
			propInfo = New Milerel.API.Core.DateValuePropertyInfo() With _
				{ _
				.Name = "ChangedOn",
				.ColumnName = "MODDATE",
				.Type = GetType(System.DateTime),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Changed On",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "datetime",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				}
			' ChangedOn has no default value.
			objSchema.Add(propInfo)
	
			' ConcurrencyId
			propInfo = New Milerel.API.Core.LongValuePropertyInfo() With _
				{ _
				.Name = "ConcurrencyId",
				.ColumnName = "CONCURRENCY_ID",
				.Type = GetType(System.Int64),
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
				.Caption = "Concurrency Id",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "CONCURRENCY_ID",
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
				.DefaultValue = 0,
				.MinValue = 0,
				.MaxValue = 999999999999
				}
			' ConcurrencyId defaults to 0 and uses the same 0 to 999999999999 range as the key.
			objSchema.Add(propInfo)
	
			' The schema is registered only after every property has been added.
			Me.Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
#End Region


		''' <summary>
		''' Returns a collection of PropertyDescriptors for properties to be consumed by WinForms, WebForms or any Windows Presentation Foundation (WPF) technology
		''' </summary>
		''' <returns>PropertyDescriptorCollection</returns>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Descriptors come from the concrete item type the application maps SpeakerAppearance
			' to, not from the collection type.
			Dim specificListType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.SpeakerInfo.SpeakerAppearance))
			' FlattenHierarchy lets a public shared PropertyDescriptors method declared on a base
			' class of the item type be found.
			Dim method As MethodInfo = specificListType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

			' Without such a method, TypeDescriptor reflects the type's own properties. Otherwise
			' the method is invoked with no instance and no arguments, and its result is cast to
			' the descriptor collection.
			If method Is Nothing Then
				Return TypeDescriptor.GetProperties(specificListType)
			Else
				Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
