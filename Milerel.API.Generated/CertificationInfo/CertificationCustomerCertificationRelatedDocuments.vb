' Defines a typed collection of certification customer related-document records on top of
' BusinessObjectCollection, mapped to the CRT_CUS_CERTIFICATION_RELATED_DOC table. InitializeClass
' fixes the collection name and the list and item types. InitializeSchema describes every column,
' including a seven-part key and three code-table lookups. Fill turns the seven key values into
' Filter entries before loading. Find, FindAll and the Expand overloads go through the base Expand
' and cast its result back to this collection's own types. The static PropertyDescriptors resolves
' the runtime item type so that binding sees the item's properties rather than the collection's.
Imports System.Runtime.Serialization
Imports Milerel.API.Core

Imports API = Milerel.API
Imports PConstants = Milerel.API.Generated.GlobalConstantsInfo
Imports API_Core = Milerel.API.Core
Imports CODE = TIMSS.Enumerations

Namespace CertificationInfo

	''' <Summary>
	''' Encapsulated access to Milerel CertificationCustomerCertificationRelatedDocumentData
	''' </Summary>
	''' <remarks></remarks>
	<Serializable()> _
	<System.ComponentModel.Description("CertificationCustomerCertificationRelatedDocuments")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class CertificationCustomerCertificationRelatedDocuments
		Inherits API.Core.BusinessObjectCollection

		''' <summary>
		''' Shared by every instance of the collection, so all of them log through one logger for
		''' this class.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' The four constructors only forward to the matching base constructor and add no state of
		''' their own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor for the Serializable attribute; it hands the serialized data
		''' straight to the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the metadata the base collection reads. InitializeSchema later depends on _List
		''' from here when no full name is passed.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			'if no name supplied from consructor, Set the name as Related Documents'

			If (Name.Length = 0) Then
				' Used only when a constructor left Name empty, so a name given through the
				' Name/ParentObject constructor is kept.
				Name = "CertificationCustomerCertificationRelatedDocuments"
			End If

			'Set the namespace required for Permissions'
			MilerelNamespace = CODE.NamespaceEnum.CertificationInfo

			' _List and _Item hold the declared types. _ListType and _ItemType hold whatever
			' App.GetAPITypeForInterface resolves for each of them, and that resolved type is what
			' gets used at runtime.
			_List = GetType(CertificationCustomerCertificationRelatedDocuments)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CertificationCustomerCertificationRelatedDocument)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Retrieve the item at the given index
		''' </summary>
		''' <returns>CertificationCustomerCertificationRelatedDocument</returns>
		''' <remarks></remarks>
		''' <exclude/>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CertificationCustomerCertificationRelatedDocument
			Get
				' An index outside 0 to Count-1 returns Nothing instead of throwing. For example,
				' with 3 items, index 3 or -1 yields Nothing, so callers must check the result.
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return DirectCast(MyBase.Item(nIndex), CertificationCustomerCertificationRelatedDocument)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first expanded item the predicate accepts, or Nothing if none do. A null
		''' predicate throws before any expansion takes place.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of CertificationCustomerCertificationRelatedDocument)) As CertificationCustomerCertificationRelatedDocument
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CertificationCustomerCertificationRelatedDocument))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The search runs over the expanded collection returned by Expand, not over this
			' instance's raw base list.
			Dim localList = Expand()

			' FirstOrDefault stops at the first match, so items after it are never passed to the
			' predicate.
			Return (From l In localList Select doc = DirectCast(l, CertificationCustomerCertificationRelatedDocument) Where Match.Invoke(doc)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same search as Find, but it collects every match into a new List. When nothing matches
		''' it returns an empty list, not Nothing.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of CertificationCustomerCertificationRelatedDocument)) As List(Of CertificationCustomerCertificationRelatedDocument)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationCustomerCertificationRelatedDocument))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Dim localList = Expand()

			Return (From l In localList Select doc = DirectCast(l, CertificationCustomerCertificationRelatedDocument) Where Match.Invoke(doc)).ToList()
		End Function

		''' <summary>
		''' Shadows the base Expand so callers get this collection type without casting. DirectCast
		''' throws InvalidCastException if the base returns a different collection type.
		''' </summary>
		Public Shadows Function Expand() As CertificationCustomerCertificationRelatedDocuments
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return DirectCast(MyBase.Expand(), CertificationCustomerCertificationRelatedDocuments)
		End Function


		''' <summary>
		''' Forwards the given filter to the base Expand and narrows the result to this collection
		''' type in the same way.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter) As CertificationCustomerCertificationRelatedDocuments
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return DirectCast(MyBase.Expand(newFilter), CertificationCustomerCertificationRelatedDocuments)

		End Function

		''' <summary>
		''' Passes both the filter and the append flag unchanged to the base overload. The typed
		''' cast is the only thing added here.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CertificationCustomerCertificationRelatedDocuments
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return DirectCast(MyBase.Expand(newFilter, append), CertificationCustomerCertificationRelatedDocuments)

		End Function

		''' <summary>
		''' Loads the records matching all seven key columns. The parameter order differs from the
		''' schema key order, where CertificationCode is key 4 and MasterCustomerId is key 5.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CertificationCustomerRelatedDocumentId As Date, ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal MasterCustomerId As String, ByVal SubcustomerId As Integer, ByVal ApplicationDate As Date)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CertificationCustomerRelatedDocumentId As Date,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer,ByVal ApplicationDate As Date)")

			' Clearing first ensures that criteria left from an earlier Fill or filter do not
			' combine with the seven values added below.
			Filter.Reset()
			' Filter values are strings, so the Date, Integer and other non-string arguments go
			' through CStr. For example, SubcustomerId 0 becomes "0", and Dates become text in the
			' current culture's format.
			Filter.Add("CertificationCustomerRelatedDocumentId", CStr(CertificationCustomerRelatedDocumentId))
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("CertificationCode", CertificationCode)
			Filter.Add("MasterCustomerId", MasterCustomerId)
			Filter.Add("SubcustomerId", CStr(SubcustomerId))
			Filter.Add("ApplicationDate", CStr(ApplicationDate))
			' The parameterless base Fill runs the query using the Filter just built.
			Fill()
		End Sub


		''' <summary>
		''' Returns the new item's position as Count-1 after the base Add. For example, adding to a
		''' collection of 3 items returns 3.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CertificationCustomerCertificationRelatedDocument) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationCustomerCertificationRelatedDocument)")
			MyBase.Add(DirectCast(Item, BusinessObject))
			Return MyBase.Count - 1
		End Function


		''' <summary>
		''' Lets the base create and attach a new item, then returns it typed as a related document.
		''' </summary>
		Public Overridable Overloads Function Add() As CertificationCustomerCertificationRelatedDocument
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), CertificationCustomerCertificationRelatedDocument)
		End Function


		''' <summary>
		''' Upcasts to BusinessObject so the base collection's Remove handles the item.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As CertificationCustomerCertificationRelatedDocument)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationCustomerCertificationRelatedDocument)")
			MyBase.Remove(DirectCast(Item, BusinessObject))
		End Sub


		''' <summary>
		''' Builds a single Schema that maps every property to its column, type, key position,
		''' length or range and lookup, then registers it once all properties are added. Empty or
		''' Nothing arguments fall back to defaults.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim s As New Schema()
			' Set Schema properties.
			If Not String.IsNullOrEmpty(strFullName) Then
				s.Name = strFullName
			Else
				' With no full name supplied, the schema takes the list type's full name. This
				' needs _List, which InitializeClass sets, to be assigned already.
				s.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				s.ItemCaption = strItemCaption
			Else
				s.ItemCaption = "Certification Customer Certification Related Document"
			End If
			s.TableName = "CRT_CUS_CERTIFICATION_RELATED_DOC"
			s.UsePrimarySearchGroup = True
			s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' The first of seven key columns. KeyPosition values 1 to 7 set the key order, not the
			' order in which properties are added, because CertificationCode (key 4) is added last
			' among the key columns.
			Dim p As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p
				.Name = "CertificationCustomerRelatedDocumentId"
				.ColumnName = "CRT_CUS_RELATED_DOC_ID"
				.Type = GetType(System.DateTime)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Certification Customer Related Document Id"
				.IsValueType = True
				' Key position 1 is a datetime column, matching the Date type that Fill accepts
				' for this identifier.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = CODE.AccessModifiers.Public
			End With
			s.Add(p)

			Dim p1 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p1
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				' Organization and organization unit are keys 2 and 3. Each is limited to 8
				' characters.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p1)

			Dim p2 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p2
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p2)

			Dim p3 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p3
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				' The maximum length comes from the cached application parameter
				' CUS/CUSTOMER_ID_LENGTH each time the schema is built. Its ParameterValue must
				' convert with CInt for schema setup to succeed.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p3)

			Dim p4 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With p4
				.Name = "SubcustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Subcustomer Id"
				.IsValueType = True
				.KeyPosition = 6
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = CODE.AccessModifiers.Public
				' SubcustomerId accepts 0 through 999 inclusive.
				.MinValue = 0
				.MaxValue = 999
			End With
			s.Add(p4)

			Dim p5 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p5
				.Name = "ApplicationDate"
				.ColumnName = "APPLICATION_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Application Date"
				.IsValueType = True
				' ApplicationDate is the last key column (position 7). Every property after it has
				' no KeyPosition set.
				.KeyPosition = 7
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = CODE.AccessModifiers.Public
			End With
			s.Add(p5)

			Dim p6 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p6
				.Name = "DocumentFileName"
				.ColumnName = "DOCUMENT_FILE_NAME"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Document File Name"
				' The remaining properties are non-key data columns. Their MaxLength values cap
				' the text each one accepts, for example 40 characters for the file name.
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FILE_NAME"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p6)

			Dim p7 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p7
				.Name = "Description"
				.ColumnName = "DESCRIPTION"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p7)

			Dim p8 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p8
				.Name = "DocumentationUploadDate"
				.ColumnName = "DOCUMENTATION_UPLOAD_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Documentation Upload Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = CODE.AccessModifiers.Public
			End With
			s.Add(p8)

			Dim p9 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With p9
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Active Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = CODE.AccessModifiers.Public
				' New records default to active unless a value is given.
				.DefaultValue = True
			End With
			s.Add(p9)

			Dim p10 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p10
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_MEDIUM"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				' Comments can hold up to 255 characters, the longest limit among these text
				' columns apart from the 8000-character file path.
				.MaxLength = 255
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p10)

			Dim p11 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p11
				.Name = "RelatedDocumentFilepath"
				.ColumnName = "RELATED_DOC_FILEPATH"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Related Document Filepath"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				' The file path column allows up to 8000 characters, much more than
				' DocumentFileName, which allows only 40.
				.MaxLength = 8000
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p11)

			Dim p12 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p12
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				' AddedBy and ChangedBy both allow up to 20 characters and share the USER_ID type
				' reference.
				.MaxLength = 20
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p12)

			Dim p13 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p13
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = CODE.AccessModifiers.Public
				' The default is evaluated once, when the schema is built. It takes only the date
				' part of App.ServerDateTime, so the time is midnight, and it does not advance if
				' the schema outlives that day.
				.DefaultValue = App.ServerDateTime.Date
			End With
			s.Add(p13)

			Dim p14 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p14
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = CODE.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CODE.CapitalizationRuleEnum.NoChange
			End With
			s.Add(p14)

			Dim p15 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p15
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = CODE.AccessModifiers.Public
			End With
			s.Add(p15)

			Dim p16 As LongValuePropertyInfo = New LongValuePropertyInfo()
			With p16
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = CODE.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = CODE.AccessModifiers.Public
				' Starts at 0 and is limited to 0 through 999999999999, the largest 12-digit
				' value.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			s.Add(p16)

			' CertificationCode is the fourth key column. Its values come from the
			' CertificationCodeLookup code table rather than being free text.
			Dim p17 As CodePropertyInfo = New CodePropertyInfo()
			With p17
				.LookupType = Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "CertificationCodeLookup"
				.Name = "CertificationCode"
				.ColumnName = "CERTIFICATION_CODE"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Code
				.Caption = "Certification Code"
				.IsValueType = True
				.KeyPosition = 4
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = CODE.AccessModifiers.Public
				' The lookup uses three parameters. The certification type is the fixed value
				' "CERTIFICATION" with flag False. The two organization parameters name the
				' OrganizationId and OrganizationUnitId properties and carry flag True.
				.Parameters.Add(New Core.CodeParameter("CertificationTypeCode", "CERTIFICATION", False))
				.Parameters.Add(New Core.CodeParameter("OrganizationId", "OrganizationId", True))
				.Parameters.Add(New Core.CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))
			End With
			s.Add(p17)

			' DocumentTypeCode and FileTypeCode both use AppCodeLookup. They differ only in
			' subsystem and type: CRT with DOCUMENT_TYPE here, APP with FILE_TYPE below.
			Dim p18 As CodePropertyInfo = New CodePropertyInfo()
			With p18
				.LookupType = Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "AppCodeLookup"
				.Name = "DocumentTypeCode"
				.ColumnName = "DOCUMENT_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Code
				.Caption = "Document Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = CODE.AccessModifiers.Public
				.Parameters.Add(New Core.CodeParameter("Subsystem", "CRT", False))
				.Parameters.Add(New Core.CodeParameter("Type", "DOCUMENT_TYPE", False))
			End With
			s.Add(p18)

			' A non-key code column whose lookup parameters are fixed values, with no link to
			' other properties.
			Dim p19 As CodePropertyInfo = New CodePropertyInfo()
			With p19
				.LookupType = Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "AppCodeLookup"
				.Name = "FileTypeCode"
				.ColumnName = "FILE_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = CODE.PropertyTypeEnum.Code
				.Caption = "File Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = CODE.AccessModifiers.Public
				.Parameters.Add(New Core.CodeParameter("Subsystem", "APP", False))
				.Parameters.Add(New Core.CodeParameter("Type", "FILE_TYPE", False))
			End With
			s.Add(p19)


			' The schema is registered only after all twenty properties are in place, so the base
			' never sees a partial definition.
			Schemas.Add(s)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <Summary>
		''' Return the PropertyDescriptorCollection for the type of classes that are stored in this collection
		''' </Summary>
		''' <remarks></remarks>
		''' <exclude/>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Resolves the runtime item type in the same way InitializeClass resolves _ItemType.
			' The descriptors then describe that resolved type rather than the declared one.
			Dim type = App.GetAPITypeForInterface(GetType(API.Generated.CertificationInfo.CertificationCustomerCertificationRelatedDocument))
			' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a
			' base class of the item type be found as well.
			Dim methodInfo = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If methodInfo Is Nothing Then
				' If no such method exists, standard TypeDescriptor reflection over the item type
				' supplies the descriptors.
				Return System.ComponentModel.TypeDescriptor.GetProperties(type)
			Else
				' The static method is invoked with no instance and no arguments, and its result
				' must be a PropertyDescriptorCollection for the DirectCast to succeed.
				Return DirectCast(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
