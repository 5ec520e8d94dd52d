' Defines a typed collection of SubscriptionPostalZoneDetail items over the SUB_POSTAL_ZONE_DETAIL
' table, built on BusinessObjectCollection. InitializeClass records the list and item types and
' resolves their API types, and InitializeSchema then describes each mapped column as a property
' info and registers the resulting schema. The schema name falls back to the list type recorded by
' InitializeClass, so that method has to run first. Typed wrappers over the base Item, Expand,
' Add, Remove and Fill cast results to the detail types, and Find and FindAll run a caller
' predicate over whatever Expand returns. PropertyDescriptors resolves the same item API type to
' expose its property metadata.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Imports TIMSS.Enumerations


Namespace SubscriptionInfo
    
    ''' <summary>
    ''' Subscription Postal Zone Detail
    ''' </summary>
    <Serializable(), _
    Description("SubscriptionPostalZoneDetails"), _
    ComponentModel.Bindable(True), _
    ComponentModel.ListBindable(True)>  _
    Public Class SubscriptionPostalZoneDetails
        Inherits BusinessObjectCollection
        
        ''' <summary>
        ''' Logger for this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


        ''' <summary>
        ''' Initializes a new instance of the <see cref="SubscriptionPostalZoneDetails"/> class.
        ''' </summary>
        Public Sub New()
            ' Forwards to the base parameterless constructor; any class setup happens in the base.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Initializes a new instance of the <see cref="SubscriptionPostalZoneDetails"/> class.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Passes the user, organization and organization unit identifiers straight to the base
            ' constructor without checking them.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        ''' <summary>
        ''' Initializes a new instance of the <see cref="SubscriptionPostalZoneDetails"/> class.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Used when this collection is created as a named child of another business object;
            ' both arguments go to the base unchanged.
            MyBase.New(Name, ParentObject)
        End Sub
        
        ''' <summary>
        ''' Initializes a new instance of the <see cref="SubscriptionPostalZoneDetails"/> class.
        ''' This constructor is used by the serialization engine for cloning, passing data between client and server, etc.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Initiate class and list type information.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' Sets the metadata that InitializeSchema and PropertyDescriptors depend on: the
            ' collection name, its namespace, and the list and item types with their resolved API
            ' types.
            _logger.Debug("Entering InitializeClass()")

            'setting up referencing information
            If Name.Length = 0 Then Name = "SubscriptionPostalZoneDetails"
            ' The name assignment above only runs when no name was supplied, so a name passed to a
            ' constructor is kept.
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo

            'list and item class
            _List = GetType(SubscriptionPostalZoneDetails)
            ' _List holds the declared collection type, while _ListType holds the type returned
            ' for it by GetAPITypeForInterface; both are kept because callers may need either one.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(SubscriptionPostalZoneDetail)
            ' The item type gets the same treatment, and PropertyDescriptors performs this same
            ' lookup for SubscriptionPostalZoneDetail.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        ''' <summary>
        ''' Gets item at index position nIndex of the list
        ''' </summary>
        Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionPostalZoneDetail
            Get
                ' Both bounds are checked so that a bad index yields Nothing instead of an
                ' exception from the base list. With Count = 3, indexes 0 to 2 return items, while
                ' 3 or -1 return Nothing.
                If (nIndex >= 0) And (nIndex < Count) Then
                    Return DirectCast(MyBase.Item(nIndex), SubscriptionPostalZoneDetail)
                Else
                    ' Callers must test for Nothing, because an out-of-range index is not reported
                    ' any other way.
                    Return Nothing
                End If
            End Get
        End Property
        
        ''' <summary>
        ''' Searches for an element that matches the predicates defined by the specified predicate, and returns the first occurrence within the entire List.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of SubscriptionPostalZoneDetail)) As SubscriptionPostalZoneDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionPostalZoneDetail))")
            ' The predicate is checked before Expand is called, so a null predicate fails without
            ' triggering any expand work.
            If Match Is Nothing Then
               Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection that Expand returns rather than over whatever is
            ' already held, so calling Find may populate the collection first.
            Dim result = Expand
            ' Items are tested in collection order and the first one the predicate accepts is
            ' returned; if nothing matches, FirstOrDefault returns Nothing.
            Return (From obj As SubscriptionPostalZoneDetail In result Where Match(obj)).FirstOrDefault
        End Function
        
        ''' <summary>
        ''' Searches for an element that matches the conditions defined by the specified predicate, and returns all element that match the conditions.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of SubscriptionPostalZoneDetail)) As List(Of SubscriptionPostalZoneDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionPostalZoneDetail))")
            If Match Is Nothing Then
               Throw New ArgumentNullException("Match")
            End If
            Dim result = Expand
            ' Has the same flow as Find but collects every match into a new List, which is empty
            ' rather than Nothing when no item matches.
            Return (From obj As SubscriptionPostalZoneDetail In result Where Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Populates this collection from the database.
        ''' </summary>
        Public Shadows Function Expand() As SubscriptionPostalZoneDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' CType needs the base result to be this collection type; any other type raises an
            ' InvalidCastException here.
            Return CType(MyBase.Expand,SubscriptionPostalZoneDetails)
        End Function
        
        ''' <summary>
        ''' Populates this collection from the database based on the filter passed in.  Uses this filter to populate all child collections in the collection
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionPostalZoneDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter is handed to the base unchanged, and the result is cast the same way as
            ' in the parameterless overload.
            Return CType(MyBase.Expand(newFilter),SubscriptionPostalZoneDetails)
        End Function
        
        ''' <summary>
        ''' Adds the append flag to the filtered overload and passes both values to the base, whose
        ''' handling of the flag decides what happens to existing items.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionPostalZoneDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter,append),SubscriptionPostalZoneDetails)
        End Function
        
        ''' <summary>
        ''' Method to fill the SubscriptionPostalZoneDetail by the unique parameter(s).
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal SubPostalZoneDetailId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal SubPostalZoneDetailId As Long)")
            ' Clears any conditions already on the filter so that only the key condition below
            ' applies to this fill.
            Filter.Reset
            ' The key is added as text under the same name as the key property defined in
            ' InitializeSchema; for example, an id of 42 becomes the value "42".
            Filter.Add("SubPostalZoneDetailId", CStr(SubPostalZoneDetailId))
            
            ' Calls the parameterless Fill, which uses the filter that was just prepared, so the
            ' Reset and Add steps must come before this call.
            Fill
        End Sub
        
        ''' <summary>
        ''' Adds an SubscriptionPostalZoneDetail to this collection.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As SubscriptionPostalZoneDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionPostalZoneDetail)")
            ' The item is passed to the base with no type or null check at this level.
            MyBase.Add(Item)
            ' Returns the last position after the add. If the base appends one item to a list of
            ' 3, Count becomes 4 and the returned index is 3.
            Return Me.Count - 1
        End Function
        
        ''' <summary>
        ''' Adds a new SubscriptionPostalZoneDetail to this collection, creating it if necessary.
        ''' </summary>
        Public Overridable Overloads Function Add() As SubscriptionPostalZoneDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            ' Lets the base create and add the new item, then casts it to the detail type; the
            ' base must produce a SubscriptionPostalZoneDetail or the cast fails.
            Return CType(MyBase.Add,SubscriptionPostalZoneDetail)
        End Function
        
        ''' <summary>
        ''' Removes the provided SubscriptionPostalZoneDetail from the collection.  Does not physically delete from the database.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionPostalZoneDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionPostalZoneDetail)")
            ' Delegates directly to the base; this method does no lookup or logging beyond the
            ' debug entry.
            MyBase.Remove(Item)
        End Sub        
        
        ''' <summary>
        ''' Initiate class and list type information.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            
            ' A new schema is built on each call and appended to Schemas at the end, so calling
            ' this again adds another schema instead of replacing the earlier one.
            Dim schema As Schema = New Schema()
            ' An explicit full name takes priority; an empty string or Nothing both fall back to
            ' the list type name.
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
               ' _List is assigned in InitializeClass, so that method must have run before this
               ' line or the FullName access fails.
               schema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
               schema.ItemCaption = "Subscription Postal Zone Detail"
            End If
            ' Every ColumnName set below refers to a column of this table.
            schema.TableName = "SUB_POSTAL_ZONE_DETAIL"
                        
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Source
            ' Only this property info is created at its declaration; each of the others gets its
            ' New just before its own With block, because a With on Nothing would throw.
            Dim strvpiAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            Dim dtiAddedOn As DateValuePropertyInfo
            Dim strvpiChangedBy As StringValuePropertyInfo
            Dim dtiChangedOn As DateValuePropertyInfo
            Dim lviConcurrencyId As LongValuePropertyInfo
            Dim mviCost As DecimalValuePropertyInfo
            Dim strvpiDestPostalHigh As StringValuePropertyInfo
            Dim strvpiDestPostalLow As StringValuePropertyInfo
            Dim lviSubPostalZoneDetailId As LongValuePropertyInfo
            Dim strvpiZoneId As StringValuePropertyInfo
            Dim cpiAppCountryLookup As CodePropertyInfo
            Dim cpiAppCountryLookup1 As CodePropertyInfo
            Dim cpiAppCodeLookup As CodePropertyInfo
            Dim cpiAppCodeLookup1 As CodePropertyInfo
            Dim cpiAppStateLookup As CodePropertyInfo

            'Initializes the strvpiAddedBy property info
            With strvpiAddedBy
                .Name = "AddedBy"
                ' Each property info maps the public Name used in code to the database column in
                ' ColumnName.
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is marked required, while its AddedOn partner is not.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' Lengths are capped at 20 characters for user ids, matching the USER_ID type
                ' reference that ChangedBy also uses.
                .MaxLength = 20
            End With
            schema.Add(strvpiAddedBy)

            'Initializes the dtiAddedOn property info
            dtiAddedOn = New DateValuePropertyInfo()
            With dtiAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(dtiAddedOn)

            'Initializes the strvpiChangedBy property info
            strvpiChangedBy = New StringValuePropertyInfo()
            With strvpiChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(strvpiChangedBy)

            'Initializes the dtiChangedOn property info
            dtiChangedOn = New DateValuePropertyInfo()
            With dtiChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(dtiChangedOn)

            'Initializes the lviConcurrencyId property info
            lviConcurrencyId = New LongValuePropertyInfo()
            With lviConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' The allowed range runs from 0 to 999999999999, which is twelve digits; the key
                ' property below uses the same bounds.
                .MinValue = Convert.ToInt64(0)
                .MaxValue = Convert.ToInt64(999999999999)
            End With
            schema.Add(lviConcurrencyId)

            'Initializes the mviCost property info
            mviCost = New DecimalValuePropertyInfo()
            With mviCost
                .Name = "Cost"
                .ColumnName = "COST"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Cost"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = AccessModifiers.Public
                ' Ten integer digits and two decimal places are allowed in either direction, so a
                ' value such as 12.50 is valid and a negative cost is accepted.
                .MinValue = -9999999999.99D
                .MaxValue = 9999999999.99D
            End With
            schema.Add(mviCost)

            'Initializes the strvpiDestPostalHigh property info
            strvpiDestPostalHigh = New StringValuePropertyInfo()
            With strvpiDestPostalHigh
                .Name = "DestPostalHigh"
                .ColumnName = "DEST_POSTAL_HIGH"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Postal Code High"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The high and low postal codes share the POSTAL_CODE reference and a 15-character
                ' limit, and both are held as strings.
                .MaxLength = 15
            End With
            schema.Add(strvpiDestPostalHigh)

            'Initializes the strvpiDestPostalLow property info
            strvpiDestPostalLow = New StringValuePropertyInfo()
            With strvpiDestPostalLow
                .Name = "DestPostalLow"
                .ColumnName = "DEST_POSTAL_LOW"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Postal Code Low"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15
            End With
            schema.Add(strvpiDestPostalLow)

            'Initializes the lviSubPostalZoneDetailId property info
            lviSubPostalZoneDetailId = New LongValuePropertyInfo()
            With lviSubPostalZoneDetailId
                .Name = "SubPostalZoneDetailId"
                .ColumnName = "SUB_POSTAL_ZONE_DETAIL_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Postal Zone Detail ID"
                ' The key is auto-numbered and not generated upfront, and it is the only property
                ' with a KeyPosition, making it the single-column key that Fill(Long) filters on.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = Convert.ToInt64(0)
                .MaxValue = Convert.ToInt64(999999999999)
            End With
            schema.Add(lviSubPostalZoneDetailId)

            'Initializes the strvpiZoneId property info
            strvpiZoneId = New StringValuePropertyInfo()
            With strvpiZoneId
                .Name = "ZoneId"
                .ColumnName = "ZONE_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Zone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                ' Unlike the other string properties, ZoneId sets no MaxLength.
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(strvpiZoneId)

            'Initializes the cpiAppCountryLookup property info
            cpiAppCountryLookup = New CodePropertyInfo()
            With cpiAppCountryLookup
                ' Code properties take their values from a named lookup in the local database;
                ' PropertyType is Code here rather than Value.
                .LookupType = LookupEnums.LookupConfigType.LocalDatabase
                .LookupName = "AppCountryLookup"
                
                .Name = "DestCountryCode"
                .ColumnName = "DEST_COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Dest Country"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(cpiAppCountryLookup)

            'Initializes the cpiAppCountryLookup1 property info
            cpiAppCountryLookup1 = New CodePropertyInfo()
            With cpiAppCountryLookup1
                .LookupType = LookupEnums.LookupConfigType.LocalDatabase
                ' The ship country uses the same AppCountryLookup as the destination country, and
                ' the two properties are told apart by Name and ColumnName.
                .LookupName = "AppCountryLookup"
                
                .Name = "ShipCountryCode"
                .ColumnName = "SHIP_COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Ship Country"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(cpiAppCountryLookup1)

            'Initializes the cpiAppCodeLookup property info
            cpiAppCodeLookup = New CodePropertyInfo()
            With cpiAppCodeLookup
                .LookupType = LookupEnums.LookupConfigType.LocalDatabase
                .LookupName = "AppCodeLookup"
                
                .Name = "ShipLocationCode"
                .ColumnName = "SHIP_LOCATION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Ship Location"
                .IsValueType = True
                .IsRequired = True
                ' Only ShipCountryCode, ShipLocationCode and ShipViaCode are flagged for advanced
                ' search.
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' AppCodeLookup is shared by two properties, so these Subsystem and Type
                ' parameters narrow it to one code set; ShipViaCode below uses ORD and SHIP_VIA
                ' instead.
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_LOCATION", False))
            End With
            schema.Add(cpiAppCodeLookup)

            'Initializes the cpiAppCodeLookup1 property info
            cpiAppCodeLookup1 = New CodePropertyInfo()
            With cpiAppCodeLookup1
                .LookupType = LookupEnums.LookupConfigType.LocalDatabase
                .LookupName = "AppCodeLookup"
                
                .Name = "ShipViaCode"
                .ColumnName = "SHIP_VIA_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Ship-Via"
                .IsValueType = True
                ' Ship location and ship-via are the only required code properties, and neither
                ' country nor state is required.
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
            End With
            schema.Add(cpiAppCodeLookup1)

            'Initializes the cpiAppStateLookup property info
            cpiAppStateLookup = New CodePropertyInfo()
            With cpiAppStateLookup
                .LookupType = LookupEnums.LookupConfigType.LocalDatabase
                .LookupName = "AppStateLookup"
                
                .Name = "StateCode"
                .ColumnName = "STATE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "State"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(cpiAppStateLookup)

            ' The schema is registered only after all fifteen property infos have been added, so a
            ' property added after this line would not be part of the registered schema.
            Me.Schemas.Add(schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Returns the static property descriptors on the object's Persona; Calls the base BO implementation to get the property descriptors in the event that we are a child person object.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Uses the same interface-to-API-type lookup as InitializeClass so that descriptors
            ' describe the concrete item type.
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionPostalZoneDetail))
            ' FlattenHierarchy together with Static and Public lets a shared PropertyDescriptors
            ' method inherited from a base class of the item type be found.
            Dim mi = t.GetMethod("PropertyDescriptors",Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            If mi Is Nothing Then
               ' When the item type offers no such method, standard component-model reflection
               ' over its public properties is used instead.
               Return TypeDescriptor.GetProperties(t)
            End If
            ' The method is shared, so it is invoked with no instance and no arguments, and its
            ' result is cast to a PropertyDescriptorCollection.
            Return CType(mi.Invoke(Nothing,Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
        
    End Class
    
End Namespace
