' Defines the typed collection for customer communication history rows, built on the generic
' BusinessObjectCollection base. InitializeClass records the list and item types, resolving each
' through [Global].App.GetAPITypeForInterface. InitializeSchema then describes the
' CUS_COMM_HISTORY table column by column, and it uses the _List type set by InitializeClass for
' the default schema name. Fill(id) resets the shared Filter, adds one key criterion and hands off
' to the base Fill, while Find, FindAll and the Expand overloads work over the collection returned
' by Expand, cast back to this type. Add, Remove and the indexer are typed wrappers around the
' base members, and PropertyDescriptors exposes the item type's descriptors by reflection.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq

Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo
    ''' <summary>
    ''' Serializable pairs with the deserialization constructor below, and Bindable and ListBindable
    ''' mark the type for data binding, so binding frameworks can treat an instance as a bindable
    ''' list of items.
    ''' </summary>
    <Serializable()> _
    <Description("CustomerCommunicationHistories")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class CustomerCommunicationHistories
        Inherits BusinessObjectCollection

#Region " Business Object Factory Code "
        ''' <summary>
        ''' One logger is shared by every instance of the class. The public methods pass
        ''' BusinessContext with their Debug entry so the entry can be tied to the caller's context,
        ''' while InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "

        ''' <summary>
        ''' The constructor has no body of its own. Visual Basic still calls the base parameterless
        ''' constructor implicitly, so any setup comes from BusinessObjectCollection.
        ''' </summary>
        Public Sub New()
            '	constructor

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' constructor; this class keeps no copy of them.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection under a name with a parent business object, and both arguments go
        ''' to the base unchanged. InitializeClass replaces Name only when it is empty, so a
        ''' non-empty name stored by the base is kept.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the standard deserialization constructor signature that goes with the
        ''' Serializable attribute. It forwards the serialized state and streaming context to the
        ''' base and adds nothing of its own.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

		REM /// <summary>
		REM /// Initialize Class Properties
		REM /// </summary>
        Protected Overrides Sub InitializeClass()
            ' Sets up the type metadata the base collection works from. Each resolved type is
            ' computed from the raw type assigned just before it: _ListType from _List, and
            ' _ItemType from _Item. If this method has not run, InitializeSchema has no _List to
            ' take its default name from.
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then
                ' This default is applied only when Name has length zero, so a name supplied
                ' through a constructor survives.
                Name = "CustomerCommunicationHistories"
            End If
            ' Tags the collection with the CustomerInfo value of NamespaceEnum, matching the
            ' namespace this class is declared in.
            MilerelNamespace = NamespaceEnum.CustomerInfo
            ' GetType names this class explicitly, so a derived collection still records
            ' CustomerCommunicationHistories here, not its own type. InitializeSchema uses this
            ' type's FullName as the default schema name.
            _List = GetType(CustomerCommunicationHistories)
            'make sure we use the Engine type and not what the entity framework provides ...
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' The indexer, Find, FindAll and Add() all cast elements to
            ' CustomerCommunicationHistory. Any element that is not that class or a class derived
            ' from it makes those casts throw InvalidCastException.
            _Item = GetType(CustomerCommunicationHistory)
            'make sure we use the Engine type and not what the entity framework provides ...
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub 

#Region " Public Properties "

        ''' <summary>
        ''' This typed default property sits alongside the base indexer by overload. An index
        ''' outside 0 to Count - 1 returns Nothing instead of throwing. With Count = 3, indexes 0, 1
        ''' and 2 return items, while 3 or -1 return Nothing, so callers must check the result for
        ''' Nothing.
        ''' </summary>
        Public Overloads Default ReadOnly Property Items(nIndex As Integer) As CustomerCommunicationHistory
            Get
                ' The And operator evaluates both comparisons even when the first is False. This
                ' is harmless here, since neither comparison has side effects.
                If ((nIndex >= 0 _
                            And nIndex < Count)) Then Return CType(MyBase.Item(nIndex),CustomerCommunicationHistory)
                ' Reached for any out-of-range index, including every index when the collection is
                ' empty.
                Return Nothing
            End Get
        End Property
#End Region

#Region " Public Methods "
        ''' <summary>
        ''' Returns the first element, in enumeration order, of the collection produced by Expand()
        ''' that satisfies Match. It returns Nothing when no element matches or the expanded
        ''' collection is empty. The search covers whatever Expand() returns, so it follows Expand's
        ''' behaviour rather than the indexer's.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of CustomerCommunicationHistory)) As CustomerCommunicationHistory
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerCommunicationHistory))")
			' A missing predicate is rejected before Expand runs, so a bad call does no expansion
			' work, though the Debug entry above is still written.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Each element is cast to CustomerCommunicationHistory before Match sees it.
			' FirstOrDefault stops enumerating at the first match, so later elements are never
			' passed to Match and never cast.
			Return Expand().Select(Of CustomerCommunicationHistory)(Function(obj) CType(obj, CustomerCommunicationHistory)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Runs the same search as Find but collects every matching element into a new List, in
        ''' enumeration order. No match yields an empty list, never Nothing, so callers can iterate
        ''' the result without a null check.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of CustomerCommunicationHistory)) As List(Of CustomerCommunicationHistory)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCommunicationHistory))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' ToList forces the whole sequence, so Match runs once for every element Expand
			' returns. For example, three elements mean three predicate calls even if the first
			' one matches.
			Return Expand().Select(Of CustomerCommunicationHistory)(Function(obj) CType(obj, CustomerCommunicationHistory)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Expand. The result is cast back to this collection type so
        ''' Find and FindAll can enumerate it as CustomerCommunicationHistories. If the base returns
        ''' an object that is not this class or a subclass, the cast raises InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As CustomerCommunicationHistories
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(),  _
                CustomerCommunicationHistories)
        End Function

        ''' <summary>
        ''' Same typed wrapper, passing the Filter through to the base overload unchanged; the base
        ''' decides how the filter is applied.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter) As CustomerCommunicationHistories
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),  _
                CustomerCommunicationHistories)
        End Function

        ''' <summary>
        ''' The append flag is forwarded untouched along with the filter. This wrapper adds only the
        ''' log entry and the cast back to CustomerCommunicationHistories.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As CustomerCommunicationHistories
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append),  _
                CustomerCommunicationHistories)
        End Function

        '/// Fill will populate the collection of ICustomerCommunicationHistory objects.  Fill needs to be called
        '/// before items can be accessed via the collection.
        Public Overridable Overloads Sub Fill(CustomerCommHistoryId As Long)
            ' Loads the rows matching one CustomerCommHistoryId, which is the only property in the
            ' schema given a KeyPosition. The three steps must run in this order: clear the
            ' filter, add the single criterion, then call the parameterless Fill.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerCommHistoryId As Long)")
            ' Reset comes first so that criteria left on the shared Filter by an earlier Fill or
            ' search cannot combine with the new key criterion and narrow the result.
            Filter.Reset()
            ' The criterion is keyed by the schema property Name, not the column name
            ' CUS_COMM_HISTORY_ID, and the value is passed as text. For example, 42 becomes "42",
            ' and 0 becomes "0".
            Filter.Add("CustomerCommHistoryId", CStr(CustomerCommHistoryId))
            ' The parameterless Fill runs only after the Filter holds exactly this one criterion.
            Fill()
        End Sub 

        '/// Add a ICustomerCommunicationHistory object to the collection.
        Public Overridable Overloads Function Add(Item As CustomerCommunicationHistory) As Integer
            ' Appends through the base Add and returns Count - 1, the index of the last element
            ' afterwards. With two items already present, adding a third returns 2. That index
            ' points at the new item only when the base appends at the end.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCommunicationHistory)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        '/// Add a ICustomerCommunicationHistory object to the collection given a MilerelDataSet row used to
        '/// initialize the item's non-key information.
        Public Overridable Overloads Function Add() As CustomerCommunicationHistory
            ' Asks the base to create a new item and returns it typed. The cast throws
            ' InvalidCastException if the base builds anything other than a
            ' CustomerCommunicationHistory or a derived type.
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerCommunicationHistory)
            
        End Function 

        '/// Remove a ICustomerCommunicationHistory object from the collection.
        Public Overridable Shadows Sub Remove(Item As CustomerCommunicationHistory)
            ' Shadows the base Remove so the parameter is typed, then widens the item to
            ' BusinessObject and hands it to the base. Because Shadows hides rather than
            ' overrides, a call made through a BusinessObjectCollection reference goes straight to
            ' the base and skips this log entry.
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCommunicationHistory)")
            MyBase.Remove(CType(Item,  _
                BusinessObject))
        End Sub 

#End Region

#Region " Protected Methods "

		REM /// <summary>
		REM /// Initialize Schema
		REM /// </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds one Schema describing the CUS_COMM_HISTORY table and appends it to Schemas.
            ' Both parameters are optional overrides, and Nothing or an empty string falls back to
            ' the defaults. InitializeSchema() names the schema after _List.FullName with the
            ' caption Customer Communication History, while InitializeSchema("X", "Y") uses X and
            ' Y.
            _logger.Debug("Entering InitializeSchema")
            Dim _schema As Schema

            ' A fresh Schema is built on every call and nothing is reused, so each call appends
            ' another schema rather than updating an earlier one.
            _schema = new Schema
            If (Not String.IsNullOrEmpty(strFullName)) Then
                _schema.Name = strFullName
            Else
                _schema.Name = _List.FullName
            End If
            If Not string.IsNullOrEmpty(strItemCaption) Then
                _schema.ItemCaption = strItemCaption
            Else
                _schema.ItemCaption = "Customer Communication History"
            End If
            ' TableName is the database table that every ColumnName below belongs to, and
            ' DatabaseObjectType marks that source as a table.
            _schema.TableName = "CUS_COMM_HISTORY"
            ' The primary search group flag is set for the whole schema, while the CommTypeCode
            ' and CommLocationCode properties also opt into advanced search individually.
            _schema.UsePrimarySearchGroup = True
            _schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            '        '-------------------------------------------------------
			REM '/// Property: CustomerCommHistoryId
			REM '/// CustomerCommunicationHistory ID
            Dim CustomerCommHistoryIdProperty As LongValuePropertyInfo = new LongValuePropertyInfo()
                CustomerCommHistoryIdProperty.Name = "CustomerCommHistoryId"
                CustomerCommHistoryIdProperty.ColumnName = "CUS_COMM_HISTORY_ID"
                CustomerCommHistoryIdProperty.Type=GetType(Long)
                CustomerCommHistoryIdProperty.PropertyType = PropertyTypeEnum.Value
                CustomerCommHistoryIdProperty.Caption = "Communication History ID"
                ' This is the only auto-numbered property in the schema, and it is also required.
                ' IsNumberGeneratedUpfront is False here, as on every value property in this
                ' schema.
                CustomerCommHistoryIdProperty.IsAutoNumbered = True
                CustomerCommHistoryIdProperty.IsValueType = True
                CustomerCommHistoryIdProperty.IsRequired = True
                CustomerCommHistoryIdProperty.KeyPosition = 1
                CustomerCommHistoryIdProperty.IsNumberGeneratedUpfront = False
                CustomerCommHistoryIdProperty.Unicode = False
                CustomerCommHistoryIdProperty.TypeRef = "NUMERIC_ID"
                CustomerCommHistoryIdProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                    
                    ' The allowed range is 0 to 999999999999, twelve digits. A Long can hold far
                    ' larger values, so this limit comes from the schema entry, not the CLR type.
                    CustomerCommHistoryIdProperty.MinValue = 0
                    CustomerCommHistoryIdProperty.MaxValue = 999999999999
                    
                _schema.Add (CustomerCommHistoryIdProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: MasterCustomerId
			REM '/// Master Customer
            Dim MasterCustomerIdProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                MasterCustomerIdProperty.Name = "MasterCustomerId"
                MasterCustomerIdProperty.ColumnName = "MASTER_CUSTOMER_ID"
                MasterCustomerIdProperty.Type=GetType(String)
                MasterCustomerIdProperty.PropertyType = PropertyTypeEnum.Value
                MasterCustomerIdProperty.Caption = "Customer ID"
                MasterCustomerIdProperty.IsValueType = True
                ' The five properties marked IsRequired are CustomerCommHistoryId,
                ' MasterCustomerId, SubCustomerId, AddedBy and CommTypeCode.
                MasterCustomerIdProperty.IsRequired = True
                MasterCustomerIdProperty.IsNumberGeneratedUpfront = False
                MasterCustomerIdProperty.Unicode = False
                MasterCustomerIdProperty.TypeRef = "CUSTOMER_ID"
                MasterCustomerIdProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    ' MaxLength is read from the cached application parameter CUSTOMER_ID_LENGTH
                    ' of subsystem CUS, using a new BusinessContext created just for this lookup,
                    ' and then converted to Integer. A value that cannot convert makes the
                    ' conversion throw, which stops InitializeSchema before the schema reaches
                    ' Schemas. The limit is read again each time the schema is built, so it
                    ' follows the parameter rather than a compiled constant.
                    MasterCustomerIdProperty.MaxLength = CType(Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
                _schema.Add (MasterCustomerIdProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: SubCustomerId
			REM '/// Sub Customer
            Dim SubCustomerIdProperty As IntegerValuePropertyInfo = new IntegerValuePropertyInfo()
                SubCustomerIdProperty.Name = "SubCustomerId"
                SubCustomerIdProperty.ColumnName = "SUB_CUSTOMER_ID"
                SubCustomerIdProperty.Type=GetType(Integer)
                SubCustomerIdProperty.PropertyType = PropertyTypeEnum.Value
                SubCustomerIdProperty.Caption = "Sub ID"
                SubCustomerIdProperty.IsValueType = True
                SubCustomerIdProperty.IsRequired = True
                SubCustomerIdProperty.IsNumberGeneratedUpfront = False
                SubCustomerIdProperty.Unicode = False
                SubCustomerIdProperty.TypeRef = "SUB_SEQUENCE"
                SubCustomerIdProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                    
                    ' The range 0 through 999, three digits, is far below the Integer range, so
                    ' here too the bounds are a schema rule and not a type limit.
                    SubCustomerIdProperty.MinValue = 0
                    SubCustomerIdProperty.MaxValue = 999
                    
                _schema.Add (SubCustomerIdProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewPhoneCountryCode
			REM '/// New Phone Country
            Dim NewPhoneCountryCodeProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                ' From here the schema lists New and Old forms of the same data. Every
                ' New-prefixed property has an Old counterpart with the same Type, TypeRef and
                ' MaxLength. Keeping each pair's settings equal keeps their limits identical.
                NewPhoneCountryCodeProperty.Name = "NewPhoneCountryCode"
                NewPhoneCountryCodeProperty.ColumnName = "NEW_PHONE_COUNTRY_CODE"
                NewPhoneCountryCodeProperty.Type=GetType(String)
                NewPhoneCountryCodeProperty.PropertyType = PropertyTypeEnum.Value
                NewPhoneCountryCodeProperty.Caption = "New Phone Country"
                NewPhoneCountryCodeProperty.IsValueType = True
                NewPhoneCountryCodeProperty.IsNumberGeneratedUpfront = False
                NewPhoneCountryCodeProperty.Unicode = False
                NewPhoneCountryCodeProperty.TypeRef = "AREA_CODE"
                NewPhoneCountryCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    ' Five characters at most. The phone area code and the plain country code
                    ' columns use the same limit on both the New and Old sides.
                    NewPhoneCountryCodeProperty.MaxLength = 5 
                _schema.Add (NewPhoneCountryCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewPhoneAreaCode
			REM '/// New Phone Area Code
            Dim NewPhoneAreaCodeProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                NewPhoneAreaCodeProperty.Name = "NewPhoneAreaCode"
                NewPhoneAreaCodeProperty.ColumnName = "NEW_PHONE_AREA_CODE"
                NewPhoneAreaCodeProperty.Type=GetType(String)
                NewPhoneAreaCodeProperty.PropertyType = PropertyTypeEnum.Value
                NewPhoneAreaCodeProperty.Caption = "New Phone Area Code"
                NewPhoneAreaCodeProperty.IsValueType = True
                NewPhoneAreaCodeProperty.IsNumberGeneratedUpfront = False
                NewPhoneAreaCodeProperty.Unicode = False
                NewPhoneAreaCodeProperty.TypeRef = "AREA_CODE"
                NewPhoneAreaCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    NewPhoneAreaCodeProperty.MaxLength = 5 
                _schema.Add (NewPhoneAreaCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewPhoneNumber
			REM '/// New Phone Number
            Dim NewPhoneNumberProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                NewPhoneNumberProperty.Name = "NewPhoneNumber"
                NewPhoneNumberProperty.ColumnName = "NEW_PHONE_NUMBER"
                NewPhoneNumberProperty.Type=GetType(String)
                NewPhoneNumberProperty.PropertyType = PropertyTypeEnum.Value
                NewPhoneNumberProperty.Caption = "New Phone Number"
                NewPhoneNumberProperty.IsValueType = True
                NewPhoneNumberProperty.IsNumberGeneratedUpfront = False
                NewPhoneNumberProperty.Unicode = False
                NewPhoneNumberProperty.TypeRef = "varchar"
                NewPhoneNumberProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    ' The phone number and the extension each allow up to 20 characters. Like
                    ' every property in this schema, they are stored as non-Unicode text.
                    NewPhoneNumberProperty.MaxLength = 20 
                _schema.Add (NewPhoneNumberProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewPhoneExtension
			REM '/// New Phone Extension
            Dim NewPhoneExtensionProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                NewPhoneExtensionProperty.Name = "NewPhoneExtension"
                NewPhoneExtensionProperty.ColumnName = "NEW_PHONE_EXTENSION"
                NewPhoneExtensionProperty.Type=GetType(String)
                NewPhoneExtensionProperty.PropertyType = PropertyTypeEnum.Value
                NewPhoneExtensionProperty.Caption = "New Phone Extension"
                NewPhoneExtensionProperty.IsValueType = True
                NewPhoneExtensionProperty.IsNumberGeneratedUpfront = False
                NewPhoneExtensionProperty.Unicode = False
                NewPhoneExtensionProperty.TypeRef = "varchar"
                NewPhoneExtensionProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    NewPhoneExtensionProperty.MaxLength = 20 
                _schema.Add (NewPhoneExtensionProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewFormattedPhoneAddress
			REM '/// New Formatted Phone Address
            Dim NewFormattedPhoneAddressProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                NewFormattedPhoneAddressProperty.Name = "NewFormattedPhoneAddress"
                NewFormattedPhoneAddressProperty.ColumnName = "NEW_FORMATTED_PHONE_ADDRESS"
                NewFormattedPhoneAddressProperty.Type=GetType(String)
                NewFormattedPhoneAddressProperty.PropertyType = PropertyTypeEnum.Value
                NewFormattedPhoneAddressProperty.Caption = "New Formatted Phone"
                NewFormattedPhoneAddressProperty.IsValueType = True
                NewFormattedPhoneAddressProperty.IsNumberGeneratedUpfront = False
                NewFormattedPhoneAddressProperty.Unicode = False
                NewFormattedPhoneAddressProperty.TypeRef = "EMAIL_ADDRESS"
                NewFormattedPhoneAddressProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    ' Up to 100 characters, the largest fixed MaxLength in this schema.
                    ' MasterCustomerId's limit is read at run time and is not counted here.
                    NewFormattedPhoneAddressProperty.MaxLength = 100 
                _schema.Add (NewFormattedPhoneAddressProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewPrimaryFlag
			REM '/// New Primary
            Dim NewPrimaryFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                ' Boolean flags set no MaxLength. Every Boolean property in this schema uses the
                ' YES_NO TypeRef.
                NewPrimaryFlagProperty.Name = "NewPrimaryFlag"
                NewPrimaryFlagProperty.ColumnName = "NEW_PRIMARY_FLAG"
                NewPrimaryFlagProperty.Type=GetType(Boolean)
                NewPrimaryFlagProperty.PropertyType = PropertyTypeEnum.Value
                NewPrimaryFlagProperty.Caption = "New Primary"
                NewPrimaryFlagProperty.IsValueType = True
                NewPrimaryFlagProperty.IsNumberGeneratedUpfront = False
                NewPrimaryFlagProperty.Unicode = False
                NewPrimaryFlagProperty.TypeRef = "YES_NO"
                NewPrimaryFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (NewPrimaryFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewActiveFlag
			REM '/// New Active
            Dim NewActiveFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                NewActiveFlagProperty.Name = "NewActiveFlag"
                NewActiveFlagProperty.ColumnName = "NEW_ACTIVE_FLAG"
                NewActiveFlagProperty.Type=GetType(Boolean)
                NewActiveFlagProperty.PropertyType = PropertyTypeEnum.Value
                NewActiveFlagProperty.Caption = "New Active"
                NewActiveFlagProperty.IsValueType = True
                NewActiveFlagProperty.IsNumberGeneratedUpfront = False
                NewActiveFlagProperty.Unicode = False
                NewActiveFlagProperty.TypeRef = "YES_NO"
                NewActiveFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (NewActiveFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewComments
			REM '/// New Comments
            Dim NewCommentsProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                NewCommentsProperty.Name = "NewComments"
                NewCommentsProperty.ColumnName = "NEW_COMMENTS"
                NewCommentsProperty.Type=GetType(String)
                NewCommentsProperty.PropertyType = PropertyTypeEnum.Value
                NewCommentsProperty.Caption = "New Comments"
                NewCommentsProperty.IsValueType = True
                NewCommentsProperty.IsNumberGeneratedUpfront = False
                NewCommentsProperty.Unicode = False
                NewCommentsProperty.TypeRef = "varchar"
                NewCommentsProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    ' Comments are capped at 80 characters, and OldComments carries the same cap.
                    NewCommentsProperty.MaxLength = 80 
                _schema.Add (NewCommentsProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewPublishFlag
			REM '/// New Publish
            Dim NewPublishFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                NewPublishFlagProperty.Name = "NewPublishFlag"
                NewPublishFlagProperty.ColumnName = "NEW_PUBLISH_FLAG"
                NewPublishFlagProperty.Type=GetType(Boolean)
                NewPublishFlagProperty.PropertyType = PropertyTypeEnum.Value
                NewPublishFlagProperty.Caption = "New Publish"
                NewPublishFlagProperty.IsValueType = True
                NewPublishFlagProperty.IsNumberGeneratedUpfront = False
                NewPublishFlagProperty.Unicode = False
                NewPublishFlagProperty.TypeRef = "YES_NO"
                NewPublishFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (NewPublishFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewCountryCode
			REM '/// New Country
            Dim NewCountryCodeProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                NewCountryCodeProperty.Name = "NewCountryCode"
                NewCountryCodeProperty.ColumnName = "NEW_COUNTRY_CODE"
                NewCountryCodeProperty.Type=GetType(String)
                NewCountryCodeProperty.PropertyType = PropertyTypeEnum.Value
                NewCountryCodeProperty.Caption = "New Country"
                NewCountryCodeProperty.IsValueType = True
                NewCountryCodeProperty.IsNumberGeneratedUpfront = False
                NewCountryCodeProperty.Unicode = False
                NewCountryCodeProperty.TypeRef = "COUNTRY_CODE"
                NewCountryCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    NewCountryCodeProperty.MaxLength = 5 
                _schema.Add (NewCountryCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldPhoneCountryCode
			REM '/// Old Phone Country
            Dim OldPhoneCountryCodeProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldPhoneCountryCodeProperty.Name = "OldPhoneCountryCode"
                OldPhoneCountryCodeProperty.ColumnName = "OLD_PHONE_COUNTRY_CODE"
                OldPhoneCountryCodeProperty.Type=GetType(String)
                OldPhoneCountryCodeProperty.PropertyType = PropertyTypeEnum.Value
                OldPhoneCountryCodeProperty.Caption = "Old Phone Country"
                OldPhoneCountryCodeProperty.IsValueType = True
                OldPhoneCountryCodeProperty.IsNumberGeneratedUpfront = False
                OldPhoneCountryCodeProperty.Unicode = False
                OldPhoneCountryCodeProperty.TypeRef = "AREA_CODE"
                OldPhoneCountryCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldPhoneCountryCodeProperty.MaxLength = 5 
                _schema.Add (OldPhoneCountryCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldPhoneAreaCode
			REM '/// Old Phone Area Code
            Dim OldPhoneAreaCodeProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldPhoneAreaCodeProperty.Name = "OldPhoneAreaCode"
                OldPhoneAreaCodeProperty.ColumnName = "OLD_PHONE_AREA_CODE"
                OldPhoneAreaCodeProperty.Type=GetType(String)
                OldPhoneAreaCodeProperty.PropertyType = PropertyTypeEnum.Value
                OldPhoneAreaCodeProperty.Caption = "Old Phone Area Code"
                OldPhoneAreaCodeProperty.IsValueType = True
                OldPhoneAreaCodeProperty.IsNumberGeneratedUpfront = False
                OldPhoneAreaCodeProperty.Unicode = False
                OldPhoneAreaCodeProperty.TypeRef = "AREA_CODE"
                OldPhoneAreaCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldPhoneAreaCodeProperty.MaxLength = 5 
                _schema.Add (OldPhoneAreaCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldPhoneNumber
			REM '/// Old Phone Number
            Dim OldPhoneNumberProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldPhoneNumberProperty.Name = "OldPhoneNumber"
                OldPhoneNumberProperty.ColumnName = "OLD_PHONE_NUMBER"
                OldPhoneNumberProperty.Type=GetType(String)
                OldPhoneNumberProperty.PropertyType = PropertyTypeEnum.Value
                OldPhoneNumberProperty.Caption = "Old Phone Number"
                OldPhoneNumberProperty.IsValueType = True
                OldPhoneNumberProperty.IsNumberGeneratedUpfront = False
                OldPhoneNumberProperty.Unicode = False
                OldPhoneNumberProperty.TypeRef = "varchar"
                OldPhoneNumberProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldPhoneNumberProperty.MaxLength = 20 
                _schema.Add (OldPhoneNumberProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldPhoneExtension
			REM '/// Old Phone Extension
            Dim OldPhoneExtensionProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldPhoneExtensionProperty.Name = "OldPhoneExtension"
                OldPhoneExtensionProperty.ColumnName = "OLD_PHONE_EXTENSION"
                OldPhoneExtensionProperty.Type=GetType(String)
                OldPhoneExtensionProperty.PropertyType = PropertyTypeEnum.Value
                OldPhoneExtensionProperty.Caption = "Old Phone Extension"
                OldPhoneExtensionProperty.IsValueType = True
                OldPhoneExtensionProperty.IsNumberGeneratedUpfront = False
                OldPhoneExtensionProperty.Unicode = False
                OldPhoneExtensionProperty.TypeRef = "varchar"
                OldPhoneExtensionProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldPhoneExtensionProperty.MaxLength = 20 
                _schema.Add (OldPhoneExtensionProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldFormattedPhoneAddress
			REM '/// Old Formatted Phone Address
            Dim OldFormattedPhoneAddressProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldFormattedPhoneAddressProperty.Name = "OldFormattedPhoneAddress"
                OldFormattedPhoneAddressProperty.ColumnName = "OLD_FORMATTED_PHONE_ADDRESS"
                OldFormattedPhoneAddressProperty.Type=GetType(String)
                OldFormattedPhoneAddressProperty.PropertyType = PropertyTypeEnum.Value
                OldFormattedPhoneAddressProperty.Caption = "Old Formatted Phone"
                OldFormattedPhoneAddressProperty.IsValueType = True
                OldFormattedPhoneAddressProperty.IsNumberGeneratedUpfront = False
                OldFormattedPhoneAddressProperty.Unicode = False
                OldFormattedPhoneAddressProperty.TypeRef = "EMAIL_ADDRESS"
                OldFormattedPhoneAddressProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldFormattedPhoneAddressProperty.MaxLength = 100 
                _schema.Add (OldFormattedPhoneAddressProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldPrimaryFlag
			REM '/// Old Primary
            Dim OldPrimaryFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                OldPrimaryFlagProperty.Name = "OldPrimaryFlag"
                OldPrimaryFlagProperty.ColumnName = "OLD_PRIMARY_FLAG"
                OldPrimaryFlagProperty.Type=GetType(Boolean)
                OldPrimaryFlagProperty.PropertyType = PropertyTypeEnum.Value
                OldPrimaryFlagProperty.Caption = "Old Primary"
                OldPrimaryFlagProperty.IsValueType = True
                OldPrimaryFlagProperty.IsNumberGeneratedUpfront = False
                OldPrimaryFlagProperty.Unicode = False
                OldPrimaryFlagProperty.TypeRef = "YES_NO"
                OldPrimaryFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (OldPrimaryFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldActiveFlag
			REM '/// Old Active
            Dim OldActiveFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                OldActiveFlagProperty.Name = "OldActiveFlag"
                OldActiveFlagProperty.ColumnName = "OLD_ACTIVE_FLAG"
                OldActiveFlagProperty.Type=GetType(Boolean)
                OldActiveFlagProperty.PropertyType = PropertyTypeEnum.Value
                OldActiveFlagProperty.Caption = "Old Active"
                OldActiveFlagProperty.IsValueType = True
                OldActiveFlagProperty.IsNumberGeneratedUpfront = False
                OldActiveFlagProperty.Unicode = False
                OldActiveFlagProperty.TypeRef = "YES_NO"
                OldActiveFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (OldActiveFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldComments
			REM '/// Old Comments
            Dim OldCommentsProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldCommentsProperty.Name = "OldComments"
                OldCommentsProperty.ColumnName = "OLD_COMMENTS"
                OldCommentsProperty.Type=GetType(String)
                OldCommentsProperty.PropertyType = PropertyTypeEnum.Value
                OldCommentsProperty.Caption = "Old Comments"
                OldCommentsProperty.IsValueType = True
                OldCommentsProperty.IsNumberGeneratedUpfront = False
                OldCommentsProperty.Unicode = False
                OldCommentsProperty.TypeRef = "varchar"
                OldCommentsProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldCommentsProperty.MaxLength = 80 
                _schema.Add (OldCommentsProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldPublishFlag
			REM '/// Old Publish
            Dim OldPublishFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                OldPublishFlagProperty.Name = "OldPublishFlag"
                OldPublishFlagProperty.ColumnName = "OLD_PUBLISH_FLAG"
                OldPublishFlagProperty.Type=GetType(Boolean)
                OldPublishFlagProperty.PropertyType = PropertyTypeEnum.Value
                OldPublishFlagProperty.Caption = "Old Publish"
                OldPublishFlagProperty.IsValueType = True
                OldPublishFlagProperty.IsNumberGeneratedUpfront = False
                OldPublishFlagProperty.Unicode = False
                OldPublishFlagProperty.TypeRef = "YES_NO"
                OldPublishFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (OldPublishFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldCountryCode
			REM '/// Old Country
            Dim OldCountryCodeProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                OldCountryCodeProperty.Name = "OldCountryCode"
                OldCountryCodeProperty.ColumnName = "OLD_COUNTRY_CODE"
                OldCountryCodeProperty.Type=GetType(String)
                OldCountryCodeProperty.PropertyType = PropertyTypeEnum.Value
                OldCountryCodeProperty.Caption = "Old Country"
                OldCountryCodeProperty.IsValueType = True
                OldCountryCodeProperty.IsNumberGeneratedUpfront = False
                OldCountryCodeProperty.Unicode = False
                OldCountryCodeProperty.TypeRef = "COUNTRY_CODE"
                OldCountryCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    OldCountryCodeProperty.MaxLength = 5 
                _schema.Add (OldCountryCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: AddedBy
			REM '/// Added by
            Dim AddedByProperty As StringValuePropertyInfo = new StringValuePropertyInfo()
                ' For the audit columns, the Name does not follow the column name: AddedBy maps to
                ' ADDOPER and AddedOn to ADDDATE. A lookup by Name and a lookup by ColumnName
                ' therefore need different strings. AddedBy is required and limited to 20
                ' characters.
                AddedByProperty.Name = "AddedBy"
                AddedByProperty.ColumnName = "ADDOPER"
                AddedByProperty.Type=GetType(String)
                AddedByProperty.PropertyType = PropertyTypeEnum.Value
                AddedByProperty.Caption = "Added by"
                AddedByProperty.IsValueType = True
                AddedByProperty.IsRequired = True
                AddedByProperty.IsNumberGeneratedUpfront = False
                AddedByProperty.Unicode = False
                AddedByProperty.TypeRef = "USER_ID"
                AddedByProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    AddedByProperty.MaxLength = 20 
                _schema.Add (AddedByProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: AddedOn
			REM '/// Added on
            Dim AddedOnProperty As DateValuePropertyInfo = new DateValuePropertyInfo()
                ' AddedOn is not marked required, even though AddedBy is. It pairs Type DateTime
                ' with the datetime TypeRef, the same pairing the two do-not-call dates use.
                AddedOnProperty.Name = "AddedOn"
                AddedOnProperty.ColumnName = "ADDDATE"
                AddedOnProperty.Type=GetType(DateTime)
                AddedOnProperty.PropertyType = PropertyTypeEnum.Value
                AddedOnProperty.Caption = "Added on"
                AddedOnProperty.IsValueType = True
                AddedOnProperty.IsNumberGeneratedUpfront = False
                AddedOnProperty.Unicode = False
                AddedOnProperty.TypeRef = "datetime"
                AddedOnProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (AddedOnProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewDoNotCallFlag
			REM '/// Do Not Call
            Dim NewDoNotCallFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                ' The two do-not-call flags share the caption Do Not Call, and the two dates share
                ' Do Not Call Date. Anything that shows only captions cannot tell the New and Old
                ' columns apart, though Name and ColumnName still differ.
                NewDoNotCallFlagProperty.Name = "NewDoNotCallFlag"
                NewDoNotCallFlagProperty.ColumnName = "NEW_DO_NOT_CALL_FLAG"
                NewDoNotCallFlagProperty.Type=GetType(Boolean)
                NewDoNotCallFlagProperty.PropertyType = PropertyTypeEnum.Value
                NewDoNotCallFlagProperty.Caption = "Do Not Call"
                NewDoNotCallFlagProperty.IsValueType = True
                NewDoNotCallFlagProperty.IsNumberGeneratedUpfront = False
                NewDoNotCallFlagProperty.Unicode = False
                NewDoNotCallFlagProperty.TypeRef = "YES_NO"
                NewDoNotCallFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (NewDoNotCallFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldDoNotCallFlag
			REM '/// Do Not Call
            Dim OldDoNotCallFlagProperty As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
                OldDoNotCallFlagProperty.Name = "OldDoNotCallFlag"
                OldDoNotCallFlagProperty.ColumnName = "OLD_DO_NOT_CALL_FLAG"
                OldDoNotCallFlagProperty.Type=GetType(Boolean)
                OldDoNotCallFlagProperty.PropertyType = PropertyTypeEnum.Value
                OldDoNotCallFlagProperty.Caption = "Do Not Call"
                OldDoNotCallFlagProperty.IsValueType = True
                OldDoNotCallFlagProperty.IsNumberGeneratedUpfront = False
                OldDoNotCallFlagProperty.Unicode = False
                OldDoNotCallFlagProperty.TypeRef = "YES_NO"
                OldDoNotCallFlagProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (OldDoNotCallFlagProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: NewDoNotCallDate
			REM '/// Do Not Call Date
            Dim NewDoNotCallDateProperty As DateValuePropertyInfo = new DateValuePropertyInfo()
                NewDoNotCallDateProperty.Name = "NewDoNotCallDate"
                NewDoNotCallDateProperty.ColumnName = "NEW_DO_NOT_CALL_DATE"
                NewDoNotCallDateProperty.Type=GetType(DateTime)
                NewDoNotCallDateProperty.PropertyType = PropertyTypeEnum.Value
                NewDoNotCallDateProperty.Caption = "Do Not Call Date"
                NewDoNotCallDateProperty.IsValueType = True
                NewDoNotCallDateProperty.IsNumberGeneratedUpfront = False
                NewDoNotCallDateProperty.Unicode = False
                NewDoNotCallDateProperty.TypeRef = "datetime"
                NewDoNotCallDateProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (NewDoNotCallDateProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldDoNotCallDate
			REM '/// Do Not Call Date
            Dim OldDoNotCallDateProperty As DateValuePropertyInfo = new DateValuePropertyInfo()
                OldDoNotCallDateProperty.Name = "OldDoNotCallDate"
                OldDoNotCallDateProperty.ColumnName = "OLD_DO_NOT_CALL_DATE"
                OldDoNotCallDateProperty.Type=GetType(DateTime)
                OldDoNotCallDateProperty.PropertyType = PropertyTypeEnum.Value
                OldDoNotCallDateProperty.Caption = "Do Not Call Date"
                OldDoNotCallDateProperty.IsValueType = True
                OldDoNotCallDateProperty.IsNumberGeneratedUpfront = False
                OldDoNotCallDateProperty.Unicode = False
                OldDoNotCallDateProperty.TypeRef = "datetime"
                OldDoNotCallDateProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                    
                _schema.Add (OldDoNotCallDateProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: CommTypeCode
			REM '/// Communication Type
            Dim CommTypeCodeProperty As CodePropertyInfo = new CodePropertyInfo()
                ' Code properties take their values from a lookup rather than from free input.
                ' They use LookupType Code with the lookup named AppCodeLookup, narrowed by the
                ' Subsystem and Type parameters added below. This is the only code property marked
                ' required.
                CommTypeCodeProperty.LookupType = LookupEnums.LookupConfigType.Code
                CommTypeCodeProperty.LookupName = "AppCodeLookup"
                CommTypeCodeProperty.Name = "CommTypeCode"
                CommTypeCodeProperty.ColumnName = "COMM_TYPE_CODE"
                CommTypeCodeProperty.Type=GetType(String)
                ' The three code columns are declared as Code properties, while every other column
                ' in this schema uses Unique. Keep this split if columns are added or moved.
                CommTypeCodeProperty.PropertyType = PropertyTypeEnum.Code
                CommTypeCodeProperty.Caption = "Communication Type"
                CommTypeCodeProperty.IsValueType = True
                ' Required and offered for advanced search; CommLocationCode shares the
                ' advanced-search setting but is not required.
                CommTypeCodeProperty.IsRequired = True
                CommTypeCodeProperty.IsAvailableforAdvancedSearch = True
                CommTypeCodeProperty.Unicode = False
                CommTypeCodeProperty.TypeRef = "CODE_CODE"
                CommTypeCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                
                ' The Parameters choose which code list applies, here Subsystem CUS with Type
                ' COMM_TYPE. The third CodeParameter argument is False for all six parameters in
                ' this schema.
                CommTypeCodeProperty.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                CommTypeCodeProperty.Parameters.Add(New CodeParameter("Type", "COMM_TYPE", False))
                _schema.Add (CommTypeCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: CommLocationCode
			REM '/// Location
            Dim CommLocationCodeProperty As CodePropertyInfo = new CodePropertyInfo()
                ' Same lookup configuration as CommTypeCode, with the advanced-search flag set but
                ' without IsRequired.
                CommLocationCodeProperty.LookupType = LookupEnums.LookupConfigType.Code
                CommLocationCodeProperty.LookupName = "AppCodeLookup"
                CommLocationCodeProperty.Name = "CommLocationCode"
                CommLocationCodeProperty.ColumnName = "COMM_LOCATION_CODE"
                CommLocationCodeProperty.Type=GetType(String)
                CommLocationCodeProperty.PropertyType = PropertyTypeEnum.Code
                CommLocationCodeProperty.Caption = "Location"
                CommLocationCodeProperty.IsValueType = True
                CommLocationCodeProperty.IsAvailableforAdvancedSearch = True
                CommLocationCodeProperty.Unicode = False
                CommLocationCodeProperty.TypeRef = "CODE_CODE"
                CommLocationCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                
                CommLocationCodeProperty.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                ' Uses the same Subsystem as the other code columns but Type COMM_LOCATION.
                ' OldLocationCode below uses its own list type, OLD_LOCATION, rather than sharing
                ' this one.
                CommLocationCodeProperty.Parameters.Add(New CodeParameter("Type", "COMM_LOCATION", False))
                _schema.Add (CommLocationCodeProperty    )
            '        '-------------------------------------------------------
			REM '/// Property: OldLocationCode
			REM '/// Old Location
            Dim OldLocationCodeProperty As CodePropertyInfo = new CodePropertyInfo()
                ' The lookup setup matches the other two code properties, but this one is neither
                ' required nor offered for advanced search.
                OldLocationCodeProperty.LookupType = LookupEnums.LookupConfigType.Code
                OldLocationCodeProperty.LookupName = "AppCodeLookup"
                OldLocationCodeProperty.Name = "OldLocationCode"
                OldLocationCodeProperty.ColumnName = "OLD_LOCATION_CODE"
                OldLocationCodeProperty.Type=GetType(String)
                OldLocationCodeProperty.PropertyType = PropertyTypeEnum.Code
                OldLocationCodeProperty.Caption = "Old Location"
                OldLocationCodeProperty.IsValueType = True
                OldLocationCodeProperty.Unicode = False
                OldLocationCodeProperty.TypeRef = "CODE_CODE"
                OldLocationCodeProperty.AccessModifier = AccessModifiers.Public 'direct access to the variable
                
                OldLocationCodeProperty.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                OldLocationCodeProperty.Parameters.Add(New CodeParameter("Type", "OLD_LOCATION", False))
                _schema.Add (OldLocationCodeProperty    )


            ' The finished schema is registered only at this point. An exception in any earlier
            ' step, such as the MaxLength lookup, leaves Schemas without it.
            Schemas.Add(_schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

		REM '/// <summary>
		REM '/// Static method for users to get to the implemented PropertyDescriptor's
		REM '/// </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves the concrete item type the same way InitializeClass does. It then looks for
            ' a public static PropertyDescriptors method on that type, including inherited ones
            ' through FlattenHierarchy. If such a method exists, its result is returned; otherwise
            ' TypeDescriptor.GetProperties supplies the standard descriptors of that type. Because
            ' the function is Shared, it works without a collection instance.
            Dim myType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerCommunicationHistory))
            ' GetMethod looks up by name alone, so it raises AmbiguousMatchException if the type
            ' exposes more than one public static method named PropertyDescriptors.
            Dim propMethod As System.Reflection.MethodInfo = myType.GetMethod("PropertyDescriptors",System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If propMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(myType)
            Else
                ' The method is invoked with no target and no arguments, so it must be static and
                ' parameterless. A return value of any other type than
                ' PropertyDescriptorCollection fails the cast with InvalidCastException.
                Return CType(propMethod.Invoke(Nothing,Nothing),  _
                    PropertyDescriptorCollection)
            End If
        End Function

#Region " Private Methods "

#End Region

    End Class
End Namespace
