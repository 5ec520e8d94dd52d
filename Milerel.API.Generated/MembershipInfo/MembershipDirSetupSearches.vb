' A typed collection of MembershipDirSetupSearch records stored in the MBR_DIR_SETUP_SEARCH table,
' built on the framework's BusinessObjectCollection. InitializeClass records the collection and
' item interface types and resolves each to the concrete type that the application registers for
' it. InitializeSchema describes every column to the base class: its type, length or value range,
' default and key. The typed members log a debug message, delegate to the base class and cast the
' result to the item or collection type. Fill(id) clears the filter before adding its key
' criterion, so earlier criteria do not narrow the load.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

#Region "Classes"

Namespace MembershipInfo

	''' <summary>
	''' Because the class is Serializable, the constructor that takes SerializationInfo must stay.
	''' The Bindable and ListBindable attributes let data-binding controls treat the collection as a
	''' bindable list.
	''' </summary>
	<Serializable(), _
	ComponentModel.Description("MembershipDirSetupSearches"), _
	ComponentModel.Bindable(True), _
	ComponentModel.ListBindable(True), _
	Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
	Public Class MembershipDirSetupSearches
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' One logger is shared by all instances. Every member below writes a debug trace through
		''' it, and most also pass BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identity straight to the base
		''' collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates a named collection under a parent business object. A name given here is kept by
		''' InitializeClass.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' The runtime uses this constructor during deserialization, and the base class restores
		''' the saved state.
		''' </summary>
		Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()

			_logger.Debug("Entering InitializeClass()")

			' Only an empty name is replaced with the default, so a name set through the (Name,
			' ParentObject) constructor survives.
			If Me.Name.Length = 0 Then
				Me.Name = "MembershipDirSetupSearches"
			End If
			Me.MilerelNamespace = NamespaceEnum.MembershipInfo
			' _List holds the interface type and _ListType the concrete type the application
			' resolves for it. InitializeSchema falls back to _List.FullName, so _List must be set
			' before that fallback runs.
			_List = GetType(Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearches)
			_ListType = [Global].App.GetAPITypeForInterface(_List)

			' The item types are resolved in the same way, giving the collection its element
			' interface and its concrete implementation.
			_Item = GetType(Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")

		End Sub


		''' <summary>
		''' An index out of range returns Nothing instead of throwing. With Count 3, indexes 0 to 2
		''' return items, while -1 or 3 return Nothing.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' A null predicate raises ArgumentNullException. Otherwise each element of Expand() is
		''' cast to the item type and the first match is returned, or Nothing when none match.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)) As Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipDirSetupSearch))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Return Me.Expand.Select(Function(obj) CType(obj, Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)).Where(Function(obj As Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Returns a new List built by ToList, which is empty when nothing matches. Adding to or
		''' removing from that list does not change this collection.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)) As List(Of Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDirSetupSearch))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Return Me.Expand.Select(Function(obj) CType(obj, Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch)).Where(Function(obj As Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows hides the base Expand so callers get the typed collection. CType throws
		''' InvalidCastException if the base returns an object that is not a
		''' MembershipDirSetupSearches.
		''' </summary>
		Public Shadows Function Expand() As MembershipDirSetupSearches
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), MembershipDirSetupSearches)
		End Function

		''' <summary>
		''' The filter is forwarded unchanged to the base Expand. Only the return value is cast.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As MembershipDirSetupSearches
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), MembershipDirSetupSearches)
		End Function

		''' <summary>
		''' The append flag is passed through as given, alongside the filter.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As MembershipDirSetupSearches
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), MembershipDirSetupSearches)
		End Function

		''' <summary>
		''' Filter.Reset runs first so that only the key criterion applies to this load. The id is
		''' sent as text through CStr, so 42 becomes "42". The criterion name matches the schema
		''' column that has KeyPosition 1.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MembershipDirSetupSearchId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal MembershipDirSetupSearchId As Long)")
			Filter.Reset()
			Filter.Add("MembershipDirSetupSearchId", CStr(MembershipDirSetupSearchId))
			Me.Fill()
		End Sub

		''' <summary>
		''' After the base add, the method returns Count - 1, which is the last position. For a
		''' collection that held 2 items, it returns 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As MembershipInfo.MembershipDirSetupSearch) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDirSetupSearch)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' The base class creates the new element, and it is cast to the item type before being
		''' returned.
		''' </summary>
		Public Overridable Shadows Function Add() As MembershipInfo.MembershipDirSetupSearch
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), MembershipInfo.MembershipDirSetupSearch)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As MembershipInfo.MembershipDirSetupSearch)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDirSetupSearch)")
			MyBase.Remove(Item)
		End Sub
		#Region "Schema"

		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")

			' A non-empty strFullName or strItemCaption overrides the defaults. Nothing or an
			' empty string falls back to _List.FullName and the fixed caption.
			Dim Schema As New Milerel.API.Core.Schema

			'------------------------------------------------------------
			'Set schema information for this collection

			If Not String.IsNullOrEmpty(strFullName) Then
				Schema.Name = strFullName
			Else
				Schema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				Schema.ItemCaption = strItemCaption
			Else
				Schema.ItemCaption = "Membership Dir Setup Search"
			End If

			' These settings bind the schema to a database table rather than another kind of
			' object, and switch on the primary search group.
			Schema.TableName = "MBR_DIR_SETUP_SEARCH"
			Schema.UsePrimarySearchGroup = True
			Schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

			'------------------------------------------------------------
			'Run through all properties and add property info to schema

			Dim oPropertyInfo As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			' AddedBy is required and limited to 20 characters. Its default is the literal text
			' "user_name".
			With oPropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Added By"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = "user_name"
				.MinLength = 0
				.MaxLength = 20
			End With
			Schema.Add(oPropertyInfo)

			' AddedOn is required. A fresh instance is created for each column instead of reusing
			' the one just added.
			Dim oDatePropertyInfo As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
			With oDatePropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public

				' Date.Today is read when the schema is built, so the default is that day's date
				' at midnight and is not recomputed for each record.
				.DefaultValue = Date.Today.Date

			End With
			Schema.Add(oDatePropertyInfo)

			' This boolean flag is not marked required and defaults to False, as do the other
			' flags below. Each one is created with New before it is filled in.
			Dim BooleanValuePropertyInfo As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
			With BooleanValuePropertyInfo
				.Name = "AdvancedFilterFlag"
				.ColumnName = "ADVANCED_FILTER_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Include in Advanced Search"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = False
			End With
			Schema.Add(BooleanValuePropertyInfo)

			BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
			With BooleanValuePropertyInfo
				.Name = "AllowMultipleSelections"
				.ColumnName = "ALLOW_MULTIPLE_SELECTIONS_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Allow Multiple Selections"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = False
			End With
			Schema.Add(BooleanValuePropertyInfo)

			' CaptionText is optional and holds up to 50 characters.
			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "CaptionText"
				.ColumnName = "CAPTION_TEXT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Caption"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public

				.MinLength = 0
				.MaxLength = 50
			End With
			Schema.Add(oPropertyInfo)

			' ChangedBy and ChangedOn are neither required nor given defaults, unlike AddedBy and
			' AddedOn.
			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public

				.MinLength = 0
				.MaxLength = 20
			End With
			Schema.Add(oPropertyInfo)

			oDatePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
			With oDatePropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public

			End With
			Schema.Add(oDatePropertyInfo)

			' ConcurrencyId is stored as a required string of at most 9 characters, with the
			' default "0".
			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = "0"
				.MinLength = 0
				.MaxLength = 9
			End With
			Schema.Add(oPropertyInfo)

			' DataSourceText can hold up to 2000 characters, and its TypeRef is SQLSTATEMENT.
			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "DataSourceText"
				.ColumnName = "DATA_SOURCE_TEXT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Data Source Property"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SQLSTATEMENT"
				.AccessModifier = AccessModifiers.Public

				.MinLength = 0
				.MaxLength = 2000
			End With
			Schema.Add(oPropertyInfo)

			' DisplayByDefault is an integer limited to the range 0 to 1000, with a default of 0.
			Dim IntegerValuePropertyInfo As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
			With IntegerValuePropertyInfo
				.Name = "DisplayByDefault"
				.ColumnName = "DISPLAY_BY_DEFAULT"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Display by Default"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "int"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 1000
			End With
			Schema.Add(IntegerValuePropertyInfo)

			' MembershipDirSetupId is a required long between 0 and 999999999999. It is not part
			' of the key.
			Dim oLongPropInfo As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
			With oLongPropInfo
				.Name = "MembershipDirSetupId"
				.ColumnName = "MBR_DIR_SETUP_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Membership Dir Setup Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public

				.MinValue = 0
				.MaxValue = 999999999999
			End With
			Schema.Add(oLongPropInfo)

			' MembershipDirSetupSearchId is the only column with a KeyPosition. It is
			' auto-numbered, its number is generated upfront, and it is read-only on update.
			' Fill(id) filters on this name.
			oLongPropInfo = New Milerel.API.Core.LongValuePropertyInfo
			With oLongPropInfo
				.Name = "MembershipDirSetupSearchId"
				.ColumnName = "MBR_DIR_SETUP_SEARCH_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Membership Dir Setup Search Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public

				.MinValue = 0
				.MaxValue = 999999999999
			End With
			Schema.Add(oLongPropInfo)

			' ParameterName is required and shown with the caption "Field".
			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "ParameterName"
				.ColumnName = "PARAMETER_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Field"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public

				.MinLength = 0
				.MaxLength = 50
			End With
			Schema.Add(oPropertyInfo)

			BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
			With BooleanValuePropertyInfo
				.Name = "PrefilterFlag"
				.ColumnName = "PREFILTER_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Prefilter Results"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = False
			End With
			Schema.Add(BooleanValuePropertyInfo)

			' PrefilterQueryString and PrefilterValue each allow up to 2000 characters. They sit
			' beside the PrefilterFlag boolean.
			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "PrefilterQueryString"
				.ColumnName = "PREFILTER_QUERY_STRING"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "URL Query Syntax"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = AccessModifiers.Public

				.MinLength = 0
				.MaxLength = 2000
			End With
			Schema.Add(oPropertyInfo)

			oPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
			With oPropertyInfo
				.Name = "PrefilterValue"
				.ColumnName = "PREFILTER_VALUE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Prefilter Criteria"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public

				.MinLength = 0
				.MaxLength = 2000
			End With
			Schema.Add(oPropertyInfo)


			' SortOrder ranges from 0 to 255 and defaults to 0.
			IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
			With IntegerValuePropertyInfo
				.Name = "SortOrder"
				.ColumnName = "SORT_ORDER"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value

				.Caption = "Sort Order"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SORT_ORDER"
				.AccessModifier = AccessModifiers.Public

				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 255
			End With
			Schema.Add(IntegerValuePropertyInfo)

			' DataSource is a code column checked against the application code lookup. The two
			' parameters below narrow that lookup to subsystem "MBR" and type "FILTER_CODE_TYPE".
			Dim CodePropertyInfo As New Milerel.API.Core.CodePropertyInfo
			With CodePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "DataSource"
				.ColumnName = "DATA_SOURCE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Data Source"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public

				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MBR", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FILTER_CODE_TYPE", False))

			End With
			Schema.Add(CodePropertyInfo)

			' The schema is registered with the collection only here, after every column has been
			' added.
			Me.Schemas.Add(Schema)

			_logger.Debug("Exiting InitializeSchema")

		End Sub

		#End Region

		''' <summary>
		''' Resolves the concrete item type and looks for a public static PropertyDescriptors method
		''' on it, including inherited ones. If one is found it is invoked with no instance and no
		''' arguments and its result is cast. Otherwise the descriptors come from
		''' TypeDescriptor.GetProperties for that type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Dim oItemType As Type = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.MembershipInfo.MembershipDirSetupSearch))
			Dim oMethod As Reflection.MethodInfo = oItemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			If oMethod Is Nothing Then
				Return ComponentModel.TypeDescriptor.GetProperties(oItemType)
			Else
				Return CType(oMethod.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace

#End Region
