' Holds a typed collection of ApplicationEmailData records mapped to the APP_EMAIL_DATA table,
' building on BusinessObjectCollection for loading, filtering and storage. InitializeClass records
' the list and item interface types and resolves their concrete types through
' App.GetAPITypeForInterface, and InitializeSchema describes every column to the base class. Find
' and FindAll first expand the collection and then apply the caller's predicate. Fill(Id) replaces
' the filter with a key condition before loading. The typed Item, Add and Remove members cast
' between ApplicationEmailData and BusinessObject so callers never handle the base type.
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports TIMSS.Enumerations
Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums

Imports Milerel.Logging

Namespace ApplicationInfo
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, and Bindable and
	''' ListBindable let data-binding controls treat the class as a bindable list.
	''' </summary>
	<Serializable(), ComponentModel.Description("ApplicationEmailDataList"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
	Public Class ApplicationEmailDataList
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by all instances and is used only for Debug tracing of entry into
		''' members.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region "Constructors"
		Public Sub New()
			MyBase.New
		End Sub

		''' <summary>
		''' Passes the user, organization and organization-unit identifiers straight to the base
		''' constructor with no local handling.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates a collection named Name under ParentObject; InitializeClass keeps any name that
		''' is already non-empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Initializes a new instance of the ApplicationEmailDataList class based on the serialinfo object.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' Hands deserialization state to the base class; the parameter list must stay as is,
			' because serialization finds this constructor by its signature.
			MyBase.New(info, context)
		End Sub

		#End Region


		#Region " Class Methods "
		#Region " Class Scope Attributes "

		''' <summary>
		''' Sets up the type metadata the base class works from, and _List must be assigned here
		''' because InitializeSchema falls back to _List.FullName for the schema name.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Applies the default name only when none was given, so a name from the (Name,
			' ParentObject) constructor is kept.
			If Me.Name.Length = 0 Then
				Me.Name = "ApplicationEmailDataList"
			End If

			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
			_List = GetType(ApplicationEmailDataList)
			' _List and _Item hold the interface types, while _ListType and _ItemType hold
			' whatever concrete types App maps them to.
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(ApplicationEmailData)
			_ItemType = App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		#End Region

		''' <summary>
		''' Shadows the base indexer with a typed one, and an out-of-range index returns Nothing
		''' instead of throwing: with Count 3, indexes 0 to 2 return items, while 3 or -1 return
		''' Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationEmailData
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), ApplicationEmailData)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first expanded item, in collection order, for which Match is true, or
		''' Nothing when none match.
		''' </summary>
		Public Shadows Function Find([Match] As Predicate(Of ApplicationEmailData)) As ApplicationEmailData

			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEmailData))")

			' A null predicate is rejected before Expand runs, so no data is read for an invalid
			' call.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' Searching the expanded collection rather than Me lets matches be found among items
			' not yet loaded into this instance.
			Dim _expanded As ApplicationEmailDataList = Me.Expand()
			' DirectCast throws InvalidCastException if an element is not an ApplicationEmailData;
			' Where and FirstOrDefault stop at the first match.
			Return _expanded.Select(Of ApplicationEmailData)(Function(obj As BusinessObject)
				Return DirectCast(obj, ApplicationEmailData)
			End Function).Where(Function(obj As ApplicationEmailData)
				Return Match.Invoke(obj)
			End Function).FirstOrDefault()

		End Function

		''' <summary>
		''' Works like Find but collects every match into a new List, which is empty rather than
		''' Nothing when no item matches.
		''' </summary>
		Public Shadows Function FindAll([Match] As Predicate(Of ApplicationEmailData)) As List(Of ApplicationEmailData)

			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEmailData))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim _expanded As ApplicationEmailDataList = Me.Expand()
			Return _expanded.Select(Of ApplicationEmailData)(Function(obj As BusinessObject)
				Return DirectCast(obj, ApplicationEmailData)
			End Function).Where(Function(obj As ApplicationEmailData)
				Return Match.Invoke(obj)
			End Function).ToList()

		End Function

		#Region "Expand Method"
		''' <summary>
		''' Gets the items in the collection, reading base down the collection.
		''' </summary>
		Public Shadows Function Expand() As ApplicationEmailDataList
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' Narrows the base result to this list type; the cast throws if the base returns a
			' collection of another type.
			Return CType(MyBase.Expand(), ApplicationEmailDataList)
		End Function

		''' <summary>
		''' Gets the items in the collection matching the specified filter, reading base
		''' down the collection.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationEmailDataList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' Narrows the filtered expansion, as in the parameterless overload.
			Return CType(MyBase.Expand(newFilter), ApplicationEmailDataList)
		End Function

		''' <summary>
		''' Expands the current collection by appending items matching the specified filter,
		''' reading down the collection.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationEmailDataList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' With append True the summary says matching items are added to the current
			' collection, and the result is narrowed like the other overloads.
			Return CType(MyBase.Expand(newFilter, append), ApplicationEmailDataList)
		End Function
		#End Region


		#Region " Fill Methods "

		''' <summary>
		''' Fills the collection
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ApplicationEmailDataId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ApplicationEmailDataId As Long)")
			' Clearing the filter first makes the key the only condition, so criteria left from
			' earlier calls cannot narrow this load.
			Me.Filter.Reset
			' The condition name must match the ApplicationEmailDataId property defined in
			' InitializeSchema, the column with KeyPosition 1.
			Me.Filter.Add("ApplicationEmailDataId", ApplicationEmailDataId)
			Me.Fill()
		End Sub

		#End Region

		#Region "Add"

		Public Overridable Overloads Function Add(ByVal Item As ApplicationEmailData) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEmailData)")
			' The upcast makes overload resolution pick the base Add(BusinessObject) instead of
			' calling this method again.
			Me.Add(CType(Item, BusinessObject))
			' The returned index assumes the base appends at the end: with 2 items before the
			' call, the result is 2.
			Return Me.Count - 1
		End Function

		Public Overridable Overloads Function Add() As ApplicationEmailData
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			' The base creates and adds the new item, and the cast relies on it being of the
			' resolved item type.
			Return CType(MyBase.Add(), ApplicationEmailData)

		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As ApplicationEmailData)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEmailData)")
			' The upcast sends the call to the base Remove instead of back into this overload.
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		#End Region

		#End Region

		#Region "Initialize Schema"
		''' <summary>
		''' Builds one Schema that maps each property to a column of APP_EMAIL_DATA, and registers
		''' it only after every property has been added.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema = New Schema

			' Empty or null arguments fall back to the list's full type name and the fixed
			' caption.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Application Email Data"
			End If

			objSchema.TableName = "APP_EMAIL_DATA"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' AddedBy is required and limited to 20 characters, while AddedOn below is not marked
			' required.
			Dim objAddedBy As New StringValuePropertyInfo
			With objAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(objAddedBy)

			Dim objAddedOn As New DateValuePropertyInfo
			With objAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objAddedOn)

			' This is the only property given a KeyPosition, so it alone forms the key; values
			' range from 0 to 999999999999, and IsNumberGeneratedUpfront is false.
			Dim objApplicationEmailDataId As New LongValuePropertyInfo
			With objApplicationEmailDataId
				.Name = "ApplicationEmailDataId"
				.ColumnName = "APP_EMAIL_DATA_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Email Identification ID"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objApplicationEmailDataId)

			' Bcc, Cc and To each allow 400 characters, while From allows 100, Subject 200 and
			' Body 2000.
			Dim objEmailBccAddress As New StringValuePropertyInfo
			With objEmailBccAddress
				.Name = "EmailBccAddress"
				.ColumnName = "EMAIL_BCC_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Bcc"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 400

			End With
			objSchema.Add(objEmailBccAddress)

			Dim objEmailBody As New StringValuePropertyInfo
			With objEmailBody
				.Name = "EmailBody"
				.ColumnName = "EMAIL_BODY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Body"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 2000

			End With
			objSchema.Add(objEmailBody)

			Dim objEmailCcAddress As New StringValuePropertyInfo
			With objEmailCcAddress
				' The property name is spelled EmailCCAddress, with both C letters upper case, and
				' lookups by name must use that exact spelling.
				.Name = "EmailCCAddress"
				.ColumnName = "EMAIL_CC_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cc"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 400

			End With
			objSchema.Add(objEmailCcAddress)

			Dim objEmailFromAddress As New StringValuePropertyInfo
			With objEmailFromAddress
				.Name = "EmailFromAddress"
				.ColumnName = "EMAIL_FROM_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "From"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 100
			End With
			objSchema.Add(objEmailFromAddress)


			Dim objEmailSentDate As New DateValuePropertyInfo
			With objEmailSentDate
				.Name = "EmailSentDate"
				.ColumnName = "EMAIL_SENT_DATE"
				' GetType(DateTime) is the same type as the GetType(Date) used for AddedOn.
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sent Data"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objEmailSentDate)

			Dim objEmailSubject As New StringValuePropertyInfo
			With objEmailSubject
				.Name = "EmailSubject"
				.ColumnName = "EMAIL_SUBJECT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subject"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "EMAIL_SUBJECT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 200
			End With
			objSchema.Add(objEmailSubject)

			Dim objEmailToAddress As New StringValuePropertyInfo
			With objEmailToAddress
				.Name = "EmailToAddress"
				.ColumnName = "EMAIL_TO_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "To"
				.IsValueType = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 400
			End With
			objSchema.Add(objEmailToAddress)

			' OrganizationId and OrganizationUnitId are both required, limited to 8 characters and
			' share the ORG type reference.
			Dim objOrganizationId As New StringValuePropertyInfo
			with objOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = gettype(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			objSchema.Add(objOrganizationId)


			Dim objOrganizationUnitId As New StringValuePropertyInfo
			with objOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = gettype(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			objSchema.Add(objOrganizationUnitId)

			' Subsystem is required and limited to 4 characters.
			Dim objSubsystem As New StringValuePropertyInfo
			with objSubSystem
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = gettype(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 4
			End With
			objSchema.Add(objSubSystem)

			' EventCode is a code property rather than a plain value, so its valid values come
			' from the AppCodeLookup lookup.
			Dim objEventCode As New CodePropertyInfo
			with objEventCode
				.LookupType = LookupEnums.LookupConfigType.Code
				.LookupName = "AppCodeLookup"
				.Name = "EventCode"
				.ColumnName = "EVENT_CODE"
				.Type = gettype(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Event"
				.IsValueType = True
				.IsRequired = True
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				' The two parameters restrict the lookup to codes with subsystem APP and type
				' EVENT.
				.Parameters.Add(New CodeParameter("Subsystem","APP", false))
				.Parameters.Add(New CodeParameter("Type","EVENT", false))
			End With
			objSchema.Add(objEventCode)

			' Registering the schema last means the base class never sees a partly built schema.
			Me.Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
		#End Region


		#Region "Shared Methods"
		''' <summary>
		''' Gets property descriptors for the concrete item type without needing an instance, so
		''' callers can bind to columns before any item exists.
		''' </summary>
		Public Shared Function PropertyDescriptors() as PropertyDescriptorCollection
			Dim _itemType As Type = App.GetAPITypeForInterface(GetType(ApplicationEmailData))
			' FlattenHierarchy with Static and Public also finds a public shared
			' PropertyDescriptors method inherited by the item type.
			Dim _method As MethodInfo = _itemType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Static Or BindingFlags.Public)
			If _method Is Nothing Then
				' Without such a method, the standard TypeDescriptor reflection over the item type
				' is used instead.
				Return TypeDescriptor.GetProperties(_itemType)
			Else
				' Invoked with no target and no arguments, as a shared method with no parameters,
				' and its result is cast to PropertyDescriptorCollection.
				Return CType(_method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
		#End Region

	End Class
End Namespace
