' Holds a typed set of SubscriptionQualDetail business objects on top of BusinessObjectCollection
' and describes how they map to the SUB_QUAL_DETAIL table. InitializeClass resolves the concrete
' list and item types through App, and InitializeSchema builds the column map, marking seven
' properties as the key in positions 1 to 7. Fill takes one value for each of those seven key
' columns, loads them into the shared Filter and then calls the base Fill. Find, FindAll and the
' Expand overloads cast the base's untyped results to this collection's types. PropertyDescriptors
' gives binding code the item properties of whichever concrete type App resolves.
Option Explicit On

Imports Milerel.API.Generated.SubscriptionInfo
Imports Milerel.API.Core

Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace SubscriptionInfo
	''' <summary>
	''' This class represents a collection of SubscriptionQualDetail business objects.
	''' </summary>
	<Serializable()> _
	<Description("SubscriptionQualDetails")> _
	<Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	Public Class SubscriptionQualDetails
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger shared by every instance of the collection; the calls below write Debug
		''' messages as each method runs.
		''' </summary>
		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identifiers to the base unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

        ''' <summary>
        ''' Builds the collection under a given name and parent object; InitializeClass keeps a name
        ''' that is already set and only fills in a default when the name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

		''' <summary>
		''' Has the signature that .NET serialization uses to rebuild an ISerializable object; all
		''' stored state goes to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
#End Region

#Region "Class Methods"
		''' <summary>
		''' Sets the collection's default name and namespace and records the list and item types;
		''' InitializeSchema falls back to _List.FullName when it gets no name, so it relies on
		''' _List being set here.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Only an empty name is replaced, so a name passed to the (Name, ParentObject)
			' constructor stays in place.
			If Me.Name.Length = 0 Then
				Me.Name = "SubscriptionQualDetails"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo

			_List = GetType(SubscriptionQualDetails)
            ' The declared type is mapped to the concrete API type that App has registered for it,
            ' and that result is stored separately in _ListType.
            _ListType = App.GetAPITypeForInterface(_List)

            _Item = GetType(SubscriptionQualDetail)
            _ItemType = App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub
#End Region

#Region "List Methods"
		''' <summary>
		''' Returns Nothing for an index out of range instead of throwing; with Count = 3, indexes 0
		''' to 2 return items while -1 or 3 return Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionQualDetail
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), SubscriptionQualDetail)
				Else
					Return Nothing
				End If
			End Get
		End Property
		''' <summary>
		''' Tests the predicate against the result of Expand(), not the raw list, and returns the
		''' first item that matches in that order, or Nothing when none does.
		''' </summary>
		Shadows Public Function Find(ByVal Match As Predicate(Of SubscriptionQualDetail)) As SubscriptionQualDetail
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionQualDetail))")

			' A null predicate is refused before any expansion work is done.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Return Me.Expand().Select(Function(obj) CType(obj, SubscriptionQualDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
		''' <summary>
		''' Works like Find but collects every match from Expand() into a new List, which is empty
		''' rather than Nothing when no item matches.
		''' </summary>
		Shadows Public Function FindAll(ByVal Match As Predicate(Of SubscriptionQualDetail)) As List(Of SubscriptionQualDetail)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionQualDetail))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Return Me.Expand().Select(Function(obj) CType(obj, SubscriptionQualDetail)).Where(Function(obj) Match(obj)).ToList()
		End Function
		''' <summary>
		''' Calls the base Expand and casts the result to this type so callers get typed items;
		''' CType throws InvalidCastException if the base returns a different collection type.
		''' </summary>
		Shadows Public Function Expand() As SubscriptionQualDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return CType(MyBase.Expand(), SubscriptionQualDetails)
		End Function
		''' <summary>
		''' Passes the given filter to the base Expand and casts the result in the same way as the
		''' overload with no arguments.
		''' </summary>
		Shadows Public Function Expand(ByVal newFilter As Filter) As SubscriptionQualDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return CType(MyBase.Expand(newFilter), SubscriptionQualDetails)
		End Function
		''' <summary>
		''' Passes both the filter and the append flag to the base unchanged; only the cast to this
		''' type is added.
		''' </summary>
		Shadows Public Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionQualDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return CType(MyBase.Expand(newFilter, append), SubscriptionQualDetails)
		End Function
		''' <summary>
		''' Loads the rows that match a full key, taking one value for each of the seven key
		''' properties defined in InitializeSchema, in key-position order.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, _
									  ByVal SubCustomerId As Integer, _
									  ByVal ProductId As Long, _
									  ByVal QualificationDate As Date, _
									  ByVal QualificationSection As String, _
									  ByVal QualificationSectionCode As String, _
									  ByVal QualificationSectionSubCode As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal ProductId As Long,ByVal QualificationDate As Date,ByVal QualificationSection As String,ByVal QualificationSectionCode As String,ByVal QualificationSectionSubCode As String)")

			' Clears the shared Filter first so that conditions from an earlier Fill or caller do
			' not also narrow this load.
			Me.Filter.Reset()
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			Me.Filter.Add("SubCustomerId", SubCustomerId)
			Me.Filter.Add("ProductId", ProductId)
			Me.Filter.Add("QualificationDate", QualificationDate)
			Me.Filter.Add("QualificationSection", QualificationSection)
			Me.Filter.Add("QualificationSectionCode", QualificationSectionCode)
			Me.Filter.Add("QualificationSectionSubCode", QualificationSectionSubCode)
			' The parameterless Fill performs the load, using the filter values just added.
			Me.Fill()
		End Sub
		''' <summary>
		''' Adds an existing item and returns Count - 1 after the add; for a collection that held 2
		''' items, the new item's index is 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As SubscriptionQualDetail) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionQualDetail)")

			MyBase.Add(CType(Item, BusinessObject))
			Return Me.Count - 1
		End Function
		''' <summary>
		''' Lets the base create and add a new item, then casts it to SubscriptionQualDetail for the
		''' caller.
		''' </summary>
		Public Overridable Shadows Function Add() As SubscriptionQualDetail
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return CType(MyBase.Add(), SubscriptionQualDetail)
		End Function
		Public Overridable Sub Remove(ByVal Item As SubscriptionQualDetail)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionQualDetail)")

			MyBase.Remove(CType(Item, BusinessObject))
		End Sub
#End Region

#Region "Schema and Property Descriptors"
        ''' <summary>
        ''' Builds the one schema for this collection; a non-empty strFullName or strItemCaption
        ''' replaces the default name (_List.FullName) or the default caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim newSchema As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Subscription Qual Detail"
            End If

            ' All column names set below belong to this table.
            newSchema.TableName = "SUB_QUAL_DETAIL"

            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' The four audit columns come first: AddedBy and ChangedBy are strings of at most 20
            ' characters, and AddedOn and ChangedOn are dates; of these, only AddedBy is marked
            ' required.
            Dim newProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With newProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            newSchema.Add(newProperty)

            Dim newDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With newDateProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(newDateProperty)

            Dim newChangedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With newChangedByProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            newSchema.Add(newChangedByProperty)

            Dim newChangedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With newChangedOnProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(newChangedOnProperty)

            ' ConcurrencyId is a Long from 0 to 999999999999, a twelve-digit maximum, and is not
            ' part of the key.
            Dim newConcurrencyIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            With newConcurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(newConcurrencyIdProperty)

            ' MasterCustomerId is key position 1, the first value that Fill adds to the filter.
            Dim newMasterCustomerIdProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With newMasterCustomerIdProperty
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The maximum length is not fixed in code: each time the schema is built, it reads
                ' the cached application parameter CUSTOMER_ID_LENGTH under "CUS" using a new
                ' BusinessContext, and the ParameterValue is converted implicitly to the MaxLength
                ' type.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            newSchema.Add(newMasterCustomerIdProperty)

            ' ProductId is key position 3 and has the same 0 to 999999999999 range as
            ' ConcurrencyId.
            Dim newProductIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            With newProductIdProperty
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(newProductIdProperty)

            ' QualificationBatch is an optional string of 0 to 10 characters outside the key, so
            ' Fill takes no value for it.
            Dim newQualificationBatchProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With newQualificationBatchProperty
                .Name = "QualificationBatch"
                .ColumnName = "QUALIFICATION_BATCH"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualification Batch"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BATCH_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            newSchema.Add(newQualificationBatchProperty)

            ' QualificationDate holds key position 4 but, unlike the other key properties, does
            ' not set IsRequired.
            Dim newQualificationDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With newQualificationDateProperty
                .Name = "QualificationDate"
                .ColumnName = "QUALIFICATION_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualification Date"
                .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(newQualificationDateProperty)

            ' SubCustomerId is key position 2 and is limited to 0 through 999.
            Dim newSubCustomerIdProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With newSubCustomerIdProperty
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            newSchema.Add(newSubCustomerIdProperty)

            ' The three code properties at key positions 5 to 7 are checked against lookups;
            ' QualificationSection uses SubQualificationSectionLookup with the fixed Type
            ' QUALIFICATION.
            Dim newQualificationSectionProperty As CodePropertyInfo = New CodePropertyInfo()
            With newQualificationSectionProperty
                .LookupType = LookupEnums.LookupConfigType.Milerel
                .LookupName = "SubQualificationSectionLookup"
                .Name = "QualificationSection"
                .ColumnName = "QUALIFICATION_SECTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Section"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 5
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "QUALIFICATION", False))
            End With
            newSchema.Add(newQualificationSectionProperty)

            ' QualificationSectionCode uses the same lookup as QualificationSection, but its Type
            ' parameter is QUALIFICATION_SECTION.
            Dim newQualificationSectionCodeProperty As CodePropertyInfo = New CodePropertyInfo()
            With newQualificationSectionCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Milerel
                .LookupName = "SubQualificationSectionLookup"
                .Name = "QualificationSectionCode"
                .ColumnName = "QUALIFICATION_SECTION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "QUESTION"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 6
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "QUALIFICATION_SECTION", False))
            End With
            newSchema.Add(newQualificationSectionCodeProperty)

            ' The response subcode uses the Application-level AppSubcodeLookup instead of the
            ' Milerel one.
            Dim newQualificationSectionSubCodeProperty As CodePropertyInfo = New CodePropertyInfo()
            With newQualificationSectionSubCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Application
                .LookupName = "AppSubcodeLookup"
                .Name = "QualificationSectionSubCode"
                .ColumnName = "QUALIFICATION_SECTION_SUBCODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "RESPONSE"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 7
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Two of these parameters give the names of other properties in this schema,
                ' QualificationSectionCode and QualificationSection, and carry True, while the
                ' fixed subsystem value SUB carries False.
                .Parameters.Add(New CodeParameter("Code", "QualificationSectionCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "QualificationSection", True))
            End With
            newSchema.Add(newQualificationSectionSubCodeProperty)

            ' The finished schema is added to Schemas each time this method runs.
            Me.Schemas.Add(newSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shadows the base's shared method so that binding code gets the properties of the
        ''' concrete item type, not of the declared SubscriptionQualDetail type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(SubscriptionQualDetail))
            ' FlattenHierarchy lets the search find a public shared PropertyDescriptors method
            ' that is declared on a base class of the resolved type.
            Dim mi As Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' When no such method exists, the standard TypeDescriptor reflection over the
                ' resolved type supplies the descriptors.
                Return TypeDescriptor.GetProperties(apiType)
            Else
                ' The method is shared, so it is called with no target instance and no arguments.
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

	End Class
End Namespace
