Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Milerel.API.Core

Namespace MeetingInfo
''' <summary>
''' MeetingRoomScheduleDetails would be described here
''' </summary>
<Serializable()>
<Description("MeetingRoomScheduleDetails")>
<Global.System.ComponentModel.Bindable(True)> _
<Global.System.ComponentModel.ListBindable(True)> _
Public Class MeetingRoomScheduleDetails
    Inherits BusinessObjectCollection

    Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Constructor that initializes the object and associates a <see cref="BusinessContext" /> containing the specified <paramref name="UserId" />, <paramref name="OrgId" /> and <paramref name="OrgUnitId" />.
    ''' </summary>
    ''' <param name="UserId">A <see cref="System.String" /> value that specifies the user ID value to be set.</param>
    ''' <param name="OrgId">A <see cref="System.String" /> value that specifies the org ID value to be set.</param>
    ''' <param name="OrgUnitId">A <see cref="System.String" /> value that specifies the org unit ID value to be set.</param>
    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Constructor that initializes the object with default property values.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Constructor that initializes the object, specifies the collection's name, and associates the collection's parent object.
    ''' </summary>
    ''' <param name="Name">The name that this object collection should be known as</param>
    ''' <param name="ParentObject">The <see cref="BusinessObject" /> this object collection should be aggregated by.</param>
    Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Constructor that initializes the object from a <see cref="SerializationInfo" /> and <see cref="StreamingContext" /> sent in the context of Serialization/Deserialization of a remoted object
    ''' </summary>
    ''' <param name="info">The SerializationInfo passed to GetObjectData by the remoting host; contains the serialized data members for this object.</param>
    ''' <param name="context">The StreamingContext passed to GetObjectData by the remoting host; contains the serialized data members for this object.</param>
    Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        'Note: this is used when objects are being passed between client/server and deserialized for use
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    '''  Initializes all common object properties.  This method is called by the constructors only and is not normally called by the caller.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The Name/ParentObject constructor may already have set Name. This default applies only
        ' when Name is still empty.
        If Name.Length = 0 Then
            Name = "MeetingRoomScheduleDetails"
        End If
        MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.MeetingInfo ' ie: Meeting, Renewals, Membership, etc...
        _List = GetType(MeetingRoomScheduleDetails)
        ' _List and _Item hold the declared types, and the matching API types are resolved through
        ' App.GetAPITypeForInterface. Instances come from the resolved types, not necessarily from
        ' these classes.
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(MeetingRoomScheduleDetail)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
      End Sub

    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRoomScheduleDetail
        Get
            ' An index outside 0 to Count - 1 returns Nothing instead of throwing, so callers must
            ' test the result. With 3 items, for example, index 3 or -1 gives Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), MeetingRoomScheduleDetail)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first instance of the Milerel.API.Generated.MeetingRoomScheduleDetail object in the collection that satisfies the conditions specified in the <paramref name="Match" /> parameter.
    ''' </summary>
    ''' <param name="Match">The parameter used to encapsulate a method that defines a set of criteria, and determines whether an object meets the criteria</param>
    ''' <returns>The matching <see cref="MeetingRoomScheduleDetail" /> object.</returns>
    Public Shadows Function Find(ByVal Match As Predicate(Of MeetingRoomScheduleDetail)) As MeetingRoomScheduleDetail
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingRoomScheduleDetail))")
        ' A null predicate is rejected before Expand runs, so no data store query is made for it.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Each call searches a fresh collection built by Expand() from the current filter, not the
        ' items already held in this collection, so every Find queries the data store again.
        ' FirstOrDefault gives Nothing when no item matches.
        Return ( From obj As BusinessObject in Expand() Where Match(obj) Select CType(obj, MeetingRoomScheduleDetail)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Retrieves all the Milerel.API.Generated.MeetingRoomScheduleDetail objects in the collection that satisfy the conditions specified in the <paramref name="Match" /> parameter.
    ''' </summary>
    ''' <param name="Match">The parameter used to encapsulate a method that defines a set of criteria, and determines whether an object meets the criteria</param>
    ''' <returns>The collection of <see cref="MeetingRoomScheduleDetail" /> objects that satisfy the conditions specified in the <paramref name="Match" /> parameter. If no objects are found, the method returns an empty list.</returns>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of MeetingRoomScheduleDetail)) As List(Of MeetingRoomScheduleDetail)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRoomScheduleDetail))")
        ' A null predicate is rejected here too, before any query, for the same reason as in Find.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' This uses the same source as Find, a new Expand() result on each call. The returned List
        ' is separate from this collection, so adding to or removing from it leaves this
        ' collection unchanged. No match yields an empty list, not Nothing.
        Return ( From obj As BusinessObject in Expand() Where Match(obj) Select CType(obj, MeetingRoomScheduleDetail)).ToList()
    End Function

    ''' <summary>
    ''' Returns an expanded copy of this collection by executing a <see cref="Fill()"/> with the current filter against the database and returns a new collection to the caller.
    ''' </summary>
    ''' <returns>A new expanded collection</returns>
    ''' <example> This sample shows how to call the <see cref="Expand()" /> method.
    ''' <code source="..\Examples\VB.vb" lang="VB" />
    ''' </example>
    ''' <remarks>  The new collection is a differnet collection than the collection the method is being called againt.  This is being called as a new non-aggregated collection.</remarks>
    Public Shadows Function Expand() As MeetingRoomScheduleDetails
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' The cast assumes the base Expand returns a MeetingRoomScheduleDetails instance; any
        ' other type throws InvalidCastException. The two Expand overloads below make the same
        ' assumption.
        Return CType(MyBase.Expand(), MeetingRoomScheduleDetails)
    End Function

    ''' <summary>
    ''' Returns an expanded copy of this collection by executing a <see cref="Fill()"/> and adding the supplied filter to the filter collection and returns a new collection to the caller.
    ''' </summary>
    ''' <param name="newFilter">An additional filter to apply to the collection for the expansion.</param>
    ''' <returns>A new expanded collection</returns>
    ''' <remarks> By default if the item was previously expanded it will default the expansion.  If, however, you want to expand an item and attache an additional filter you would enter the filter and set the append value to true. </remarks>
    ''' <example> This sample shows how to call the <see cref="Expand(Filter)" /> method.
    ''' <code source="..\Examples\VB.vb" lang="VB" />
    ''' </example>
    Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingRoomScheduleDetails
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), MeetingRoomScheduleDetails)
    End Function

    ''' <summary>
    ''' Returns an expanded copy of this collection by executing a <see cref="Fill()"/> and adding the supplied filter to the filter collection and returns a new collection to the caller.
    ''' </summary>
    ''' <param name="newFilter">A new filter to apply to the collection for the expansion.</param>
    ''' <param name="append">An boolean value that informs the expansion if the filter should be added to the collection. If false it will only use the filter in the expansion</param>
    ''' <returns>A new expanded collection</returns>
    ''' <example> This sample shows how to call the <see cref="Expand(Filter, Boolean)" /> method.
    ''' <code source="..\Examples\VB.vb" lang="VB" />
    ''' </example>
    ''' <remarks> By default if the item was previously expanded it will default the expansion.  If, however, you want to expand an item and attache an additional filter you would enter the filter and set the append value to true. </remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter, _
                                   ByVal append As Boolean) As MeetingRoomScheduleDetails
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), MeetingRoomScheduleDetails)
    End Function

    ''' <summary>
    ''' Causes the collection to be filled by getting the Milerel.API.Generated.MeetingRoomScheduleDetail object(s) from an external data store and populating it.
    ''' </summary>
    ''' <param name="MeetingRoomScheduleDetailId">Id of object you want to retrieve</param>
    Public Overridable Overloads Sub Fill(ByVal MeetingRoomScheduleDetailId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal MeetingRoomScheduleDetailId As Long)")
        ' Reset clears any earlier criteria first, so the fill returns only the row with this ID
        ' rather than narrowing a previous filter. The Long is passed as text, e.g. 1042 becomes
        ' "1042".
        Filter.Reset()
        Filter.Add("MeetingRoomScheduleDetailId", CStr(MeetingRoomScheduleDetailId))
        Fill()
    End Sub
    ''' <summary>
    ''' Adds a new Milerel.API.Generated.MeetingRoomScheduleDetail object to this collection.
    ''' </summary>
    ''' <param name="Item">The Milerel.API.Generated.MeetingRoomScheduleDetail object to add to the collection.</param>
    ''' <returns>The index location of the newly added object.</returns>
    Public Overridable Shadows Function Add(ByVal Item As MeetingRoomScheduleDetail) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRoomScheduleDetail)")
        MyBase.Add(Item)
        ' The returned index is Count - 1, which is the new item's position only while MyBase.Add
        ' appends at the end. For example, adding to a 4-item collection returns 4.
        Return Me.Count - 1
    End Function
    ''' <summary>
    ''' Creates and adds a new Milerel.API.Generated.MeetingRoomScheduleDetail object to this collection.
    ''' </summary>
	''' <returns>The newly created <see cref="MeetingRoomScheduleDetail" /> object.</returns>
    Public Overridable Shadows Function Add() As MeetingRoomScheduleDetail
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The new item comes from the base collection and is cast to MeetingRoomScheduleDetail, so
        ' the base must create that item type.
        Return CType(MyBase.Add(), MeetingRoomScheduleDetail)
    End Function
    ''' <summary>
    ''' Removes the specified Milerel.API.Generated.MeetingRoomScheduleDetail object from the collection matching the object's primary key(s). 
    ''' </summary>
    ''' <param name="Item">The Milerel.API.Generated.MeetingRoomScheduleDetail object to remove from the collection.</param>
    Public Overridable Sub Remove(ByVal Item As MeetingRoomScheduleDetail)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRoomScheduleDetail)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' The optional arguments override the schema name and item caption; Nothing or an empty string
    ''' keeps the defaults.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim _Schema As Schema = New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            _Schema.Name = strFullName
        Else
            ' The default is the full name of the list type,
            ' Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleDetails.
            _Schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            _Schema.ItemCaption = strItemCaption
        Else
            _Schema.ItemCaption = "Meeting Room Schedule Detail"
        End If
        _Schema.TableName = "MTG_ROOM_SCHEDULE_DETAIL"

        _Schema.UsePrimarySearchGroup = True
        _Schema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table

        ' AddedBy is required and limited to 20 characters. ChangedBy has the same length limit
        ' but is optional.
        Dim _MeetingRoomScheduleDetailAddedBy As New StringValuePropertyInfo With { _
             .Name = "AddedBy" _
            ,.ColumnName = "ADDOPER" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Added by" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "USER_ID" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MaxLength = 20 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailAddedBy)
        Dim _MeetingRoomScheduleDetailAddedOn As New DateValuePropertyInfo With { _
             .Name = "AddedOn" _
            ,.ColumnName = "ADDDATE" _
            ,.Type = GetType(DateTime) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Added on" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "datetime" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _Schema.Add(_MeetingRoomScheduleDetailAddedOn)
        ' This field is required, defaults to 0 and allows 0 to 999; SetupTime uses the same
        ' bounds.
        Dim _MeetingRoomScheduleDetailBreakdownTime As New IntegerValuePropertyInfo With { _
             .Name = "BreakdownTime" _
            ,.ColumnName = "BREAKDOWN_TIME" _
            ,.Type = GetType(Integer) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Breakdown Time" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "numeric" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.DefaultValue = 0 _
            ,.MinValue = 0 _
            ,.MaxValue = 999 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailBreakdownTime)
        Dim _MeetingRoomScheduleDetailChangedBy As New StringValuePropertyInfo With { _
             .Name = "ChangedBy" _
            ,.ColumnName = "MODOPER" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Modified by" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "USER_ID" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MaxLength = 20 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailChangedBy)
        Dim _MeetingRoomScheduleDetailChangedOn As New DateValuePropertyInfo With { _
             .Name = "ChangedOn" _
            ,.ColumnName = "MODDATE" _
            ,.Type = GetType(DateTime) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Modified on" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "datetime" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _Schema.Add(_MeetingRoomScheduleDetailChangedOn)
        ' Comments may be empty and holds up to 255 characters; Description uses the same rule
        ' with a 100-character limit.
        Dim _MeetingRoomScheduleDetailComments As New StringValuePropertyInfo With { _
             .Name = "Comments" _
            ,.ColumnName = "COMMENTS" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Comments" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "COMMENTS_MEDIUM" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MinLength = 0 _
            ,.MaxLength = 255 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailComments)
        ' The range is 0 to 999999999999 (twelve digits), and the value is not marked required
        ' here.
        Dim _MeetingRoomScheduleDetailConcurrencyId As New LongValuePropertyInfo With { _
             .Name = "ConcurrencyId" _
            ,.ColumnName = "CONCURRENCY_ID" _
            ,.Type = GetType(Long) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Concurrency ID" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "CONCURRENCY_ID" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MinValue = 0 _
            ,.MaxValue = 999999999999 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailConcurrencyId)
        ' Cost is required, defaults to 0 and ranges from 0 to 9999999999.99, which allows at most
        ' ten whole digits and two decimals.
        Dim _MeetingRoomScheduleDetailCost As New DecimalValuePropertyInfo With { _
             .Name = "Cost" _
            ,.ColumnName = "COST" _
            ,.Type = GetType(Decimal) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Cost" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "PRICE" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.DefaultValue = 0 _
            ,.MinValue = 0D _
            ,.MaxValue = 9999999999.99D _
        }
        _Schema.Add(_MeetingRoomScheduleDetailCost)
        Dim _MeetingRoomScheduleDetailDescription As New StringValuePropertyInfo With { _
             .Name = "Description" _
            ,.ColumnName = "DESCRIPTION" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Description" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "COMMENTS_SHORT" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MinLength = 0 _
            ,.MaxLength = 100 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailDescription)
        ' EndDate and StartDate are both required, and this schema sets no ordering rule between
        ' them.
        Dim _MeetingRoomScheduleDetailEndDate As New DateValuePropertyInfo With { _
             .Name = "EndDate" _
            ,.ColumnName = "END_DATE" _
            ,.Type = GetType(DateTime) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "End Date" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "datetime" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _Schema.Add(_MeetingRoomScheduleDetailEndDate)
        Dim _MeetingRoomScheduleDetailFacilityMasterCustomer As New StringValuePropertyInfo With { _
             .Name = "FacilityMasterCustomer" _
            ,.ColumnName = "FACILITY_MAST_CUST" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Facility ID" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "CUSTOMER_ID" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) _
        }
        ' The facility, sub ID and detail ID can be given when a row is inserted but are read-only
        ' on update.
        _MeetingRoomScheduleDetailFacilityMasterCustomer.IsReadOnly.OnUpdate = True
        _Schema.Add(_MeetingRoomScheduleDetailFacilityMasterCustomer)
        ' Sub ID accepts negative values from -999 to 999, unlike the other integer fields in this
        ' schema.
        Dim _MeetingRoomScheduleDetailFacilitySubCustomer As New IntegerValuePropertyInfo With { _
             .Name = "FacilitySubCustomer" _
            ,.ColumnName = "FACILITY_SUB_CUST" _
            ,.Type = GetType(Integer) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Sub ID" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "SUB_SEQUENCE" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MinValue = -999 _
            ,.MaxValue = 999 _
        }
        _MeetingRoomScheduleDetailFacilitySubCustomer.IsReadOnly.OnUpdate = True
        _Schema.Add(_MeetingRoomScheduleDetailFacilitySubCustomer)
        ' This is the only key column (KeyPosition 1) and the value Fill(Long) filters on. It is
        ' auto-numbered and flagged as generated up front.
        Dim _MeetingRoomScheduleDetailMeetingRoomScheduleDetailId As New LongValuePropertyInfo With { _
             .Name = "MeetingRoomScheduleDetailId" _
            ,.ColumnName = "MTG_ROOM_SCHEDULE_DETAIL_ID" _
            ,.Type = GetType(Long) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Meeting Room Schedule Detail" _
            ,.IsAutoNumbered = True _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.KeyPosition = 1 _
            ,.IsNumberGeneratedUpfront = True _
            ,.Unicode = False _
            ,.TypeRef = "numeric" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _MeetingRoomScheduleDetailMeetingRoomScheduleDetailId.IsReadOnly.OnUpdate = True
        _Schema.Add(_MeetingRoomScheduleDetailMeetingRoomScheduleDetailId)
        ' Unlike ProductId, this field is optional and has no range bounds.
        Dim _MeetingRoomScheduleDetailParentProductID As New LongValuePropertyInfo With { _
             .Name = "ParentProductID" _
            ,.ColumnName = "PARENT_PRODUCT_ID" _
            ,.Type = GetType(Long) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Parent Product ID" _
            ,.IsValueType = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "NUMERIC_ID" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _Schema.Add(_MeetingRoomScheduleDetailParentProductID)
        ' This field is required, ranges from 0 to 999999999999, and is the join key for the
        ' ProductInfo relationship.
        Dim _MeetingRoomScheduleDetailProductId As New LongValuePropertyInfo With { _
             .Name = "ProductId" _
            ,.ColumnName = "PRODUCT_ID" _
            ,.Type = GetType(Long) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Product ID" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "NUMERIC_ID" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.MinValue = 0 _
            ,.MaxValue = 999999999999 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailProductId)
        Dim _MeetingRoomScheduleDetailSetupTime As New IntegerValuePropertyInfo With { _
             .Name = "SetupTime" _
            ,.ColumnName = "SETUP_TIME" _
            ,.Type = GetType(Integer) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Setup Time" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "numeric" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
            ,.DefaultValue = 0 _
            ,.MinValue = 0 _
            ,.MaxValue = 999 _
        }
        _Schema.Add(_MeetingRoomScheduleDetailSetupTime)
        Dim _MeetingRoomScheduleDetailStartDate As New DateValuePropertyInfo With { _
             .Name = "StartDate" _
            ,.ColumnName = "START_DATE" _
            ,.Type = GetType(DateTime) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value _
            ,.Caption = "Begin Date" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.IsNumberGeneratedUpfront = False _
            ,.Unicode = False _
            ,.TypeRef = "datetime" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _Schema.Add(_MeetingRoomScheduleDetailStartDate)
        Dim _MeetingRoomScheduleDetailConfigurationCode As New CodePropertyInfo With { _
             .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.Code _
            ,.LookupName = "FacilityRoomConfigurationLookup" _
            ,.Name = "ConfigurationCode" _
            ,.ColumnName = "CONFIGURATION_CODE" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code _
            ,.Caption = "Configuration" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.Unicode = False _
            ,.TypeRef = "CODE_CODE" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        ' The configuration lookup is keyed by facility, room and sub ID, so
        ' FacilityMasterCustomer, FacilityRoomId and FacilitySubCustomer need values before a
        ' configuration code can be resolved. Each parameter's column and property names must
        ' match those declared in this schema.
        _MeetingRoomScheduleDetailConfigurationCode.Parameters.Add(New CodeParameter("FACILITY_MAST_CUST", "FacilityMasterCustomer", True))
        _MeetingRoomScheduleDetailConfigurationCode.Parameters.Add(New CodeParameter("FACILITY_ROOM_ID", "FacilityRoomId", True))
        _MeetingRoomScheduleDetailConfigurationCode.Parameters.Add(New CodeParameter("FACILITY_SUB_CUST", "FacilitySubCustomer", True))
        _Schema.Add(_MeetingRoomScheduleDetailConfigurationCode)
        Dim _MeetingRoomScheduleDetailFacilityRoomId As New CodePropertyInfo With { _
             .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.Code _
            ,.LookupName = "FacilityRoomLookup" _
            ,.Name = "FacilityRoomId" _
            ,.ColumnName = "FACILITY_ROOM_ID" _
            ,.Type = GetType(String) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code _
            ,.Caption = "Room Type" _
            ,.IsValueType = True _
            ,.IsRequired = True _
            ,.Unicode = False _
            ,.TypeRef = "CODE_CODE" _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        ' The room lookup is keyed by facility master and sub ID. The dependency chain is
        ' facility, then room, then configuration.
        _MeetingRoomScheduleDetailFacilityRoomId.Parameters.Add(New CodeParameter("FACILITY_MAST_CUST", "FacilityMasterCustomer", True))
        _MeetingRoomScheduleDetailFacilityRoomId.Parameters.Add(New CodeParameter("FACILITY_SUB_CUST", "FacilitySubCustomer", True))
        _Schema.Add(_MeetingRoomScheduleDetailFacilityRoomId)
        Dim _MeetingRoomScheduleDetailProductInfo As New ListPropertyInfo With { _
             .Name = "ProductInfo" _
            ,.Type = GetType(Global.Milerel.API.Generated.ProductInfo.Product) _
            ,.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List _
            ,.Caption = "Product Info" _
            ,.IsValueType = False _
            ,.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public _
        }
        _MeetingRoomScheduleDetailProductInfo.Relationship.TargetCollectionInterface = GetType(Global.Milerel.API.Generated.ProductInfo.Products)
        ' A detail links to at most one product (0 or 1). The match is made on ProductId in both
        ' objects.
        _MeetingRoomScheduleDetailProductInfo.Relationship.MinOccurs = 0
        _MeetingRoomScheduleDetailProductInfo.Relationship.MaxOccurs = 1
        _MeetingRoomScheduleDetailProductInfo.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
        _MeetingRoomScheduleDetailProductInfo.Relationship.Add(New RelationshipPair("ProductId","ProductId",True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
        _Schema.Add(_MeetingRoomScheduleDetailProductInfo)

        ' The schema is registered only after every property has been added. The name and caption
        ' chosen above identify it.
        Schemas.Add(_Schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>Returns the property descriptors of the item type.</summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' This resolves the concrete item class registered for MeetingRoomScheduleDetail. The
        ' descriptors describe that class, not the interface type.
        Dim _myType As Type = App.GetAPITypeForInterface(GetType(MeetingRoomScheduleDetail))
        ' FlattenHierarchy lets a public Shared PropertyDescriptors declared on a base class be
        ' found as well.
        Dim _myMethod As MethodInfo = _myType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If _myMethod Is Nothing Then
            ' Without such a method, this falls back to the standard reflection-based descriptors
            ' of the concrete type.
            Return TypeDescriptor.GetProperties(_myType)
        Else
            ' The invoke passes Nothing as target and arguments because the method is Shared and
            ' takes no parameters.
            Return CType(_myMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
