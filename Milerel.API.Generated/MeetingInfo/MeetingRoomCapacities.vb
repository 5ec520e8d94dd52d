' Defines a typed collection of meeting room capacity records on top of BusinessObjectCollection,
' narrowing the base's untyped members to MeetingRoomCapacity. InitializeClass records the list
' and item interface types and resolves their API types. InitializeSchema maps each item to
' columns of MTG_ROOM_CAPACITY, with a four-part key and a one-to-many link to
' MeetingRoomScheduleMasters. Fill sets a filter from the four key values before calling the base
' Fill. Find and FindAll apply a predicate to the collection returned by Expand, and each public
' operation writes a debug entry to one logger shared by all instances.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo

<Serializable()>
    <ComponentModel.DescriptionAttribute("MeetingRoomCapacities")> _
    <ComponentModel.Bindable(True)>
    <ComponentModel.ListBindable(True)> Public Class MeetingRoomCapacities
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared, so every instance of this collection writes to the same class-level logger
        ''' rather than creating one per object.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes user, organization and organization unit identifiers straight to the base
        ''' constructor; nothing is stored here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A name supplied here survives InitializeClass, which only assigns the default name when
        ''' Name is still empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; state restoration is
        ''' left entirely to the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Class Initialization"

        ''' <summary>
        ''' Must run before InitializeSchema is called without a full name, because that method
        ''' falls back to _List.FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Keeps a caller-supplied name and only fills in the default when none was given.
            If Me.Name.Length = 0 Then Me.Name = "MeetingRoomCapacities"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo
            _List = GetType(MeetingRoomCapacities)
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold the API
            ' types that [Global].App resolves for those interfaces.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MeetingRoomCapacity)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

        '''<Summary>Get MeetingRoomCapacity objects in this collection</Summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRoomCapacity
            Get
                ' Out-of-range indexes return Nothing instead of throwing; for example, with Count
                ' = 3, indexes -1 and 3 both yield Nothing and 0 to 2 return items. The And
                ' operator evaluates both comparisons, which is harmless here.
                If (nIndex >= 0 And nIndex < Count) Then Return CType(MyBase.Item(nIndex), MeetingRoomCapacity) Else Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item for which Match is true, or Nothing when no item matches.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of MeetingRoomCapacity)) As MeetingRoomCapacity
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingRoomCapacity))")
            ' A null predicate is rejected before Expand is called, so no expansion work happens
            ' for invalid input.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection returned by Expand, not directly over the items
            ' held in Me.
            Dim arr As MeetingRoomCapacities = Expand()
            Return (From obj As MeetingRoomCapacity In arr Where Match(obj) Select obj).FirstOrDefault
        End Function

        ''' <summary>
        ''' Returns every matching item in enumeration order; when nothing matches the result is an
        ''' empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of MeetingRoomCapacity)) As List(Of MeetingRoomCapacity)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRoomCapacity))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim arr As MeetingRoomCapacities = Expand()
            Return (From obj As MeetingRoomCapacity In arr Where Match(obj) Select obj).toList()
        End Function

        ''' <summary>
        ''' Shadows the base Expand only to return this collection type; the base result is
        ''' converted implicitly to MeetingRoomCapacities.
        ''' </summary>
        Public Shadows Function Expand() As MeetingRoomCapacities
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Same narrowing as the parameterless overload, passing the filter through unchanged.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingRoomCapacities
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is forwarded unchanged; this wrapper adds only logging and the narrowed
        ''' return type.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingRoomCapacities
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' The four arguments match the schema's key columns at key positions 1 to 4, so the filter
        ''' selects rows by the full key of a room configuration.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal FacilityMasterCustomer As String, ByVal FacilitySubCustomer As Integer, ByVal FacilityRoomId As String, ByVal ConfigurationCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal FacilityMasterCustomer As String,ByVal FacilitySubCustomer As Integer,ByVal FacilityRoomId As String,ByVal ConfigurationCode As String)")
            ' Resetting first discards criteria left from an earlier Fill or Expand, so only these
            ' four conditions apply to the load.
            MyBase.Filter.Reset()
            MyBase.Filter.Add("FacilityMasterCustomer", FacilityMasterCustomer)
            MyBase.Filter.Add("FacilitySubCustomer", FacilitySubCustomer)
            MyBase.Filter.Add("FacilityRoomId", FacilityRoomId)
            MyBase.Filter.Add("ConfigurationCode", ConfigurationCode)
            ' Calls the parameterless Fill, which loads rows using the filter built just above.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after adding, which is the last index; for example, a collection of 2
        ''' items grows to 3 and 2 is returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As MeetingInfo.MeetingRoomCapacity) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRoomCapacity)")
            ' The cast to BusinessObject selects the base overload instead of recursing into this
            ' one.
            MyBase.Add(CType(Item, BusinessObject))
            Return Count - 1
        End Function

        ''' <summary>
        ''' Has no access modifier, which makes it Public by Visual Basic default; the item returned
        ''' by the base is narrowed to MeetingRoomCapacity.
        ''' </summary>
        Overridable Shadows Function Add() As MeetingRoomCapacity
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As MeetingInfo.MeetingRoomCapacity)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRoomCapacity)")
            ' Casting to BusinessObject routes the call to the base Remove overload.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

#Region "Schema Initialization Code"

        ''' <summary>
        ''' Builds one Schema describing each item's columns, key, lookups and child list, then
        ''' registers it in Schemas. Empty or null arguments fall back to the list type's full name
        ''' and a fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim s As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                ' Depends on _List having been set by InitializeClass; otherwise there is no type
                ' name to read.
                s.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Meeting Room Capacity"
            End If
            ' Items read and write the MTG_ROOM_CAPACITY table directly, as DatabaseObjectType is
            ' set to Table below.
            s.TableName = "MTG_ROOM_CAPACITY"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			
            Dim AddedBy As New StringValuePropertyInfo
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required, while ChangedBy, declared further down, is not.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(AddedBy)

            Dim AddedOn As New DateValuePropertyInfo
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(AddedOn)

            ' Capacity must be a whole number from 0 to 99999 and starts at 0 on a new item.
            Dim Capacity As New IntegerValuePropertyInfo
            With Capacity
                .Name = "Capacity"
                .ColumnName = "CAPACITY"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Capacity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            s.Add(Capacity)

            Dim ChangedBy As New StringValuePropertyInfo
            With ChangedBy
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
            s.Add(ChangedBy)

            Dim ChangedOn As New DateValuePropertyInfo
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(ChangedOn)

            Dim Comments As New StringValuePropertyInfo
            With Comments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 2000
            End With
            s.Add(Comments)

            ' Holds a 64-bit integer limited to 0 to 999999999999.
            Dim ConcurrencyId As New LongValuePropertyInfo
            With ConcurrencyId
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
            s.Add(ConcurrencyId)

            ' FacilityMasterCustomer is the first part of the four-part key, and like every key
            ' column it cannot change on update.
            Dim FacilityMasterCustomer As New StringValuePropertyInfo
            With FacilityMasterCustomer
                .Name = "FacilityMasterCustomer"
                .ColumnName = "FACILITY_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Facility ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The maximum length is read from the cached CUS application parameter
                ' CUSTOMER_ID_LENGTH each time the schema is built, using a fresh BusinessContext,
                ' so it follows that configuration rather than a fixed number.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            s.Add(FacilityMasterCustomer)

            Dim FacilityRoomId As New StringValuePropertyInfo
            With FacilityRoomId
                .Name = "FacilityRoomId"
                .ColumnName = "FACILITY_ROOM_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Room Type"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Key position 3 in the schema, but Fill takes FacilityRoomId as its third
                ' argument after FacilitySubCustomer, so argument order and key order differ.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            s.Add(FacilityRoomId)

            Dim FacilitySubCustomer As New IntegerValuePropertyInfo
            With FacilitySubCustomer
                .Name = "FacilitySubCustomer"
                .ColumnName = "FACILITY_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Key position 2, limited to values 0 to 999.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            s.Add(FacilitySubCustomer)

            ' ConfigurationCode is the fourth key part and is validated against a code lookup
            ' rather than a free-text column.
            Dim ConfigurationCode As New CodePropertyInfo
            With ConfigurationCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "ConfigurationCode"
                .ColumnName = "CONFIGURATION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Configuration"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' These two parameters restrict the lookup to codes of subsystem MTG and type
                ' ROOM_CONFIGURATION.
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "ROOM_CONFIGURATION", False))
            End With
            s.Add(ConfigurationCode)

            ' Child list of MeetingRoomScheduleMasters that shares this record's full key; each
            ' pair links a property here to the property of the same meaning on the child.
            Dim RoomMasters As New ListPropertyInfo
            With RoomMasters
                .Name = "RoomMasters"
                .Type = GetType(MeetingRoomScheduleMasters)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Room Masters"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(MeetingRoomScheduleMasters)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                ' The DoNotCopy flag is passed on every pair, so these key values are not
                ' propagated to child items through this relationship.
                .Relationship.Add(New RelationshipPair("FacilityMasterCustomer", "FacilityMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("FacilitySubCustomer", "FacilitySubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("ConfigurationCode", "ConfigurationCode", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                ' The target side is spelled FacilityRoomID, with a capital D, unlike the local
                ' FacilityRoomId; that exact name is what the relationship refers to on the child.
                .Relationship.Add(New RelationshipPair("FacilityRoomId", "FacilityRoomID", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
            End With
            s.Add(RoomMasters)

            ' Registering the schema is the last step, so the schema is added only after all its
            ' properties are defined.
            Me.Schemas.Add(s)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the API type for the item interface and looks for a public static
        ''' PropertyDescriptors method, inherited ones included through FlattenHierarchy. If it
        ''' exists, its result is returned; otherwise it falls back to the standard TypeDescriptor
        ''' properties of that type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingRoomCapacity))
            Dim mi As Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            If mi Is Nothing Then
                Return ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' Invoked with no target and no arguments because the method looked up is static
                ' and parameterless.
                Return DirectCast(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class


End Namespace
