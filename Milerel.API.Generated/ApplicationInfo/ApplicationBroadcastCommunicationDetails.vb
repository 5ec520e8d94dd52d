' Holds a typed, bindable collection of broadcast communication detail records and builds a schema
' mapping each record's properties to columns of APP_BROADCAST_COMM_DETAIL. InitializeClass sets
' the collection's name, namespace and list and item types. InitializeSchema then names its schema
' from _List, so it depends on InitializeClass having run first. Fill narrows the shared Filter to
' one composite key before the base class loads. Find and FindAll search the result of Expand
' rather than the collection itself, and adding, removing and indexing delegate to the base
' collection, adding only casts to the item type and debug logging.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Generated.GlobalDataCacheInfo

Namespace ApplicationInfo
    ''' <summary>
    ''' Serializable lets instances pass through runtime serialization, which is why the
    ''' serialization constructor exists; Bindable and ListBindable expose the collection to
    ''' data-binding controls.
    ''' </summary>
    <System.Serializable(), Description("ApplicationBroadcastCommunicationDetails"), Bindable(True), ListBindable(True)> _
    Public Class ApplicationBroadcastCommunicationDetails
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance; the methods below use it only for debug traces
        ''' on entry and exit, so logging configuration decides whether any of it is written.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Default constructor, needed for serialization
        ''' </summary>
        ''' <remarks>
        ''' You should always have a corresponding one that 
        ''' takes all of the Keys as inputs 
        ''' </remarks>
        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        '''    Constructor to set the required user identification information
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            ' The three identifiers are handed to the base unchanged, and this class does not
            ' check them for empty or null values.
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        '''    Constructor to set object's name and parent object
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            ' The name given here is kept by InitializeClass, which sets the default name only
            ' when Name is empty.
            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' The serialization constructor
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                          ByVal context As System.Runtime.Serialization.StreamingContext)

            ' Paired with the Serializable attribute; the base restores its state from the
            ' serialization data.
            MyBase.New(info, context)

        End Sub

#End Region

#Region "Initialization"
        ''' <summary>
        '''     Initializes the object
        ''' </summary>
        ''' <remarks>Can not throw exceptions because called in the constructor.</remarks>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name passed to the Name/ParentObject
            ' constructor survives initialization.
            If (Me.Name.Length = 0) Then
                Me.Name = "ApplicationBroadcastCommunicationDetails"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            ' _List and _Item hold the declared collection and item types, while _ListType and
            ' _ItemType hold whatever type the application maps each of them to; InitializeSchema
            ' and PropertyDescriptors rely on this mapping.
            _List = GetType(ApplicationBroadcastCommunicationDetails)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationBroadcastCommunicationDetail)
            _ItemType = App.GetAPITypeForInterface(_Item)


            _logger.Debug("Exiting InitializeClass()")

        End Sub
#End Region

#Region "Business Properties and Methods"

        ''' <summary>
        ''' Out-of-range indexes return Nothing rather than throwing: with Count = 3, indexes 0 to 2
        ''' return items, while -1 and 3 both return Nothing. Callers must check for Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationBroadcastCommunicationDetail
            Get

                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base item is cast to the detail type; an element of another type would
                    ' raise InvalidCastException here.
                    Return CType(MyBase.Item(nIndex), ApplicationBroadcastCommunicationDetail)
                Else
                    Return Nothing
                End If
            End Get

        End Property

        ''' <summary>
        ''' Returns the first element of Expand that satisfies Match, or Nothing when none does; a
        ''' null Match is rejected up front with ArgumentNullException.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationBroadcastCommunicationDetail)) As ApplicationBroadcastCommunicationDetail

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationBroadcastCommunicationDetail))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over what Expand returns, not over Me directly, so its contents
            ' decide what can be found.
            Dim oList As ApplicationBroadcastCommunicationDetails = Me.Expand

            ' Each element is cast to the detail type and the Predicate is wrapped as a Func so it
            ' can be used in Where; FirstOrDefault stops at the first match.
            Return oList.Select(Function(obj As BusinessObject) CType(obj, ApplicationBroadcastCommunicationDetail)).Where(New Func(Of ApplicationBroadcastCommunicationDetail, Boolean)(AddressOf Match.Invoke)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same search as Find but collects every match into a new List; an empty List, not
        ''' Nothing, comes back when nothing matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationBroadcastCommunicationDetail)) As List(Of ApplicationBroadcastCommunicationDetail)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationBroadcastCommunicationDetail))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim oList As ApplicationBroadcastCommunicationDetails = Me.Expand

            Return oList.Select(Function(obj As BusinessObject) CType(obj, ApplicationBroadcastCommunicationDetail)).Where(New Func(Of ApplicationBroadcastCommunicationDetail, Boolean)(AddressOf Match.Invoke)).ToList
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand members of this name so callers get this collection type
        ''' without casting; the base result is converted to it on return.
        ''' </summary>
        Shadows Function Expand() As ApplicationBroadcastCommunicationDetails

            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Return MyBase.Expand
        End Function

        ''' <summary>
        ''' Passes the filter straight to the base Expand and converts the result to this collection
        ''' type.
        ''' </summary>
        Shadows Function Expand(ByVal newFilter As Filter) As ApplicationBroadcastCommunicationDetails

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged; its meaning is defined by the base Expand.
        ''' </summary>
        Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationBroadcastCommunicationDetails

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads by the full composite key. The argument order matches the schema key positions:
        ''' communication id is key position 1 and detail sequence is key position 2.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ApplicationBroadcastCommunicationId As Int64, ApplicationBroadcastCommunicationDetailSeq As Int64)

            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ApplicationBroadcastCommunicationId As Long,ByVal ApplicationBroadcastCommunicationDetailSeq As Long)")

            ' Resetting before adding makes the parameterless Fill use only these two criteria and
            ' not ones left on the shared Filter by an earlier call.
            Filter.Reset()
            Filter.Add("ApplicationBroadcastCommunicationId", ApplicationBroadcastCommunicationId)
            Filter.Add("ApplicationBroadcastCommunicationDetailSeq", ApplicationBroadcastCommunicationDetailSeq)

            ' The parameterless base Fill runs with the Filter built above, so the criteria must
            ' be set before this call.
            Fill()
        End Sub

        Overridable Overloads Function Add(ByVal Item As ApplicationBroadcastCommunicationDetail) As Integer

            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationBroadcastCommunicationDetail)")

            ' The base Add is given the item as is; this overload adds nothing but logging and the
            ' index calculation.
            MyBase.Add(Item)
            ' Returns Count - 1 read after the add, the last index: adding to an empty collection
            ' whose Count becomes 1 returns 0.
            Return Count - 1

        End Function

        Overridable Overloads Function Add() As ApplicationBroadcastCommunicationDetail
            
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            
            ' The base creates the new element, and it is cast to the detail type so callers can
            ' set its properties directly.
            Return CType(MyBase.Add(), ApplicationBroadcastCommunicationDetail)
        End Function

        Overridable Sub Remove(ByVal Item As ApplicationBroadcastCommunicationDetail)

            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationBroadcastCommunicationDetail)")

            ' Delegates to the base Remove; this overload only narrows the parameter type.
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema"
        ''' <summary>
        ''' Both optional arguments fall back to defaults when empty or Nothing: the schema name to
        ''' _List.FullName and the caption to a fixed text. _List must already be set by
        ''' InitializeClass.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema

            objSchema = New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Application Broadcast Communication Detail"
            End If
            ' Ties the schema to this table; every ColumnName below must be a column of it.
            objSchema.TableName = "APP_BROADCAST_COMM_DETAIL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            ' Each property block follows the same pattern: create a typed property info, set its
            ' name, column, .NET type, caption and limits, then add it to the schema. The string
            ' lengths and numeric ranges set here are the limits the schema declares for each
            ' value.
            Dim propInfoAddedBy As New StringValuePropertyInfo
            With propInfoAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' Creator and creation time are required, while the matching ChangedBy and
                ' ChangedOn entries below are not, so a record can exist before it has been
                ' modified.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(propInfoAddedBy)
            Dim propInfoAddedOn As New DateValuePropertyInfo
            With propInfoAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(propInfoAddedOn)
            ' The detail sequence is key position 2. Together with the communication id (key
            ' position 1) it forms the composite key Fill filters on.
            Dim propInfoApplicationBroadcastCommunicationDetailSeq As New LongValuePropertyInfo
            With propInfoApplicationBroadcastCommunicationDetailSeq
                .Name = "ApplicationBroadcastCommunicationDetailSeq"
                .ColumnName = "APP_BROADCAST_COMM_DETAIL_SEQ"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Application Broadcast Communication Detail Order"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The bounds allow up to twelve digits either side of zero, from -999999999999 to
                ' 999999999999, far inside the Int64 range.
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(propInfoApplicationBroadcastCommunicationDetailSeq)
            Dim propInfoApplicationBroadcastCommunicationId As New LongValuePropertyInfo
            With propInfoApplicationBroadcastCommunicationId
                .Name = "ApplicationBroadcastCommunicationId"
                .ColumnName = "APP_BROADCAST_COMM_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast Communication ID"
                .IsValueType = True
                .IsRequired = True
                ' Key position 1 makes the communication id the leading key column, ahead of the
                ' detail sequence.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(propInfoApplicationBroadcastCommunicationId)
            Dim propInfoChangedBy As New StringValuePropertyInfo
            With propInfoChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(propInfoChangedBy)
            Dim propInfoChangedOn As New DateValuePropertyInfo
            With propInfoChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(propInfoChangedOn)
            Dim propInfoConcurrencyId As New LongValuePropertyInfo
            With propInfoConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' New records start with a concurrency value of 0 unless one is supplied.
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(propInfoConcurrencyId)
            Dim propInfoDestinationAddress As New StringValuePropertyInfo
            With propInfoDestinationAddress
                .Name = "DestinationAddress"
                .ColumnName = "DESTINATION_ADDRESS"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Destination"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Destination strings may be 0 to 100 characters; the minimum of 0 allows an empty
                ' value even though the property is required.
                .MaxLength = 100
            End With
            objSchema.Add(propInfoDestinationAddress)
            Dim propInfoDuration As New DecimalValuePropertyInfo
            With propInfoDuration
                .Name = "Duration"
                .ColumnName = "DURATION"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Duration"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Two decimal places with up to eight integer digits: -99999999.99 to 99999999.99.
                .MinValue = -99999999.99D
                .MaxValue = 99999999.99D
            End With
            objSchema.Add(propInfoDuration)
            Dim propInfoMarketingMailDetailId As New LongValuePropertyInfo
            With propInfoMarketingMailDetailId
                .Name = "MarketingMailDetailId"
                .ColumnName = "MKT_MAIL_DETAIL_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Mail Detail ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(propInfoMarketingMailDetailId)
            Dim propInfoMasterCustomerId As New StringValuePropertyInfo
            With propInfoMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The length limit is not fixed here. It is read from the cached application
                ' parameter CUSTOMER_ID_LENGTH in group CUS, using a fresh BusinessContext, while
                ' the schema is built.
                .MaxLength = CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            objSchema.Add(propInfoMasterCustomerId)
            Dim propInfoNumberOfAttempts As New DecimalValuePropertyInfo
            With propInfoNumberOfAttempts
                .Name = "NumberOfAttempts"
                .ColumnName = "NUMBER_OF_ATTEMPTS"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Times Attempted"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Attempts are limited to -99 through 99 even though the .NET type is Decimal.
                .MinValue = -99
                .MaxValue = 99
            End With
            objSchema.Add(propInfoNumberOfAttempts)
            Dim propInfoOrderNumber As New StringValuePropertyInfo
            With propInfoOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(propInfoOrderNumber)
            Dim propInfoProspectId As New StringValuePropertyInfo
            With propInfoProspectId
                .Name = "ProspectId"
                .ColumnName = "PROSPECT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prospect ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Prospect ids read the same CUSTOMER_ID_LENGTH parameter as MasterCustomerId, so
                ' both limits change together whenever that parameter changes.
                .MaxLength = CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            objSchema.Add(propInfoProspectId)
            Dim propInfoSubCustomerId As New IntegerValuePropertyInfo
            With propInfoSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Sub ids are Int32 but limited to -999 through 999.
                .MinValue = -999
                .MaxValue = 999
            End With
            objSchema.Add(propInfoSubCustomerId)
            ' The three code properties share one lookup, AppCodeLookup. Each one's Type parameter
            ' picks its code list: COMMUNICATION_TYPE, DELIVERY_STATUS or ERROR.
            Dim propInfoCommunicationType As New CodePropertyInfo
            With propInfoCommunicationType
                .LookupType = LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "CommunicationType"
                .ColumnName = "COMMUNICATION_TYPE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Communication Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "COMMUNICATION_TYPE", False))
            End With
            objSchema.Add(propInfoCommunicationType)
            Dim propInfoDeliveryStatusCode As New CodePropertyInfo
            With propInfoDeliveryStatusCode
                .LookupType = LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "DeliveryStatusCode"
                .ColumnName = "DELIVERY_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Delivery Status"
                .IsValueType = True
                ' Delivery status is required, like communication type; the error code below is
                ' not, so a record need not carry one.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "DELIVERY_STATUS", False))
            End With
            objSchema.Add(propInfoDeliveryStatusCode)
            Dim propInfoErrorCode As New CodePropertyInfo
            With propInfoErrorCode
                .LookupType = LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "ErrorCode"
                .ColumnName = "ERROR_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Error Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "ERROR", False))
            End With
            objSchema.Add(propInfoErrorCode)
            ' The finished schema is registered only after every property has been added to it.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region "CSLA Required Methods"

        ''' <summary>
        ''' Returns property descriptors
        ''' </summary>
        ''' <remarks>
        ''' This method required because of CSLA DataGridView support.
        ''' </remarks> 
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Resolves the type actually used for items, which may differ from the declared detail
            ' type, so the descriptors describe the runtime item class.
            Dim objType As Type = App.GetAPITypeForInterface(GetType(ApplicationBroadcastCommunicationDetail))

            ' Looks for a public static PropertyDescriptors method; FlattenHierarchy also finds
            ' one inherited from a base class of the item type.
            Dim oMI As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
            If oMI Is Nothing Then
                ' With no such method, the descriptors come from the standard TypeDescriptor
                ' reflection over the item type.
                Return TypeDescriptor.GetProperties(objType)
            Else
                ' The static method is invoked with no instance and no arguments, and its result
                ' is returned as the descriptor collection.
                Return oMI.Invoke(Nothing, Nothing)
            End If
        End Function

#End Region


    End Class

End Namespace
