' Defines a bindable, serializable collection of CustomerAddressHistory items that sits on the
' platform BusinessObjectCollection and describes the CUS_ADDRESS_HISTORY table to it.
' InitializeClass records the interface and API types for the list and its items. InitializeSchema
' later falls back to the list type's full name as the schema name, so the class setup must
' already be in place when the schema is built. The schema maps most properties to columns with a
' caption, type, length or numeric range, makes the history ID the only key, and links child
' application event details through that ID. The typed Find, FindAll, Expand, Fill, Add and Remove
' members wrap the base calls, cast results to the address history types and write a debug line on
' entry.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports TIMSS.Enumerations
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
	'*****************************************************************************
	'*
	'*	<summary>
	'*	Purpose:        Data binding/collection class for CustomerAddressHistory business 
	'*
	'* ****************************************************************************
	''' <remarks>Address History Collection</remarks>
	<Serializable()> _
	<System.ComponentModel.Description("CustomerAddressHistories")> _
	<System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
	Public Class CustomerAddressHistories
		Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this collection, and it is created once when
        ''' the class is first used. The debug lines in the members below go to it; most of them
        ''' include the instance's BusinessContext, but the InitializeClass and InitializeSchema
        ''' lines do not.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless constructor, needed by code that creates the collection by type (data
        ''' binding, the platform's type mapping). Everything is left to the base constructor, which
        ''' decides when InitializeClass and InitializeSchema run.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Builds the collection for a given user, organization and organization unit; the three
        ''' identifiers go to the base class unchanged and are not checked here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds the collection as a named child of another business object. A non-empty Name
        ''' passed here survives InitializeClass, which only fills in the default name when Name is
        ''' empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.new(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization constructor required by the Serializable pattern; the serialized state
        ''' is restored by the base class from info and context.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Class setup hook called by the base class. It fixes the namespace and the four type
        ''' fields that the rest of this class and the base rely on; InitializeSchema reads _List,
        ''' so this must run before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Keeps a caller-supplied name and only falls back to the class name when none was
            ' given. For example, a collection created with Name "History" keeps that name, while
            ' one created with the parameterless constructor becomes "CustomerAddressHistories".
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerAddressHistories"
            End If
            ' Places the collection in the CustomerInfo namespace of the platform's namespace
            ' enumeration.
            Me.MilerelNamespace = NamespaceEnum.CustomerInfo
            ' _List holds the type this collection is declared as, and InitializeSchema uses its
            ' FullName as the default schema name.
            _List = GetType(CustomerAddressHistories)
            ' Asks the application object for the concrete API type registered for the list type;
            ' the base class can then work with that mapped type rather than the declared one.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' _Item is the declared item type. _ItemType is its mapped API type, resolved the same
            ' way as the list type above.
            _Item = GetType(CustomerAddressHistory)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        '''   Holds  address history records Collection
        ''' </summary>
        ''' <param name="nIndex">index to retrieve the collection item</param>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAddressHistory
            Get
                ' Bounds check on the index. Because And is used instead of AndAlso, both
                ' comparisons are always evaluated; that costs nothing here since both are plain
                ' integer tests. With Count = 3, indexes 0 to 2 pass, while -1 and 3 fail.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base item is cast to the address history type, so an element of another
                    ' type in the list would raise an InvalidCastException here.
                    Return CType(MyBase.Item(nIndex), CustomerAddressHistory)
                Else
                    ' An out-of-range index gives Nothing instead of an exception, so callers must
                    ' test for Nothing. For example, Item(5) on a three-element collection returns
                    ' Nothing.
                    Return Nothing
                End If
            End Get
        End Property

#Region "CustomerAddressHistories Find method"
        '*****************************************************************************
        '*
        '*	<summary>
        '*	Purpose:        This method retrieves the CustomerAddressHistory object that 
        '*	                matches the passed in predicate
        '*
        '*	Params:         Match - a predicate to match objects on
        '*
        '*	Returns:        the matching CustomerAddressHistory object
        '*
        '* ****************************************************************************
        ''' <param name="Match"></param>
        ''' <remarks></remarks>
        Overloads Function Find(ByVal Match As Predicate(Of CustomerAddressHistory)) As CustomerAddressHistory

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAddressHistory))")
            ' The null check runs before Expand is called, so a missing predicate throws
            ' ArgumentNullException without touching the collection's contents.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            Else
                ' The search runs over whatever Expand returns, not over the items already held.
                ' Each element is cast to CustomerAddressHistory and the predicate is applied in
                ' order. FirstOrDefault stops at the first match and returns Nothing when no
                ' element matches. For example, with items whose IDs are 4, 7 and 9 and a
                ' predicate testing for 7, the predicate is called twice and the second item is
                ' returned.
                Return (From obj As BusinessObject In Expand() Select history = CType(obj, CustomerAddressHistory) Where Match(history)).FirstOrDefault()
            End If
        End Function
#End Region

#Region "CustomerAddressHistories FindAll method"
        '*****************************************************************************
        '*
        '*	<summary>
        '*	Purpose:        This method returns a list of CustomerAddressHistory objects based on 
        '*	                the passed in predicate
        '*
        '*	Params:         Match - a predicate to match objects on
        '*
        '*	Returns:        A list of CustomerAddressHistory object
        '*
        '* ****************************************************************************
        ''' <param name="Match"></param>
        ''' <remarks></remarks>
        Overloads Function FindAll(ByVal Match As Predicate(Of CustomerAddressHistory)) As List(Of CustomerAddressHistory)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAddressHistory))")
            ' Same guard as in Find: a null predicate throws before any expansion happens.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            Else
                ' Runs the same query as Find but collects every match into a new List. When
                ' nothing matches the list is empty, never Nothing, so callers can use Count
                ' directly. Changing that list does not add items to or remove them from this
                ' collection.
                Return (From obj As BusinessObject In Expand() Select history = CType(obj, CustomerAddressHistory) Where Match(history)).ToList()
            End If
        End Function
#End Region

        ''' <summary>
        '''   Load all the existing CustomerAddress History records
        ''' </summary>
        Shadows Function Expand() As CustomerAddressHistories

            ' Shadows hides every inherited Expand overload by name. Calls made through a
            ' reference typed as this class reach these typed versions, while calls through a
            ' BusinessObjectCollection reference still reach the base methods.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is cast to this collection type so that callers such as Find and
            ' FindAll can use it without their own casts. A base result of another type would
            ' raise an InvalidCastException here.
            Return CType(MyBase.Expand(), CustomerAddressHistories)
        End Function
        ''' <param name="newFilter"><seealso cref="Filter"></seealso></param>
        ''' <remarks></remarks>
        Shadows Function Expand(ByVal newFilter As Filter) As CustomerAddressHistories

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Typed version of the filtered expansion. The filter object is passed through to the
            ' base method unchanged.
            Return CType(MyBase.Expand(newFilter), CustomerAddressHistories)
        End Function
        ''' <param name="newFilter"><seealso cref="Filter"></seealso></param>
        ''' <remarks>platform method overridden to give the correct return type for Expand</remarks>
        Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerAddressHistories

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Typed version of the filtered expansion with the append flag. Both arguments go to
            ' the base method unchanged, and the result is cast as in the other overloads.
            Return CType(MyBase.Expand(newFilter, append), CustomerAddressHistories)
        End Function
        ''' <param name="CustomerAddressHistoryId">The Unique Address History ID for an Address History record</param>
        ''' <remarks>The collection is filled based on the Address History Id of an Address History record</remarks>
        Overridable Overloads Sub Fill(ByVal CustomerAddressHistoryId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerAddressHistoryId As Long)")

            ' Clears any conditions left on the filter by earlier calls. Without this, the new ID
            ' condition would be combined with older ones, and the fill could return fewer rows
            ' than expected.
            Me.Filter.Reset()
            ' Adds one condition on the schema property CustomerAddressHistoryId, the only key
            ' defined in InitializeSchema. For example, Fill(125) leaves a filter holding just
            ' CustomerAddressHistoryId = 125.
            Me.Filter.Add("CustomerAddressHistoryId", CustomerAddressHistoryId)

            ' The parameterless Fill inherited from the base class loads the collection using the
            ' filter prepared above; the reset and the add must both come before this call.
            Me.Fill()

        End Sub
        ''' <summary>
        '''   This method adds an existing Customer Address history record to the CustomerAddressHistories collection
        ''' </summary>
        ''' <param name="Item">CustomerAddressHistory Business object</param>
        Overridable Overloads Function Add(ByVal Item As CustomerAddressHistory) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAddressHistory)")

            ' The base Add is called with the typed item, so only CustomerAddressHistory instances
            ' can be added through this overload.
            MyBase.Add(Item)
            ' The returned position is the count after the add minus one. For example, adding to a
            ' collection that held two items returns 2.
            Return MyBase.Count - 1

        End Function
        ''' <summary>
        '''          Adds a Customer Address History record to the CustomerAddressHistories Collection
        ''' </summary>
        Overridable Overloads Function Add() As CustomerAddressHistory
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base class creates and adds the new item. The cast assumes the base builds an
            ' object of the mapped item type recorded in InitializeClass.
            Return CType(MyBase.Add(), CustomerAddressHistory)
        End Function
        ''' <summary>
        '''   Removes the CustomerAddressHistory record from CustomerAddressHistories Collection
        ''' </summary>
        ''' <param name="Item">AddressHistory business object</param>
        ''' <remarks></remarks>
        Overridable Overloads Sub Remove(ByVal Item As CustomerAddressHistory)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAddressHistory)")
            ' The typed Remove passes the item on to the base class without checking that it is in
            ' the collection.
            MyBase.Remove(Item)

        End Sub
        ''' <param name="strFullName">A (case sensitive) string containing the full name of the collection, preferably the interface name</param>
        ''' <param name="strItemCaption">A (case sensitive) string containing the item caption for the collection objects</param>
        ''' <remarks>Builds the schema of the collection with its field types, captions and lengths</remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds the schema for the table in a fixed order: header settings first, then one
            ' property description per field, then child relationships, and finally the finished
            ' schema is registered with the base. Each call creates and adds a new Schema object.
            _logger.Debug("Entering InitializeSchema")

            Dim m_Schema As Schema

            ' A new schema is built locally on each call and only added to MyBase.Schemas at the
            ' end, so the base never sees a half-built schema from this method.
            m_Schema = New Schema

            ' An explicit name wins. Otherwise the declared list type's full name is used, which
            ' needs _List to have been set by InitializeClass; if _List were still Nothing,
            ' reading FullName would raise a NullReferenceException.
            If Not String.IsNullOrEmpty(strFullName) Then
                m_Schema.Name = strFullName
            Else
                m_Schema.Name = _List.FullName
            End If

            ' The item caption follows the same rule: use the argument when it is not empty,
            ' otherwise use the fixed caption "Customer Address History".
            If Not String.IsNullOrEmpty(strItemCaption) Then
                m_Schema.ItemCaption = strItemCaption
            Else
                m_Schema.ItemCaption = "Customer Address History"
            End If

            ' The schema points at the CUS_ADDRESS_HISTORY table, and each property's ColumnName
            ' below names a column in it.
            m_Schema.TableName = "CUS_ADDRESS_HISTORY"
            ' Turns on the primary search group and declares that the database object is a table
            ' rather than another kind of database object.
            m_Schema.UsePrimarySearchGroup = True
            m_Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Key column description. It is auto-numbered, but IsNumberGeneratedUpfront is False,
            ' so the schema does not ask for the number to be produced before the row is saved.
            ' KeyPosition 1 appears on this property alone, so this is a single-column key.
            Dim objCustomerAddressHistoryId As New LongValuePropertyInfo
            With objCustomerAddressHistoryId
                .Name = "CustomerAddressHistoryId"
                .ColumnName = "CUS_ADDRESS_HISTORY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address History ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' Allowed values run from 0 to 999999999999. The same range is set on
                ' CustomerAddressId and ConcurrencyId, so a value of 1000000000000 is outside the
                ' range for all three.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            m_Schema.Add(objCustomerAddressHistoryId)

            ' Required customer identifier, stored as a non-Unicode string in MASTER_CUSTOMER_ID.
            ' Its maximum length is not fixed in code; it is read from the application parameters
            ' instead.
            Dim objMasterCustomerId As New StringValuePropertyInfo
            With objMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The maximum length comes from the cached application parameter
                ' CUSTOMER_ID_LENGTH in the CUS subsystem, read through a new BusinessContext on
                ' every call. Changing that parameter therefore changes this limit without
                ' changing the code. ParameterValue is assigned without an explicit conversion,
                ' which Option Strict Off allows.
                .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            m_Schema.Add(objMasterCustomerId)

            ' Sub ID is a required 32-bit integer limited to 0 through 999. For example, 1000 is
            ' outside the range, and so is -1.
            Dim objSubCustomerId As New IntegerValuePropertyInfo
            With objSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            m_Schema.Add(objSubCustomerId)

            ' Address ID of the customer address that the history row refers to. It is required
            ' and uses the same 0 to 999999999999 range as the key.
            Dim objCustomerAddressId As New LongValuePropertyInfo
            With objCustomerAddressId
                .Name = "CustomerAddressId"
                .ColumnName = "CUS_ADDRESS_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            m_Schema.Add(objCustomerAddressId)

            ' The four NewAddress lines all use TypeRef ADDRESS_LINE and an 80-character maximum,
            ' and none is marked required. The OldAddress lines further down mirror them.
            Dim objNewAddress1 As New StringValuePropertyInfo
            With objNewAddress1
                .Name = "NewAddress1"
                .ColumnName = "NEW_ADDRESS_1"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Address 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewAddress1)

            Dim objNewAddress2 As New StringValuePropertyInfo
            With objNewAddress2
                .Name = "NewAddress2"
                .ColumnName = "NEW_ADDRESS_2"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Address 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewAddress2)

            Dim objNewAddress3 As New StringValuePropertyInfo
            With objNewAddress3
                .Name = "NewAddress3"
                .ColumnName = "NEW_ADDRESS_3"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Address 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewAddress3)

            Dim objNewAddress4 As New StringValuePropertyInfo
            With objNewAddress4
                .Name = "NewAddress4"
                .ColumnName = "NEW_ADDRESS_4"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Address 4"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewAddress4)

            ' City fields, new and old alike, are limited to 40 characters and use TypeRef
            ' ADDRESS_CITY.
            Dim objNewCity As New StringValuePropertyInfo
            With objNewCity
                .Name = "NewCity"
                .ColumnName = "NEW_CITY"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objNewCity)

            ' State, county, label and similar free-text fields use the generic TypeRef varchar.
            ' Their lengths come from MaxLength alone: 40 for state, county and country
            ' description, and 600 for the address label.
            Dim objNewState As New StringValuePropertyInfo
            With objNewState
                .Name = "NewState"
                .ColumnName = "NEW_STATE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objNewState)

            ' New postal code is limited to 15 characters.
            Dim objNewPostalCode As New StringValuePropertyInfo
            With objNewPostalCode
                .Name = "NewPostalCode"
                .ColumnName = "NEW_POSTAL_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Postal Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15
            End With
            m_Schema.Add(objNewPostalCode)

            Dim objNewMailStop As New StringValuePropertyInfo
            With objNewMailStop
                .Name = "NewMailStop"
                .ColumnName = "NEW_MAIL_STOP"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Mail Stop"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewMailStop)

            ' Country codes, new and old, are limited to 5 characters and use TypeRef
            ' COUNTRY_CODE. The matching description fields hold up to 40 characters and share the
            ' caption "Description".
            Dim objNewCountryCode As New StringValuePropertyInfo
            With objNewCountryCode
                .Name = "NewCountryCode"
                .ColumnName = "NEW_COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Country"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5
            End With
            m_Schema.Add(objNewCountryCode)

            Dim objNewCountryDescription As New StringValuePropertyInfo
            With objNewCountryDescription
                .Name = "NewCountryDescription"
                .ColumnName = "NEW_COUNTRY_DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objNewCountryDescription)

            Dim objNewCounty As New StringValuePropertyInfo
            With objNewCounty
                .Name = "NewCounty"
                .ColumnName = "NEW_COUNTY"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New County"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objNewCounty)

            ' The address label allows 600 characters, much longer than the 80-character address
            ' lines. This is the one field on each side (new and old) with that length.
            Dim objNewAddressLabel As New StringValuePropertyInfo
            With objNewAddressLabel
                .Name = "NewAddressLabel"
                .ColumnName = "NEW_ADDRESS_LABEL"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Address Label"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 600
            End With
            m_Schema.Add(objNewAddressLabel)

            Dim objNewLabelName As New StringValuePropertyInfo
            With objNewLabelName
                .Name = "NewLabelName"
                .ColumnName = "NEW_LABEL_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewLabelName)

            ' Company name uses TypeRef FULL_NAME with an 80-character limit. Attention line,
            ' personal line and job title that follow use ADDRESS_LINE with the same limit.
            Dim objNewCompanyName As New StringValuePropertyInfo
            With objNewCompanyName
                .Name = "NewCompanyName"
                .ColumnName = "NEW_COMPANY_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Company"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewCompanyName)

            Dim objNewAttentionLine As New StringValuePropertyInfo
            With objNewAttentionLine
                .Name = "NewAttentionLine"
                .ColumnName = "NEW_ATTENTION_LINE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Attention Line"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewAttentionLine)

            Dim objNewPersonalLine As New StringValuePropertyInfo
            With objNewPersonalLine
                .Name = "NewPersonalLine"
                .ColumnName = "NEW_PERSONAL_LINE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Personal Line"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewPersonalLine)

            Dim objNewJobTitle As New StringValuePropertyInfo
            With objNewJobTitle
                .Name = "NewJobTitle"
                .ColumnName = "NEW_JOB_TITLE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Job Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objNewJobTitle)

            ' The Old fields mirror the New fields above field for field, so a change to one
            ' side's length or type is normally matched on the other.
            Dim objOldAddress1 As New StringValuePropertyInfo
            With objOldAddress1
                .Name = "OldAddress1"
                .ColumnName = "OLD_ADDRESS_1"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Address 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldAddress1)

            Dim objOldAddress2 As New StringValuePropertyInfo
            With objOldAddress2
                .Name = "OldAddress2"
                .ColumnName = "OLD_ADDRESS_2"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Address 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldAddress2)

            Dim objOldAddress3 As New StringValuePropertyInfo
            With objOldAddress3
                .Name = "OldAddress3"
                .ColumnName = "OLD_ADDRESS_3"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Address 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldAddress3)

            Dim objOldAddress4 As New StringValuePropertyInfo
            With objOldAddress4
                .Name = "OldAddress4"
                .ColumnName = "OLD_ADDRESS_4"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Address 4"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldAddress4)

            Dim objOldCity As New StringValuePropertyInfo
            With objOldCity
                .Name = "OldCity"
                .ColumnName = "OLD_CITY"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objOldCity)

            Dim objOldState As New StringValuePropertyInfo
            With objOldState
                .Name = "OldState"
                .ColumnName = "OLD_STATE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objOldState)

            Dim objOldPostalCode As New StringValuePropertyInfo
            With objOldPostalCode
                .Name = "OldPostalCode"
                .ColumnName = "OLD_POSTAL_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Postal Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Old postal code uses TypeRef POSTAL_CODE, while the new postal code uses
                ' varchar; both are limited to 15 characters.
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15
            End With
            m_Schema.Add(objOldPostalCode)

            Dim objOldMailStop As New StringValuePropertyInfo
            With objOldMailStop
                .Name = "OldMailStop"
                .ColumnName = "OLD_MAIL_STOP"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Mail Stop"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldMailStop)

            Dim objOldCountryCode As New StringValuePropertyInfo
            With objOldCountryCode
                .Name = "OldCountryCode"
                .ColumnName = "OLD_COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Country"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5
            End With
            m_Schema.Add(objOldCountryCode)

            Dim objOldCountryDescription As New StringValuePropertyInfo
            With objOldCountryDescription
                .Name = "OldCountryDescription"
                .ColumnName = "OLD_COUNTRY_DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objOldCountryDescription)

            Dim objOldCounty As New StringValuePropertyInfo
            With objOldCounty
                .Name = "OldCounty"
                .ColumnName = "OLD_COUNTY"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old County"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            m_Schema.Add(objOldCounty)

            Dim objOldAddressLabel As New StringValuePropertyInfo
            With objOldAddressLabel
                .Name = "OldAddressLabel"
                .ColumnName = "OLD_ADDRESS_LABEL"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Address Label"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 600
            End With
            m_Schema.Add(objOldAddressLabel)

            ' Old label name uses TypeRef FULL_NAME, while the new label name uses varchar; both
            ' allow 80 characters.
            Dim objOldLabelName As New StringValuePropertyInfo
            With objOldLabelName
                .Name = "OldLabelName"
                .ColumnName = "OLD_LABEL_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldLabelName)

            Dim objOldCompanyName As New StringValuePropertyInfo
            With objOldCompanyName
                .Name = "OldCompanyName"
                .ColumnName = "OLD_COMPANY_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Company"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldCompanyName)

            Dim objOldAttentionLine As New StringValuePropertyInfo
            With objOldAttentionLine
                .Name = "OldAttentionLine"
                .ColumnName = "OLD_ATTENTION_LINE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Attention Line"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldAttentionLine)

            ' The property name is OldPesonalLine and the column is OLD_PESONAL_LINE; code and
            ' queries that refer to this field by name must use these exact spellings. The caption
            ' reads Old Personal Line.
            Dim objOldPesonalLine As New StringValuePropertyInfo
            With objOldPesonalLine
                .Name = "OldPesonalLine"
                .ColumnName = "OLD_PESONAL_LINE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Personal Line"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldPesonalLine)

            Dim objOldJobTitle As New StringValuePropertyInfo
            With objOldJobTitle
                .Name = "OldJobTitle"
                .ColumnName = "OLD_JOB_TITLE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Job Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            m_Schema.Add(objOldJobTitle)

            ' Audit fields follow: who added the row and when, who last changed it and when. Only
            ' AddedBy is marked required, and it is limited to 20 characters with TypeRef USER_ID.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            m_Schema.Add(objAddedBy)

            ' Date properties use DateValuePropertyInfo with System.DateTime and set no length or
            ' range.
            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            m_Schema.Add(objAddedOn)

            ' ChangedBy uses the same 20-character USER_ID type as AddedBy but is not required, so
            ' a row that has never been changed can leave it empty.
            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            m_Schema.Add(objChangedBy)

            ' ChangedOn is the change timestamp stored in MODDATE; like AddedOn it is an optional
            ' DateTime with no range.
            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            m_Schema.Add(objChangedOn)

            ' Concurrency ID is a 64-bit value in CONCURRENCY_ID with the same 0 to 999999999999
            ' range as the other long identifiers. The schema does not mark it as required or as a
            ' key.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            m_Schema.Add(objConcurrencyId)

            ' The five code properties that follow are checked against a lookup: each names the
            ' stored procedure AppCodeLookup and passes a Subsystem and a Type parameter.
            Dim objAddressTypeCode As New CodePropertyInfo
            With objAddressTypeCode
                ' LookupConfigType.DatabaseStoredProc makes the lookup call a database stored
                ' procedure, whose name is given in LookupName.
                .LookupType = LookupEnums.LookupConfigType.DatabaseStoredProc
                .LookupName = "AppCodeLookup"
                .Name = "AddressTypeCode"
                .ColumnName = "ADDRESS_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Address Type"
                .IsValueType = True
                ' The current address type is required; the four new and old type and status codes
                ' below are optional.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The parameters choose the code list: Subsystem CUS with Type ADDRESS_TYPE for
                ' type codes, and Type ADDRESS_STATUS for the status codes further down.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
            End With
            m_Schema.Add(objAddressTypeCode)

            ' The new address type uses the same ADDRESS_TYPE list as the current address type, so
            ' valid values are the same for both.
            Dim objNewAddressTypeCode As New CodePropertyInfo
            With objNewAddressTypeCode
                .LookupType = LookupEnums.LookupConfigType.DatabaseStoredProc
                .LookupName = "AppCodeLookup"
                .Name = "NewAddressTypeCode"
                .ColumnName = "NEW_ADDRESS_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "New Address Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
            End With
            m_Schema.Add(objNewAddressTypeCode)

            ' The new address status is checked against the ADDRESS_STATUS list instead of the
            ' type list.
            Dim objNewAddressStatusCode As New CodePropertyInfo
            With objNewAddressStatusCode
                .LookupType = LookupEnums.LookupConfigType.DatabaseStoredProc
                .LookupName = "AppCodeLookup"
                .Name = "NewAddressStatusCode"
                .ColumnName = "NEW_ADDRESS_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "New Address Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_STATUS", False))
            End With
            m_Schema.Add(objNewAddressStatusCode)

            ' The old address type and status use the same lists as their new counterparts,
            ' keeping both sides of the history row on one set of codes.
            Dim objOldAddressTypeCode As New CodePropertyInfo
            With objOldAddressTypeCode
                .LookupType = LookupEnums.LookupConfigType.DatabaseStoredProc
                .LookupName = "AppCodeLookup"
                .Name = "OldAddressTypeCode"
                .ColumnName = "OLD_ADDRESS_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Old Address Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
            End With
            m_Schema.Add(objOldAddressTypeCode)

            Dim objOldAddressStatusCode As New CodePropertyInfo
            With objOldAddressStatusCode
                .LookupType = LookupEnums.LookupConfigType.DatabaseStoredProc
                .LookupName = "AppCodeLookup"
                .Name = "OldAddressStatusCode"
                .ColumnName = "OLD_ADDRESS_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Old Address Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_STATUS", False))
            End With
            m_Schema.Add(objOldAddressStatusCode)

            ' The formatted address properties set no ColumnName, TypeRef or length, so this
            ' schema maps neither of them to a column of the table.
            Dim objNewFormattedAddress As New StringValuePropertyInfo
            With objNewFormattedAddress
                .Name = "NewFormattedAddress"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "New Formatted Address"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            m_Schema.Add(objNewFormattedAddress)

            ' Old counterpart of the formatted address, described the same way, with no column
            ' mapping.
            Dim objOldFormattedAddress As New StringValuePropertyInfo
            With objOldFormattedAddress
                .Name = "OldFormattedAddress"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Old Formatted Address"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            m_Schema.Add(objOldFormattedAddress)

            ' List property for child application event details. It is not a value type and is
            ' tied to this record through the relationship set up below.
            Dim objApplicationEventDetails As New ListPropertyInfo
            With objApplicationEventDetails
                .Name = "ApplicationEventDetails"
                .Type = GetType(ApplicationInfo.ApplicationEventDetails)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                ' Add relationship
                With .Relationship
                    ' The relationship targets the ApplicationEventDetails collection interface,
                    ' the same type given as the property's Type.
                    .TargetCollectionInterface = GetType(ApplicationInfo.ApplicationEventDetails)
                    ' MinOccurs is 0, so a history record with no event details is accepted.
                    ' MaxOccurs is also 0.
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    ' The relationship type is Cascading.
                    .RelationshipType = RelationshipTypeEnum.Cascading
                    ' The pair joins the child's CustomerAddressHistoryId to this record's
                    ' CustomerAddressHistoryId, and the Copy flag sets the parent's value to be
                    ' copied along the link.
                    .Add(New RelationshipPair("CustomerAddressHistoryId", "CustomerAddressHistoryId", True, ValuePropogationFlags.Copy))
                End With
            End With
            m_Schema.Add(objApplicationEventDetails)

            ' The finished schema is registered last, after every property and relationship has
            ' been added. If InitializeSchema were called again, a second schema would be added
            ' rather than the first one replaced.
            MyBase.Schemas.Add(m_Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' The PropertyDescriptors method returns the overridden instance of the <see cref="System.ComponentModel.PropertyDescriptorCollection"/>
        ''' that the component model uses to populate the object's property sheet at design time
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks> A Shared/Static  method to retrieve PropertyDescriptors in case they need to be acessed without instantiating 
        ''' the class. The logic depends on the late bound type of the item, so the method is looked up on that type 
        ''' and the type's own properties are returned when it has none</remarks>
        Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            'Get Type
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerAddressHistory))

            'Get descriptors for custom properties
            Dim method As MethodInfo = type.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            ' The concrete item type is found through the application's interface-to-type mapping,
            ' then searched for a public static PropertyDescriptors method, including ones
            ' inherited from base classes (FlattenHierarchy). If that type has several public
            ' static overloads with this name, GetMethod raises an AmbiguousMatchException.
            If method Is Nothing Then
                ' When the item type has no such method, the standard component model properties
                ' of the mapped type are returned instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                ' The method is static and takes no arguments, so it is invoked with no target and
                ' no argument list, and its result is cast to the descriptor collection type.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class


End Namespace
