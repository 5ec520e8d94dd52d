' A typed collection of customer address detail structure items built on BusinessObjectCollection.
' InitializeClass names the collection and resolves both the collection type and the item type to
' the API types the application registers for them. InitializeSchema then describes the
' CUS_ADDRESS_DETAIL_STRUCTURE table, whose two-part key is RecordType then FieldName.
' Fill(RecordType, FieldName) loads by exactly that key. Find and FindAll search whatever Expand
' returns under the current filter. The remaining members wrap base methods and cast their untyped
' results to this collection or its item type.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS

Namespace CustomerInfo

	''' <summary>
	''' Marked Serializable and list-bindable so instances can be serialized and bound to data
	''' controls; all storage and loading logic lives in the base collection.
	''' </summary>
	<Serializable(), _
	Description("CustomerAddressDetailStructures"), _
	Bindable(True), _
	ListBindable(True)> _
	Public Class CustomerAddressDetailStructures
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; it only records entry to and exit from the
		''' methods below.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identifiers through to the base
		''' collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection as a named child of an owning business object.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor; it forwards to the base so the serialization infrastructure
		''' can rebuild the collection from stored state.
		''' </summary>
		Public Sub New( _
				ByVal info As System.Runtime.Serialization.SerializationInfo, _
				ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name already given, for example through the Name/ParentObject constructor, is
			' kept; the class name is used only when the name is empty.
			If Me.Name.Length = 0 Then
				Me.Name = "CustomerAddressDetailStructures"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List and _Item hold the declared collection and item types, and _ListType and
			' _ItemType hold the types that [Global].App maps them to. Everything that builds or
			' casts items depends on this mapping.
			_List = GetType(CustomerAddressDetailStructures)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerAddressDetailStructure)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

#Region "Add, Remove, Insert Methods and Item Property"

		''' <summary>
		''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 3 or -1
		''' yields Nothing, so callers must check the result.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAddressDetailStructure

			Get
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return DirectCast(MyBase.Item(nIndex), CustomerAddressDetailStructure)
				Else
					Return Nothing
				End If
			End Get

		End Property

		''' <summary>
		''' Searches for an element that matches the conditions defined by the specified predicate and returns the first occurrence within the entire System.Collections.Generic.List(Of T).
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerAddressDetailStructure)) As CustomerAddressDetailStructure
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerAddressDetailStructure))")

			' Rejects a missing predicate up front so the failure is not deferred to query
			' execution.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' Searches the collection returned by Expand rather than iterating Me directly, so the
			' results reflect what Expand loads under the current filter.
			Dim Collection As CustomerAddressDetailStructures = Me.Expand()

			' DirectCast requires every element to be a CustomerAddressDetailStructure; an element
			' of any other type raises InvalidCastException during enumeration.
			Dim FoundItems = From obj As BusinessObject In Collection _
				Let item As CustomerAddressDetailStructure = DirectCast(obj, CustomerAddressDetailStructure) _
				Where Match(item) _
				Select item

			' The query runs only here; FirstOrDefault stops at the first match and returns
			' Nothing when no element matches.
			Return FoundItems.FirstOrDefault()

		End Function

		''' <summary>
		''' Retrieves all the elements that match the conditions defined by the specified predicate.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerAddressDetailStructure)) As List(Of CustomerAddressDetailStructure)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAddressDetailStructure))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' Uses the same Expand-then-filter approach as Find, so both methods see the same data
			' for the same filter.
			Dim Collection As CustomerAddressDetailStructures = Me.Expand()

			Dim FoundItems = From obj As BusinessObject In Collection _
				Let item As CustomerAddressDetailStructure = DirectCast(obj, CustomerAddressDetailStructure) _
				Where Match(item) _
				Select item

			' ToList forces the query and returns an empty list, not Nothing, when no element
			' matches.
			Return FoundItems.ToList()

		End Function

#End Region

#Region "Expand Methods"

		''' <summary>
		''' Collapses the contents of the collection, fills the collection using the current filter object.
		''' </summary>
		Public Overloads Function Expand() As CustomerAddressDetailStructures
			_logger.Debug(BusinessContext, "Executing Expand()")
			' The base returns an untyped collection; the cast gives callers this class so typed
			' members such as Find stay available.
			Return DirectCast(MyBase.Expand(), CustomerAddressDetailStructures)
		End Function

		''' <summary>
		''' Collapses the contents of the collection, fills the collection using the specified filter object.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerAddressDetailStructures
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			' Same as the parameterless overload, but the supplied filter is used instead of the
			' current one.
			Return DirectCast(MyBase.Expand(newFilter), CustomerAddressDetailStructures)
		End Function

		''' <summary>
		''' Expands the collection using the values specified in the newFilter. If the append parameter is true, the collection is not collapsed prior to expanding.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerAddressDetailStructures
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed to the base unchanged, so the rule on whether existing
			' items are kept belongs to the base.
			Return DirectCast(MyBase.Expand(newFilter, append), CustomerAddressDetailStructures)
		End Function

		Public Overridable Overloads Sub Fill(ByVal RecordType As String, ByVal FieldName As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal RecordType As String,ByVal FieldName As String)")
			' Resetting first prevents conditions from an earlier load from narrowing this one.
			' The filter is left holding the two key values after the call.
			Me.Filter.Reset()
			' RecordType and FieldName are the key columns at positions 1 and 2 in
			' InitializeSchema, so this load targets one key.
			Me.Filter.Add("RecordType", RecordType)
			Me.Filter.Add("FieldName", FieldName)
			Me.Fill()
		End Sub
#End Region

#Region "Add, Remove, Insert Methods and Item Property"

		''' <summary>
		''' Adds the specified item to the end of the collection.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CustomerAddressDetailStructure) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAddressDetailStructure)")
			MyBase.Add(Item)
			' The index is computed as Count - 1 after the base add. With two items already
			' present, the new item's index is 2; this relies on the base placing the item last.
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Creates a new instance of the item of the collection type, adds it to the end of the collection, and returns the newly added item.
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerAddressDetailStructure
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates the new instance, presumably from the resolved item type, and this
			' method casts it to the typed item.
			Return DirectCast(MyBase.Add(), CustomerAddressDetailStructure)
		End Function

		''' <summary>
		''' Removes the specified item from the collection.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerAddressDetailStructure)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAddressDetailStructure)")
			MyBase.Remove(Item)
		End Sub

#End Region

#Region "InitializeSchema Method"

		''' <summary>
		''' Either optional argument overrides its default. The default name comes from _List, which
		''' InitializeClass assigns.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Customer Address Detail Structure"
			End If
			' Every property defined below maps to a column of this table through its ColumnName.
			objSchema.TableName = "CUS_ADDRESS_DETAIL_STRUCTURE"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' RecordType and FieldName are the only properties with a KeyPosition, so together
			' they form the composite key in the order 1 then 2. RecordType holds a single
			' character.
			Dim objRecordType As New StringValuePropertyInfo With
				{
	.Name = "RecordType", _
	.ColumnName = "RECORD_TYPE", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Record Type",  _
	.IsValueType = True, _
	.IsRequired = True, _
	.KeyPosition = 1, _
	.IsAvailableforAdvancedSearch = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "char", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 1 _
}

			objSchema.Add(objRecordType)


			Dim objFieldName As New StringValuePropertyInfo With
				{
	.Name = "FieldName", _
	.ColumnName = "FIELD_NAME", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Field Name",  _
	.IsValueType = True, _
	.IsRequired = True, _
	.KeyPosition = 2, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "varchar", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 30 _
}

			objSchema.Add(objFieldName)


			' Caption is required but takes no part in the key, so two rows may share a caption.
			Dim objCaption As New StringValuePropertyInfo With
				{
	.Name = "Caption", _
	.ColumnName = "CAPTION", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Caption",  _
	.IsValueType = True, _
	.IsRequired = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "varchar", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 30 _
}

			objSchema.Add(objCaption)


			' LineNumber and Position below share the same bounds of -99 to 99.
			Dim objLineNumber As New IntegerValuePropertyInfo With
				{
	.Name = "LineNumber", _
	.ColumnName = "LINE_NO", _
	.Type = GetType(Integer), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Line",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "numeric", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MinValue = -99, _
	.MaxValue = 99 _
}

			objSchema.Add(objLineNumber)


			Dim objPosition As New IntegerValuePropertyInfo With
				{
	.Name = "Position", _
	.ColumnName = "POSITION", _
	.Type = GetType(Integer), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Position",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "numeric", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MinValue = -99, _
	.MaxValue = 99 _
}

			objSchema.Add(objPosition)


			' The delimiter allows up to 3 characters; Prefix below allows up to 15.
			Dim objDelimiter As New StringValuePropertyInfo With
				{
	.Name = "Delimiter", _
	.ColumnName = "DELIMITER", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Delimiter",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "varchar", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 3 _
}

			objSchema.Add(objDelimiter)


			Dim objPrefix As New StringValuePropertyInfo With
				{
	.Name = "Prefix", _
	.ColumnName = "PREFIX", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Prefix",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "varchar", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 15 _
}

			objSchema.Add(objPrefix)


			' Columns with the YES_NO type reference are exposed as Boolean properties; LabelFlag
			' and RequiredFlag below follow the same pattern.
			Dim objScreenFlag As New BooleanValuePropertyInfo With
				{
	.Name = "ScreenFlag", _
	.ColumnName = "SCREEN_FLAG", _
	.Type = GetType(Boolean), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Screen",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "YES_NO", _
	.AccessModifier = Enumerations.AccessModifiers.Public _
}

			objSchema.Add(objScreenFlag)


			Dim objLabelFlag As New BooleanValuePropertyInfo With
				{
	.Name = "LabelFlag", _
	.ColumnName = "LABEL_FLAG", _
	.Type = GetType(Boolean), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Label",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "YES_NO", _
	.AccessModifier = Enumerations.AccessModifiers.Public _
}

			objSchema.Add(objLabelFlag)


			Dim objRequiredFlag As New BooleanValuePropertyInfo With
				{
	.Name = "RequiredFlag", _
	.ColumnName = "REQUIRED_FLAG", _
	.Type = GetType(Boolean), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Required",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "YES_NO", _
	.AccessModifier = Enumerations.AccessModifiers.Public _
}

			objSchema.Add(objRequiredFlag)


			' This MaxLength is a data column with a range of -999 to 999; it is separate from the
			' MaxLength setting used on the string property definitions.
			Dim objMaxLength As New IntegerValuePropertyInfo With
				{
	.Name = "MaxLength", _
	.ColumnName = "MAX_LENGTH", _
	.Type = GetType(Integer), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Max Length",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "numeric", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MinValue = -999, _
	.MaxValue = 999 _
}

			objSchema.Add(objMaxLength)


			' The four audit columns follow: who added the row and when, and who changed it and
			' when. Only AddedBy is marked required.
			Dim objAddedBy As New StringValuePropertyInfo With
				{
	.Name = "AddedBy", _
	.ColumnName = "ADDOPER", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Added by",  _
	.IsValueType = True, _
	.IsRequired = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "USER_ID", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 20 _
}

			objSchema.Add(objAddedBy)


			Dim objAddedOn As New DateValuePropertyInfo With
				{
	.Name = "AddedOn", _
	.ColumnName = "ADDDATE", _
	.Type = GetType(Date), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Added on",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "datetime", _
	.AccessModifier = Enumerations.AccessModifiers.Public _
}

			objSchema.Add(objAddedOn)


			Dim objChangedBy As New StringValuePropertyInfo With
				{
	.Name = "ChangedBy", _
	.ColumnName = "MODOPER", _
	.Type = GetType(String), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Modified by",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "USER_ID", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MaxLength = 20 _
}

			objSchema.Add(objChangedBy)


			Dim objChangedOn As New DateValuePropertyInfo With
				{
	.Name = "ChangedOn", _
	.ColumnName = "MODDATE", _
	.Type = GetType(Date), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Modified on",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "datetime", _
	.AccessModifier = Enumerations.AccessModifiers.Public _
}

			objSchema.Add(objChangedOn)


			' The upper bound 999999999999 has twelve digits, which is above the Integer maximum
			' of 2147483647, so the value is typed as Long.
			Dim objConcurrencyId As New LongValuePropertyInfo With
				{
	.Name = "ConcurrencyId", _
	.ColumnName = "CONCURRENCY_ID", _
	.Type = GetType(Long), _
	.PropertyType = Enumerations.PropertyTypeEnum.Value, _
	.Caption = "Concurrency ID",  _
	.IsValueType = True, _
	.IsNumberGeneratedUpfront = False, _
	.Unicode = False, _
	.TypeRef = "CONCURRENCY_ID", _
	.AccessModifier = Enumerations.AccessModifiers.Public, _
	.MinValue = 0, _
	.MaxValue = 999999999999 _
}

			objSchema.Add(objConcurrencyId)

			' The schema is registered only after all of its properties have been added, so it is
			' never registered partly built.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

#End Region

		''' <summary>
		''' Gets the list of <see cref="PropertyDescriptor"/> objects with their BrowsableAttribute set to True
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Descriptors are taken from the item type that the application maps the interface to,
			' not from this collection class.
			Dim AppType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerAddressDetailStructure))
			' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
			' class of the resolved type be found.
			Dim Method As System.Reflection.MethodInfo = AppType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If Method Is Nothing Then
				' When no such method exists, the fallback is the standard TypeDescriptor view of
				' every property on the type.
				Return TypeDescriptor.GetProperties(AppType)
			Else
				' The found method is static, so it is invoked with no instance and no arguments,
				' and its result is cast to a descriptor collection.
				Return DirectCast(Method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
