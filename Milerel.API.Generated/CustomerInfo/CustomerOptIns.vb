' Provides a typed collection of CustomerOptIn business objects on top of
' BusinessObjectCollection, mapped to the CUS_OPT_IN table. The overridden InitializeClass records
' the list and item types and resolves their runtime types through App. InitializeSchema then
' describes every column, code lookup and related list, and adds that description to Schemas. The
' public members mostly pass through to the base collection and cast the result to CustomerOptIns
' or CustomerOptIn. Find and FindAll search whatever Expand returns for the current filter, and
' Fill by key replaces the filter before loading. PropertyDescriptors resolves the runtime item
' type and asks it for its descriptors.
Imports Milerel.API.Core
Imports System.Data.SqlTypes
Imports System.Runtime.Serialization
Imports TIMSS.Shared
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.ComponentModel

Namespace CustomerInfo
    ''' <summary>
    ''' The class is Serializable, so it keeps the SerializationInfo/StreamingContext constructor
    ''' below for the base class to rebuild its state. The binding attributes let designers treat
    ''' the class as a bindable list.
    ''' </summary>
    <Serializable(), _
     Description("CustomerOptIns"), _
     Bindable(True), _
     ListBindable(True)> _
    Public Class CustomerOptIns
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by all instances. Every member below writes entry or exit lines to
        ''' it, some with the BusinessContext attached.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks>Used for:
        '''   Creating the top-level object. Eg. Customer
        '''</remarks>
        Public Sub New()
            ' The constructor body is empty, so all setup comes from the overrides below. Because
            ' the base constructor finishes before this body runs, instance state that those
            ' overrides need cannot be set here first.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Constructor with Context information
        ''' </summary>
        ''' <remarks>Uded for:
        '''   Creating the top-level object and passing in context information
        '''</remarks>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and organization-unit context goes straight to the base
            ' class. Nothing is validated or stored in this class.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks>Use for:
        '''   Creating a sub object. Eg. Customer.Addresses
        '''</remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' InitializeClass replaces Name with "CustomerOptIns" only when it is empty, so a
            ' non-empty name given here is kept.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Serialization constructor
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The base class restores the serialized state. This type adds no fields of its own to
            ' write or read.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Initialize the state of the collection object
        ''' </summary>
        ''' <remarks>DO NOT DELETE.  Called by the constructor of the base class</remarks>
        Protected Overrides Sub InitializeClass()
            ' Sets the default name and the four type fields that the base class and
            ' InitializeSchema rely on. InitializeSchema falls back to _List.FullName, so it
            ' depends on _List having been assigned here beforehand.
            _logger.Debug("Entering InitializeClass()")
            ' Name.Length is read directly, so Name must already be a String object when this
            ' runs.
            If Name.Length = 0 Then Name = "CustomerOptIns"

            'Milerel Specific
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item hold the declared collection and item types. _ListType and _ItemType
            ' hold whatever concrete types App.GetAPITypeForInterface maps them to, and those may
            ' differ from the declared types.
            _List = GetType(CustomerOptIns)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerOptIn)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region " Item "
        ''' <summary>
        ''' Return a specific object from the collection
        ''' </summary>
        ''' <remarks>
        ''' Usage:
        ''' Dim item As <<ContractName>> = collection.Item(3)
        ''' </remarks>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerOptIn
            Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing. With three
                ' items, indexes 0, 1 and 2 return objects, and 3 or -1 return Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base indexer returns a general business object, and it is converted to
                    ' CustomerOptIn on return.
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region
#Region " Find "
        ''' <summary>
        ''' Return the first item in the collection based on predicate unless
        ''' the local cache is expanded, in which case, all the db recrods are searched
        ''' </summary>
        ''' <remarks>
        ''' Usage:
        ''' <code>
        ''' Dim a As collection.Find(Function(c As Contract) c.Name = "test")
        ''' </code>
        ''' </remarks>
        Public Shadows Function Find(Match As Predicate(Of CustomerOptIn)) As CustomerOptIn
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerOptIn))")
            ' A null predicate is rejected before Expand is called, so no loading happens for an
            ' invalid call.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand returns the collection for the current filter. Each element is cast to
            ' CustomerOptIn, and the predicate runs lazily until the first match. If nothing
            ' matches, the result is Nothing, because FirstOrDefault gives the default for a
            ' reference type.
            Return Me.Expand().Select(Of CustomerOptIn)(Function(obj As BusinessObject) CType(obj, CustomerOptIn)).Where(Function(p As CustomerOptIn) Match(p)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Return all the items in the collection based on predicate unless
        ''' the local cache is expanded, in which case, all the db recrods are searched
        ''' </summary>
        ''' <remarks>
        ''' Usage:
        ''' <code>
        '''   Dim a As collection.FindAll(Function(c As Contract) c.Name = "test")
        ''' </code>
        ''' </remarks>
        Public Shadows Function FindAll(Match As Predicate(Of CustomerOptIn)) As List(Of CustomerOptIn)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerOptIn))")
            ' The same null check as Find runs before any data is expanded.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' ToList runs the predicate over every expanded item. It returns an empty list, never
            ' Nothing, when no item matches.
            Return Me.Expand.Select(Of CustomerOptIn)(Function(obj As BusinessObject) CType(obj, CustomerOptIn)).Where(Function(p As CustomerOptIn) Match(p)).ToList
        End Function
#End Region
#Region " Expand "

        ''' <summary>
        ''' Expand, based on the current filter
        ''' </summary>
        ''' <returns>List of <<Item>> objects</returns>
        ''' <remarks>
        '''   Expand will perform a Fill, but only returns an IList of
        '''   <<Item>> objects. Use Expand when you do not need to
        '''   update the items
        '''</remarks>
        Public Shadows Function Expand() As CustomerOptIns
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is cast with CType, so callers get this type's typed Item, Find and
            ' Add members. A base result of an unrelated type would throw InvalidCastException
            ' here.
            Return CType(MyBase.Expand(), CustomerOptIns)
        End Function

        '''<summary>
        ''' Expands, based on the filter provided
        ''' Replaces the filter with the new filter if provided
        '''</summary>
        '''<remarks>
        ''' Usage:
        ''' Customer.Contracts.Expand(New Filter)
        ''' <example>
        ''' Dim newfilter As New Filter
        ''' newfilter.Add(New PropertyCriteria("PaymentsYTD", Criteria.GreaterThan, 50000))
        ''' customer.Expand(newfilter)
        ''' </example>
        ''' </remarks>
        ''' <returns>IList collection of <<Item>> </returns>
        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerOptIns
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The new filter is passed to the base class, which replaces the current filter with
            ' it, and the typed cast matches the parameterless overload.
            Return CType(MyBase.Expand(newFilter), CustomerOptIns)
        End Function

        ''' <summary>
        ''' Expands, based on the filter provided
        ''' Offers an option to replace or append the filter to the current filter
        ''' </summary>
        ''' <returns>IList collection of <<Item>> </returns>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerOptIns
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag goes through unchanged. Per the summary, True adds newFilter to the
            ' current criteria and False replaces them. The result is cast the same way as the
            ' other overloads.
            Return CType(MyBase.Expand(newFilter, append), CustomerOptIns)
        End Function

#End Region
#Region " Fill "

        ''' <summary>
        ''' Fill the collection based on Primary Key
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal CustomerOptInId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerOptInId As Long)")
            ' The filter is cleared first so that only the key criterion applies. Without the
            ' reset, earlier criteria would stay in the filter together with the key.
            filter.Reset()
            ' The key is stored as text, so 42 becomes "42". The criterion is named by the
            ' property name CustomerOptInId, not by the column CUS_OPT_IN_ID.
            filter.Add("CustomerOptInId", CStr(CustomerOptInId))
            ' The parameterless base Fill loads the collection using the filter that was just
            ' built.
            Fill()
        End Sub
#End Region
#Region " Add "
        ''' <summary>
        ''' Add an object to the collection
        ''' </summary>
        ''' <param name="Item"><<Item>> object</param>
        ''' <returns>Index of the object in the collection</returns>
        ''' <remarks></remarks>
        Public Overridable Shadows Function Add(ByVal Item As CustomerOptIn) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerOptIn)")
            ' The item is widened to BusinessObject so that the base Add overload taking an
            ' existing object is chosen, not the one that creates a new item.
            MyBase.Add(CType(Item, BusinessObject))
            ' The returned index is Count - 1 after the add. With two items already present, Count
            ' becomes 3 and the method returns 2.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Add a new <<Item>> object to the collection
        ''' </summary>
        ''' <returns>The newly created <<Item>> object</returns>
        ''' <remarks></remarks>
        Public Overridable Shadows Function Add() As CustomerOptIn
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add() creates the new item and places it in the collection. It is cast to
            ' CustomerOptIn for the caller, so its runtime type must be compatible with
            ' CustomerOptIn.
            Return CType(MyBase.Add(), CustomerOptIn)
        End Function

#End Region
#Region " Remove "
        ''' <summary>
        ''' Remove an object from the collection
        ''' </summary>
        ''' <param name="Item"><<Item>> object</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerOptIn)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerOptIn)")
            ' The item is widened so that the base Remove overload for business objects receives
            ' it.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub
#End Region

#Region " InitializeSchema "
        ''' <summary>
        ''' Initializes the schema for the collection object
        ''' </summary>
        ''' <remarks>DO NOT DELETE.  Called by the constructor of the base class</remarks>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds one Schema for CUS_OPT_IN and registers it in Schemas. Callers can override
            ' the schema name and the item caption with the optional arguments. Each property
            ' below sets its column, .NET type, caption, lookup type reference and limits.
            _logger.Debug("Entering InitializeSchema")

            ' Create a new <<Item>> schema object
            Dim tmpSchema As New Schema

            ' Initialize the collection schema properties
            If Not [String].IsNullOrEmpty(strFullName) Then
                ' A non-empty strFullName wins. Otherwise the name comes from the declared list
                ' type set in InitializeClass.
                tmpSchema.Name = strFullName 'custom path usese file name
            Else
                tmpSchema.Name = _List.FullName 'default is to use interface full name
            End If
            If Not [String].IsNullOrEmpty(strItemCaption) Then
                ' A non-empty strItemCaption wins. Otherwise the fixed caption "Customer Opt In"
                ' is used.
                tmpSchema.ItemCaption = strItemCaption
            Else
                tmpSchema.ItemCaption = "Customer Opt In"
            End If
            ' All column names below belong to this table, and the schema marks it as a table
            ' rather than another kind of database object.
            tmpSchema.TableName = "CUS_OPT_IN"
            tmpSchema.UsePrimarySearchGroup = True
            tmpSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

#Region " Property Definitions "
            ' CustomerOptInId is the only property with a KeyPosition, so it is the sole key.
            ' Fill(Long) filters on this property.
            Dim propCustomerOptInId As New LongValuePropertyInfo
            With propCustomerOptInId
                .Name = "CustomerOptInId"
                .ColumnName = "CUS_OPT_IN_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Opt-In Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                ' The key cannot be changed once a record exists. The customer and organization
                ' identifiers below set the same OnUpdate flag.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .PropertySequenceNumber = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' Numeric limits are written as strings and converted with CType. The range allows
                ' 0 through 999999999999, which is at most twelve digits.
                .MinValue = CType("0", Long)
                .MaxValue = CType("999999999999", Long)
            End With
            tmpSchema.Add(propCustomerOptInId)

            ' MasterCustomerId is the customer identifier that both relationships at the end of
            ' the schema match on.
            Dim propMasterCustomerId As New StringValuePropertyInfo
            With propMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                ' The maximum length is not fixed. It is read from the cached application
                ' parameter CUS/CUSTOMER_ID_LENGTH, using a fresh BusinessContext, each time this
                ' schema is built. CInt requires that parameter to hold an integer string, or
                ' schema initialization throws.
                .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            tmpSchema.Add(propMasterCustomerId)

            ' SubCustomerId is required, defaults to 0 and is limited to 0 through 999. Together
            ' with MasterCustomerId it links this row to a customer and to that customer's
            ' address.
            Dim propSubCustomerId As New IntegerValuePropertyInfo
            With propSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = CType("0", Integer)
                .MinValue = CType("0", Integer)
                .MaxValue = CType("999", Integer)
            End With
            tmpSchema.Add(propSubCustomerId)

            ' OrganizationId and OrganizationUnitId below are both required, read-only on update
            ' and at most 8 characters long.
            Dim propOrganizationId As New StringValuePropertyInfo
            With propOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("8", Integer)
            End With
            tmpSchema.Add(propOrganizationId)

            Dim propOrganizationUnitId As New StringValuePropertyInfo
            With propOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("8", Integer)
            End With
            tmpSchema.Add(propOrganizationUnitId)

            ' ProductId is optional. It uses the same twelve-digit numeric range as the other
            ' identifiers.
            Dim propProductId As New LongValuePropertyInfo
            With propProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .PropertySequenceNumber = 9
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType("0", Long)
                .MaxValue = CType("999999999999", Long)
            End With
            tmpSchema.Add(propProductId)

            ' OptionDescription is required and may hold up to 500 characters.
            Dim propOptionDescription As New StringValuePropertyInfo
            With propOptionDescription
                .Name = "OptionDescription"
                .ColumnName = "OPTION_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 10
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("500", Integer)
            End With
            tmpSchema.Add(propOptionDescription)

            ' OptedInFlag is a Boolean that is not required. Its type reference is YES_NO.
            Dim propOptedInFlag As New BooleanValuePropertyInfo
            With propOptedInFlag
                .Name = "OptedInFlag"
                .ColumnName = "OPTED_IN_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Opted-In"
                .IsValueType = True
                .PropertySequenceNumber = 13
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propOptedInFlag)

            ' The three opt-in dates below have no default and are not required. Their sequence
            ' numbers (11, 14, 12) do not follow the order in which they are declared.
            Dim propOptedInDate As New DateValuePropertyInfo
            With propOptedInDate
                .Name = "OptedInDate"
                .ColumnName = "OPTED_IN_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Opted In Date"
                .IsValueType = True
                .PropertySequenceNumber = 11
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propOptedInDate)

            Dim propOptInExpirationDate As New DateValuePropertyInfo
            With propOptInExpirationDate
                .Name = "OptInExpirationDate"
                .ColumnName = "OPT_IN_EXPIRATION_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exp"
                .IsValueType = True
                .PropertySequenceNumber = 14
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propOptInExpirationDate)

            Dim propOptedOutDate As New DateValuePropertyInfo
            With propOptedOutDate
                .Name = "OptedOutDate"
                .ColumnName = "OPTED_OUT_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Opted Out Date"
                .IsValueType = True
                .PropertySequenceNumber = 12
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propOptedOutDate)

            ' PreferredCommunicationMethodCode is a plain string of at most 24 characters with no
            ' lookup. It is the only column-mapped property here that sets no
            ' PropertySequenceNumber.
            Dim propPreferredCommunicationMethodCode As New StringValuePropertyInfo
            With propPreferredCommunicationMethodCode
                .Name = "PreferredCommunicationMethodCode"
                .ColumnName = "PREFERRED_COMMUNICATION_METHOD_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Communication Method"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("24", Integer)
            End With
            tmpSchema.Add(propPreferredCommunicationMethodCode)

            ' The name and caption are used exactly as written. Renaming them would change the
            ' property name that callers and filters refer to.
            Dim propPreferredCommunicatinSeq As New LongValuePropertyInfo
            With propPreferredCommunicatinSeq
                .Name = "PreferredCommunicatinSeq"
                .ColumnName = "PREFERRED_COMMUNICATION_SEQ"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Preferred Communicatin Seq"
                .IsValueType = True
                .PropertySequenceNumber = 19
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType("0", Long)
                .MaxValue = CType("999999999999", Long)
            End With
            tmpSchema.Add(propPreferredCommunicatinSeq)

            ' PreferredAddressId is the source side of the CustomerAddress relationship below,
            ' where it is matched to CustomerAddressId.
            Dim propPreferredAddressId As New LongValuePropertyInfo
            With propPreferredAddressId
                .Name = "PreferredAddressId"
                .ColumnName = "PREFERRED_ADDRESS_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address Id"
                .IsValueType = True
                .PropertySequenceNumber = 21
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType("0", Long)
                .MaxValue = CType("999999999999", Long)
            End With
            tmpSchema.Add(propPreferredAddressId)

            ' PreferredAddressTypeCode sets no MinLength or MaxLength, unlike the other string
            ' columns.
            Dim propPreferredAddressTypeCode As New StringValuePropertyInfo
            With propPreferredAddressTypeCode
                .Name = "PreferredAddressTypeCode"
                .ColumnName = "PREFERRED_ADDRESS_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Preferred Address Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propPreferredAddressTypeCode)

            Dim propComments As New StringValuePropertyInfo
            With propComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .PropertySequenceNumber = 23
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("255", Integer)
            End With
            tmpSchema.Add(propComments)

            ' AddedBy is required and at most 20 characters, the same limit as ChangedBy.
            Dim propAddedBy As New StringValuePropertyInfo
            With propAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 24
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("20", Integer)
            End With
            tmpSchema.Add(propAddedBy)

            Dim propAddedOn As New DateValuePropertyInfo
            With propAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 25
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' App.ServerDateTime is read when this schema is built, so the default holds that
                ' moment's value rather than being re-read for each new record.
                .DefaultValue = App.ServerDateTime
            End With
            tmpSchema.Add(propAddedOn)

            ' ChangedBy and ChangedOn are not required, so a record that has never been modified
            ' can leave them empty.
            Dim propChangedBy As New StringValuePropertyInfo
            With propChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .PropertySequenceNumber = 26
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = CType("0", Integer)
                .MaxLength = CType("20", Integer)
            End With
            tmpSchema.Add(propChangedBy)

            Dim propChangedOn As New DateValuePropertyInfo
            With propChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .PropertySequenceNumber = 27
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propChangedOn)

            ' ConcurrencyId is required and defaults to 0. Unlike the identifiers, its range also
            ' allows negative values, down to -999999999999.
            Dim propConcurrencyId As New LongValuePropertyInfo
            With propConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 28
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = CType("-999999999999", Long)
                .MaxValue = CType("999999999999", Long)
            End With
            tmpSchema.Add(propConcurrencyId)

            ' Code properties take their allowed values from the named lookup, narrowed by the
            ' fixed Subsystem and Type parameters. Here that is MKT/OPTION_TYPE.
            Dim propOptionTypeCode As New CodePropertyInfo
            With propOptionTypeCode
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppCodeLookup"
                .Name = "OptionTypeCode"
                .ColumnName = "OPTION_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Option Type"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 6
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(CType(New CodeParameter("Subsystem", "MKT", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "OPTION_TYPE", False), ICodeParameter))
            End With
            tmpSchema.Add(propOptionTypeCode)

            ' OptionShortName is required and cannot change on update. Its codes come from
            ' CUS/OPT_IN_INTEREST_AREA.
            Dim propOptionShortName As New CodePropertyInfo
            With propOptionShortName
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppCodeLookup"
                .Name = "OptionShortName"
                .ColumnName = "OPTION_SHORT_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Option Short Name"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 29
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(CType(New CodeParameter("Subsystem", "CUS", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "OPT_IN_INTEREST_AREA", False), ICodeParameter))
            End With
            tmpSchema.Add(propOptionShortName)

            ' OptionShortSubName uses AppSubcodeLookup instead of AppCodeLookup. It is optional
            ' and cannot change on update.
            Dim propOptionShortSubName As New CodePropertyInfo
            With propOptionShortSubName
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppSubcodeLookup"
                .Name = "OptionShortSubName"
                .ColumnName = "OPTION_SHORT_SUBNAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Option Short SubName"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 30
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The third argument is True only here, where the value is the name of the
                ' OptionShortName property rather than a fixed code. This places that property's
                ' value in the subcode lookup's Code parameter.
                .Parameters.Add(CType(New CodeParameter("Code", "OptionShortName", True), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Subsystem", "CUS", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "OPT_IN_INTEREST_AREA", False), ICodeParameter))
            End With
            tmpSchema.Add(propOptionShortSubName)

            ' OptOutReasonCode is optional and is looked up under CUS/OPT_OUT_REASON.
            Dim propOptOutReasonCode As New CodePropertyInfo
            With propOptOutReasonCode
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppCodeLookup"
                .Name = "OptOutReasonCode"
                .ColumnName = "OPT_OUT_REASON_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Opted-Out Reason"
                .IsValueType = True
                .PropertySequenceNumber = 15
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(CType(New CodeParameter("Subsystem", "CUS", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "OPT_OUT_REASON", False), ICodeParameter))
            End With
            tmpSchema.Add(propOptOutReasonCode)

            ' CommunicationChoiceCode is looked up under MKT/COMMUNICATION_CHOICE, the only code
            ' besides OptionTypeCode that uses the MKT subsystem.
            Dim propCommunicationChoiceCode As New CodePropertyInfo
            With propCommunicationChoiceCode
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppCodeLookup"
                .Name = "CommunicationChoiceCode"
                .ColumnName = "COMMUNICATION_CHOICE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Use Option Communication Method"
                .IsValueType = True
                .PropertySequenceNumber = 16
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(CType(New CodeParameter("Subsystem", "MKT", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "COMMUNICATION_CHOICE", False), ICodeParameter))
            End With
            tmpSchema.Add(propCommunicationChoiceCode)

            ' EmailFaxUseCode is looked up under CUS/EMAIL_FAX_USE.
            Dim propEmailFaxUseCode As New CodePropertyInfo
            With propEmailFaxUseCode
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppCodeLookup"
                .Name = "EmailFaxUseCode"
                .ColumnName = "EMAIL_FAX_USE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Email Or Fax"
                .IsValueType = True
                .PropertySequenceNumber = 18
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(CType(New CodeParameter("Subsystem", "CUS", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "EMAIL_FAX_USE", False), ICodeParameter))
            End With
            tmpSchema.Add(propEmailFaxUseCode)

            ' AddressUseCode is looked up under ADR/ADDRESS_USE, the only lookup here that uses
            ' the ADR subsystem.
            Dim propAddressUseCode As New CodePropertyInfo
            With propAddressUseCode
                .LookupType = LookupEnums.LookupConfigType.CodeGeneral
                .LookupName = "AppCodeLookup"
                .Name = "AddressUseCode"
                .ColumnName = "ADDRESS_USE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Address to Use"
                .IsValueType = True
                .PropertySequenceNumber = 20
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(CType(New CodeParameter("Subsystem", "ADR", False), ICodeParameter))
                .Parameters.Add(CType(New CodeParameter("Type", "ADDRESS_USE", False), ICodeParameter))
            End With
            tmpSchema.Add(propAddressUseCode)

            ' DeliveryMethodCode and DeliveryMethodCodeList set no ColumnName. They are therefore
            ' the only value properties here with no mapping to a CUS_OPT_IN column.
            Dim propDeliveryMethodCode As New StringValuePropertyInfo
            With propDeliveryMethodCode
                .Name = "DeliveryMethodCode"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Delivery Method Code"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propDeliveryMethodCode)

            Dim propDeliveryMethodCodeList As New ObjectValuePropertyInfo
            With propDeliveryMethodCodeList
                .Name = "DeliveryMethodCodeList"
                ' The list property holds an ICodeItemList object rather than a scalar value, and
                ' its caption is used as written.
                .Type = GetType(ICodeItemList)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Deleivery Method Code List"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            tmpSchema.Add(propDeliveryMethodCodeList)

            ' This relationship links at most one CustomerAddress (MinOccurs 0, MaxOccurs 1)
            ' through the CustomerAddresses collection. It matches on SubCustomerId,
            ' PreferredAddressId to CustomerAddressId, and MasterCustomerId, and each pair copies
            ' its value. For example, a row with master id M, sub id 0 and preferred address 17
            ' relates to the address whose CustomerAddressId is 17 under M/0.
            Dim propCustomerAddress As New ListPropertyInfo
            With propCustomerAddress
                .Name = "CustomerAddress"
                .Type = GetType(CustomerAddress)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "CustomerAddress"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerAddresses)
                .Relationship.MinOccurs = "0"
                .Relationship.MaxOccurs = "1"
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("PreferredAddressId", "CustomerAddressId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            tmpSchema.Add(propCustomerAddress)

            ' This relationship links at most one Customer through Customers by the master and sub
            ' customer ids, copying both values. It is cascading like the address relationship.
            Dim propCustomerInfo As New ListPropertyInfo
            With propCustomerInfo
                .Name = "CustomerInfo"
                .Type = GetType(Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "CustomerInfo"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = "0"
                .Relationship.MaxOccurs = "1"
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            tmpSchema.Add(propCustomerInfo)
#End Region

            ' Add the schema to the collection
            Schemas.Add(tmpSchema)
            ' Schemas.Add above registers the finished description. Properties added to tmpSchema
            ' after that call would still be part of the same schema object.
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region
#Region " PropertyDescriptors "
        ''' <summary>
        ''' Used to get the dynamic property discriptors for the Contract API object
        ''' </summary>
        ''' <returns>A collection of PropertyDescriptors for the component</returns>
        ''' <remarks></remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Descriptors come from the runtime type mapped to the CustomerOptIn interface, not
            ' from the interface itself, so they reflect the concrete class that App supplies.
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerOptIn))
            ' FlattenHierarchy lets GetMethod find a public static PropertyDescriptors declared on
            ' a base class of that type. Reflection throws AmbiguousMatchException if more than
            ' one such overload is visible.
            Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' If the type has no such method, the standard TypeDescriptor view of the type's
                ' properties is returned instead.
                Return TypeDescriptor.GetProperties(type)
            Else
                ' The method is invoked as static (no target) with no arguments. Its result must
                ' be a PropertyDescriptorCollection, or the cast throws.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class
End Namespace
