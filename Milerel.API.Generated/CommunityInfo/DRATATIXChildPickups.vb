' Exposes table USR_Y_CHILD_PICKUP as a typed, data-bindable collection on top of the framework's
' BusinessObjectCollection. InitializeClass must set _List and _Item first, because
' InitializeSchema later reads _List.FullName when it builds the column map. InitializeSchema sets
' a three-part key (master customer id, sub customer id, sequence number), the column limits and
' lookups, and a one-to-many link to emergency contacts. Fill writes those three keys into the
' shared Filter and then loads. Find and FindAll call Expand before searching, so they can trigger
' a load. The typed members pass their calls to the base class and cast the results back to the
' item or collection types.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations


Namespace CommunityInfo

''' <summary>
''' Typed collection of DRATATIXChildPickup items stored in table USR_Y_CHILD_PICKUP. Each row is keyed
''' by master customer id, sub customer id and sequence number.
''' </summary>
<System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True), System.ComponentModel.Description("DRATATIXChildPickups")> _
<Serializable()> _
Public Class DRATATIXChildPickups
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' Shared by every instance. Messages from the public methods carry BusinessContext, while the
    ''' two initialization routines log without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors:"
    '---------------------------------------------------------------------
    ' Constructor(s)
    '
    Public Sub New()
        ' This class keeps no fields of its own beyond the shared logger, so each constructor only
        ' passes its arguments to the base.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization unit ids are passed to the base unchanged. Nothing
    ''' here checks them.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection under a named parent business object. A Name passed here that is not
    ''' empty is kept, because InitializeClass only sets its default name when Name is empty.
    ''' </summary>
    Public Sub New(Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Needed alongside &lt;Serializable()&gt; so that deserialization can rebuild the collection.
    ''' All stored state is read back by the base constructor.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region


#Region "Design Time Support:"
    '---------------------------------------------------------------------
    ' InitializeClass
    '
    Protected Overrides Sub InitializeClass()
        ' Sets the identity data that later steps use: the name, the namespace, and the interface
        ' and concrete types for both the list and its items. InitializeSchema depends on _List
        ' being set here.
        _logger.Debug("Entering InitializeClass()")

        ' A default name is applied only when none was given. A non-empty name, for example one
        ' passed through the Name/ParentObject constructor, stays as it is.
        If (Name.Length = 0) Then
            Name = "DRATATIXChildPickups"
        End If
        ' Files this collection under the CommunityInfo group of the framework enumeration.
        MilerelNamespace = NamespaceEnum.CommunityInfo

        ' _List and _Item hold the interface types named in code. GetAPITypeForInterface maps each
        ' one to the type that is actually used at run time and stores it in _ListType or
        ' _ItemType. The item pair must name DRATATIXChildPickup, or the typed casts in this class
        ' would fail.
        _List = GetType(Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region


#Region "Overloaded StronglyTyped Methods:"
    '---------------------------------------------------------------------
    ' Item
    ' 
    Default Public Overloads ReadOnly Property Item(nIndex As Integer) As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup
        Get
            ' Valid indexes run from 0 to Count - 1. With Count = 3, indexes 0, 1 and 2 pass,
            ' while 3 and -1 go on to return Nothing. Both sides of And are evaluated, but the two
            ' comparisons have no side effects.
            If (nIndex >= 0 And nIndex < Count) Then
                ' DirectCast throws InvalidCastException if an entry is not a DRATATIXChildPickup.
                Return DirectCast(MyBase.Item(nIndex), Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)
            End If

            ' An out-of-range index gives Nothing instead of an exception, so callers must test
            ' for Nothing rather than catch an error.
            Return Nothing
        End Get
    End Property


    '---------------------------------------------------------------------
    ' Find
    '
    ' allows lookup base on specific criteria or property values
    ' match is TRUE = delegate returns true
    ' 

    Public Overloads Function Find(Match As Predicate(Of Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)) As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup
        ' Returns the first item for which the predicate returns True, searching in collection
        ' order. When several items match, the one with the lowest index wins.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXChildPickup))")

        ' The argument is checked before Expand runs, so a missing predicate fails at once and no
        ' load is started.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        
        ' Expand gives the loaded contents, and may read them from the server the first time. This
        ' means Find works on the full data and not only on what has already been loaded.
        Dim theList As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups = Expand()
        ' FirstOrDefault returns Nothing both when the collection is empty and when no item
        ' matches. Because of this, a Nothing result does not tell those two cases apart.
        Return (From obj As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup In theList Where Match(obj)).FirstOrDefault()
    End Function


    '---------------------------------------------------------------------
    ' FindAll
    '
    ' allows lookup base on specific criteria or property values
    ' match is TRUE = delegate returns true
    ' 

    Public Overloads Function FindAll(Match As Predicate(Of Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)) As List(Of Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)
        ' Applies the same predicate as Find but gathers every match instead of stopping at the
        ' first one.
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXChildPickup))")

        ' The null check comes before any load, just as it does in Find.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If

        ' Searching through Expand means a collection that was never filled is loaded before it is
        ' filtered.
        Dim theList As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups = Expand()
        ' ToList builds a new List each time. The list is empty, never Nothing, when nothing
        ' matches. Adding to or removing from the returned list does not change this collection,
        ' although the items in it are the same objects the collection holds.
        Return (From obj As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup In theList Where Match(obj)).ToList()
    End Function


    '----------------------------------------------------------------------------
    ' Expand
    '
    ' Collections do not have children of their own, so there is no need
    ' to provide an override for the required Expand() method, inherited
    ' from BusinessModelObject, that causes the object to retrieve properties
    ' from the application server. However, this is an intuitive name, providing
    ' the lazy loading semantics that correspond with the definitive Expand()
    ' method.
    '
    Public Overloads Function Expand() As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups
        ' Find and FindAll both call this overload, so any load they cause happens here. The base
        ' does the work, and this wrapper only gives back the typed collection.
        _logger.Debug(BusinessContext, "Executing Expand()")

        ' The cast throws if the base Expand returns anything other than a DRATATIXChildPickups.
        Return DirectCast(MyBase.Expand(), Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups)
    End Function

    '------------------------------------------------------------- ----------------
    ' Expand
    '
    Public Overloads Function Expand(newFilter As Filter) As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups
        ' Passes the filter to the base Expand and casts the result back to this collection type,
        ' so callers do not have to cast it themselves.
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return DirectCast(MyBase.Expand(newFilter), DRATATIXChildPickups)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged. The base decides how it combines the new results
    ''' with rows that are already loaded.
    ''' </summary>
    Public Overloads Function Expand(newFilter As Filter, ByVal append As Boolean) As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXChildPickups)
    End Function

    '---------------------------------------------------------------------
    ' Fill
    '
    Public Overridable Overloads Sub Fill(DRATATIXMasterCustomerId As String, DRATATIXSubCustomerId As Integer, DRATATIXSeqNumber As Long)
        ' Loads the rows whose three key columns equal the arguments. The three parameters follow
        ' the key order that InitializeSchema sets with KeyPosition 1, 2 and 3.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal DRATATIXMasterCustomerId As String,ByVal DRATATIXSubCustomerId As Integer,ByVal DRATATIXSeqNumber As Long)")

        ' Most objects reqire that we reset the filter ...even if empty.
        ' This ensures that calls to Contains and Count will match
        ' Fill's criteria.
        '
        Filter.Reset()

        ' Each filter key must match a property Name set in InitializeSchema, or the criterion
        ' will not match any defined property. The master customer id is added as it is and is not
        ' upper-cased here.
        Filter.Add("DRATATIXMasterCustomerId", DRATATIXMasterCustomerId)
        ' Numeric keys go into the filter as strings. For example, Fill("C1", 0, 5) adds the pairs
        ' "C1", "0" and "5".
        Filter.Add("DRATATIXSubCustomerId", CStr(DRATATIXSubCustomerId))
        Filter.Add("DRATATIXSeqNumber", CStr(DRATATIXSeqNumber))

        ' The parameterless Fill runs with the filter that was just reset and rebuilt, so earlier
        ' criteria do not carry over into this load.
        Fill()
    End Sub

    '---------------------------------------------------------------------
    ' Add
    '
    Public Overridable Overloads Function Add(Item As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup) As Integer
        ' Adds an existing item and returns the index it is expected to have, which is the last
        ' position.
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXChildPickup)")

        MyBase.Add(Item)
        ' The index is worked out from Count after the add. If the collection held 4 items, the
        ' new item is counted at index 4 and Count becomes 5.
        Return Count - 1
    End Function

    Public Overridable Overloads Function Add() As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup
        ' Unlike the Add overload that takes an item, this one does not return an index. It
        ' returns the new item itself, already typed, so its fields can be set directly.
        _logger.Debug(BusinessContext, "Executing Add()")

        ' The base creates the new item. The cast throws if it is not a DRATATIXChildPickup.
        Return DirectCast(MyBase.Add(), Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)
    End Function
    
    '---------------------------------------------------------------------
    ' Remove
    '
    Public Overridable Overloads Sub Remove(Item As Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)
        ' Removes the given item through the base. This wrapper only limits the argument to the
        ' item type.
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXChildPickup)")

        MyBase.Remove(Item)
    End Sub

#End Region

#Region "Initialize Schema:"
    '----------------------------------------------------------------------------------------------------
    ' FULLY SPECIFIED PROPERTIES
    '----------------------------------------------------------------------------------------------------

    '
    ' InitializeSchema
    '
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Builds the schema that maps each property to a column of USR_Y_CHILD_PICKUP, with its
        ' type, limits, key position, lookups and relationships. Each call appends another Schema
        ' to Schemas.
        _logger.Debug("Entering InitializeSchema")

        Dim s As Schema = New Schema
        ' When no full name is given, the schema is named after _List. This is why InitializeClass
        ' must run before this method.
        If Not String.IsNullOrEmpty(strFullName) Then
            s.Name = strFullName
        Else
            s.Name = _List.FullName
        End If

        ' The caption works the same way: the argument is used if it is not empty, and otherwise
        ' the fixed default that follows is used.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            s.ItemCaption = strItemCaption
        Else
            s.ItemCaption = "Child Pickups"
        End If

        ' The schema is tied to a database table rather than to another kind of database object.
        s.TableName = "USR_Y_CHILD_PICKUP"
        s.UsePrimarySearchGroup = True
        s.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXMasterCustomerId
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
        ' First part of the compound key. Its maximum length is not fixed in code but read from an
        ' application parameter.
        With pDRATATIXMasterCustomerId
            .Name = "DRATATIXMasterCustomerId"
            .ColumnName = "USR_MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Master Customer Id"
            .IsValueType = True
            ' KeyPosition orders the three key columns. Master customer id is 1, sub customer id
            ' is 2 and sequence number is 3. Fill uses the same order.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Reads the CUS / CUSTOMER_ID_LENGTH parameter from the cache each time the schema is
            ' built. CInt throws InvalidCastException if the parameter value is not numeric, so a
            ' bad value makes schema initialization fail.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            ' Customer ids are set to upper case, and so are the AddedBy and ChangedBy user ids
            ' below.
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        s.Add(pDRATATIXMasterCustomerId)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXSubCustomerId
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
        ' Second key part. It is an integer limited to the range 0 through 999.
        With pDRATATIXSubCustomerId
            .Name = "DRATATIXSubCustomerId"
            .ColumnName = "USR_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Subcustomer Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        s.Add(pDRATATIXSubCustomerId)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXName
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXName As StringValuePropertyInfo = New StringValuePropertyInfo
        ' Name is one of only two properties marked required. The other is Relationship. All other
        ' value properties may be left empty.
        With pDRATATIXName
            .Name = "DRATATIXName"
            .ColumnName = "USR_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        s.Add(pDRATATIXName)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXLicense
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXLicense As StringValuePropertyInfo = New StringValuePropertyInfo
        ' License and the phone and pager columns that follow all have the same shape: optional
        ' varchar of up to 50 characters with no capitalization rule.
        With pDRATATIXLicense
            .Name = "DRATATIXLicense"
            .ColumnName = "USR_LICENSE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt License"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        s.Add(pDRATATIXLicense)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXHomePhone
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXHomePhone As StringValuePropertyInfo = New StringValuePropertyInfo
        ' The three phone columns are independent strings, and no check here links them to the
        ' phone type codes.
        With pDRATATIXHomePhone
            .Name = "DRATATIXHomePhone"
            .ColumnName = "USR_HOME_PHONE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Home Phone"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        s.Add(pDRATATIXHomePhone)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXWorkPhone
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXWorkPhone As StringValuePropertyInfo = New StringValuePropertyInfo
        With pDRATATIXWorkPhone
            .Name = "DRATATIXWorkPhone"
            .ColumnName = "USR_WORK_PHONE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Work Phone"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        s.Add(pDRATATIXWorkPhone)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXOtherPhone
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXOtherPhone As StringValuePropertyInfo = New StringValuePropertyInfo
        With pDRATATIXOtherPhone
            .Name = "DRATATIXOtherPhone"
            .ColumnName = "USR_OTHER_PHONE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Other Phone"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        s.Add(pDRATATIXOtherPhone)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXSeqNumber
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXSeqNumber As LongValuePropertyInfo = New LongValuePropertyInfo
        ' Third key part. It is the only property marked both auto-numbered and generated upfront,
        ' so its value is not expected from the caller.
        With pDRATATIXSeqNumber
            .Name = "DRATATIXSeqNumber"
            .ColumnName = "USR_SEQ_NO"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Seq Number"
            .IsAutoNumbered = True
            .IsValueType = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' Allows up to twelve digits, the same range given to ConcurrencyId and the emergency
            ' contact id.
            .MaxValue = 999999999999
        End With
        s.Add(pDRATATIXSeqNumber)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' AddedBy
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
        ' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId map the table's audit columns
        ' ADDOPER, ADDDATE, MODOPER, MODDATE and CONCURRENCY_ID.
        With pAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        s.Add(pAddedBy)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' AddedOn
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
        With pAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is read once, while the schema is built. Taking .Date drops the time
            ' part, so a server time of 14:32 becomes midnight of that day.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        s.Add(pAddedOn)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' ChangedBy
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
        With pChangedBy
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
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        s.Add(pChangedBy)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' ChangedOn
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
        ' ChangedOn has no default, unlike AddedOn, so it stays unset until a value is written to
        ' it.
        With pChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        s.Add(pChangedOn)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' ConcurrencyId
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
        With pConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            ' New rows start at 0. The value may not go below 0 or above twelve digits.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        s.Add(pConcurrencyId)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXPinCode
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXPinCode As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
        ' The pin code is stored as a Decimal with a signed range of up to eighteen digits.
        ' Because it is numeric, leading zeros are not kept.
        With pDRATATIXPinCode
            .Name = "DRATATIXPinCode"
            .ColumnName = "USR_PIN_CODE"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Pin Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999999999D
            .MaxValue = 999999999999999999D
        End With
        s.Add(pDRATATIXPinCode)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXPager
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXPager As StringValuePropertyInfo = New StringValuePropertyInfo
        With pDRATATIXPager
            .Name = "DRATATIXPager"
            .ColumnName = "USR_PAGER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Pager"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        s.Add(pDRATATIXPager)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXChildPickupComments
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXChildPickupComments As StringValuePropertyInfo = New StringValuePropertyInfo
        ' The comments field is longer than the other text fields, allowing up to 255 characters.
        With pDRATATIXChildPickupComments
            .Name = "DRATATIXChildPickupComments"
            .ColumnName = "USR_CHILD_PICKUP_COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Child Pickup Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_MEDIUM"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
        End With
        s.Add(pDRATATIXChildPickupComments)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXCustomerCommunicationEmergencyContactId
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXCustomerCommunicationEmergencyContactId As LongValuePropertyInfo = New LongValuePropertyInfo
        ' This id is stored as a plain column. It takes no part in the EmergencyContacts
        ' relationship below.
        With pDRATATIXCustomerCommunicationEmergencyContactId
            .Name = "DRATATIXCustomerCommunicationEmergencyContactId"
            .ColumnName = "USR_CUS_COMMUNICATION_EMERGENCY_CONTACT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Customer Communication Emergency Contact Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        s.Add(pDRATATIXCustomerCommunicationEmergencyContactId)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXAuthorizeToPickupFlag
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXAuthorizeToPickupFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
        ' Both flags are Boolean properties with TypeRef YES_NO. Neither has a default value.
        With pDRATATIXAuthorizeToPickupFlag
            .Name = "DRATATIXAuthorizeToPickupFlag"
            .ColumnName = "USR_AUTHORIZE_TO_PICKUP_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Authorize To Pickup"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        s.Add(pDRATATIXAuthorizeToPickupFlag)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXCustodyOrderOnFileFlag
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXCustodyOrderOnFileFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
        With pDRATATIXCustodyOrderOnFileFlag
            .Name = "DRATATIXCustodyOrderOnFileFlag"
            .ColumnName = "USR_CUSTODY_ORDER_ON_FILE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Custody Order On File Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        s.Add(pDRATATIXCustodyOrderOnFileFlag)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXRelationship
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXRelationship As CodePropertyInfo = New CodePropertyInfo
        ' The relationship value must come from the application code lookup. The three parameters
        ' narrow that lookup to active codes in the USR subsystem of type CHILD_PICKUP_RELATION.
        With pDRATATIXRelationship
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.UseCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DRATATIXRelationship"
            .ColumnName = "USR_RELATIONSHIP"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Relationship"
            .IsValueType = True
            ' Being a required code property, a row cannot be left without a relationship code.
            .IsRequired = True
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            ' The third argument of each CodeParameter is False for every parameter in this
            ' schema.
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "USR", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CHILD_PICKUP_RELATION", False))
        End With
        s.Add(pDRATATIXRelationship)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXPhoneTypeCode1
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXPhoneTypeCode1 As CodePropertyInfo = New CodePropertyInfo
        ' The three phone type codes use the same lookup parameters as each other (ActiveFlag Y,
        ' subsystem CUS, type PHONE_TYPE). These differ from the USR lookup used by Relationship.
        ' None of the three is required.
        With pDRATATIXPhoneTypeCode1
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.UseCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DRATATIXPhoneTypeCode1"
            .ColumnName = "USR_PHONE_TYPE_CODE_1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Cmt Phone Type Code 1"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PHONE_TYPE", False))
        End With
        s.Add(pDRATATIXPhoneTypeCode1)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXPhoneTypeCode2
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXPhoneTypeCode2 As CodePropertyInfo = New CodePropertyInfo
        With pDRATATIXPhoneTypeCode2
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.UseCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DRATATIXPhoneTypeCode2"
            .ColumnName = "USR_PHONE_TYPE_CODE_2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Cmt Phone Type Code 2"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PHONE_TYPE", False))
        End With
        s.Add(pDRATATIXPhoneTypeCode2)


        '---------------------------------------------------------------------------------------------------------------------------------------
        ' DRATATIXPhoneTypeCode3
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pDRATATIXPhoneTypeCode3 As CodePropertyInfo = New CodePropertyInfo
        With pDRATATIXPhoneTypeCode3
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.UseCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DRATATIXPhoneTypeCode3"
            .ColumnName = "USR_PHONE_TYPE_CODE_3"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Cmt Phone Type Code 3"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PHONE_TYPE", False))
        End With
        s.Add(pDRATATIXPhoneTypeCode3)

        '---------------------------------------------------------------------------------------------------------------------------------------
        ' EmergencyContacts
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim pEmergencyContacts As ListPropertyInfo = New ListPropertyInfo()
        ' A child list property, not a column. It has no ColumnName and IsValueType is False, and
        ' its contents are the CustomerCommunicationEmergencyContacts collection.
        With pEmergencyContacts
            .Name = "EmergencyContacts"
            .Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContacts)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public

            'EmergencyContacts
            .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContacts)
            ' Both occurrence bounds are set to 0 here, and the relationship is declared as
            ' one-to-many.
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany

            ' Emergency contacts are joined on master and sub customer id only, not on
            ' DRATATIXSeqNumber or DRATATIXCustomerCommunicationEmergencyContactId. Every pickup row for
            ' the same customer therefore sees the same set of contacts. SetOnFill pushes this
            ' row's two ids into those fields when the child list is filled.
            .Relationship.Add(New RelationshipPair("DRATATIXMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("DRATATIXSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))

        End With
        ' EmergencyContacts is the last property added. After it, the finished schema is appended
        ' to Schemas.
        s.Add(pEmergencyContacts)


        'add to the schema list
        Schemas.Add(s)
        _logger.Debug("Exiting InitializeSchema")
    End Sub


#End Region

    '---------------------------------------------------------------------
    ' PropertyDescriptors
    '
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Descriptors come from the concrete item type resolved at run time, which can differ from
        ' the DRATATIXChildPickup interface type named here.
        Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup))
        ' Looks for a public static PropertyDescriptors method on the run-time item type,
        ' including ones inherited from base classes. If more than one overload has that name,
        ' GetMethod throws AmbiguousMatchException.
        Dim descriptorsMethod As MethodInfo = itemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        ' When the item type has no such method, the descriptors come from standard TypeDescriptor
        ' reflection over the public properties of that type.
        If descriptorsMethod Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
        Else
            ' The method is invoked as a static with no arguments. If the method found needs
            ' parameters, Invoke throws TargetParameterCountException, and if it returns something
            ' else, the DirectCast throws.
            Return DirectCast(descriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class

End Namespace
