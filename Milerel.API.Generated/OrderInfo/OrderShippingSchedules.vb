Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Security.Permissions

Imports Milerel.API.Core
Imports Milerel.API.Core.Attributes
Imports Milerel.API.Core.Enumerations
Imports Milerel.API.Framework.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace OrderInfo

''' <summary>
''' Typed collection of order shipping-charge schedules stored in ORD_SHIPPING_SCHEDULE. Each row is
''' keyed by organization, unit, ship-via, country, begin date and low limit, in that order.
''' </summary>
<Serializable(), Description("OrderShippingSchedules"), Bindable(True), ListBindable(True)> _
Public Class OrderShippingSchedules
    Inherits BusinessObjectCollection

    'Here we instantiate a Logger.
    Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors, Initializers"
    ' Initialization
    Sub New()
        MyBase.New()
    End Sub

    ' Initialization
    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ' Initialization when Master object is known
    Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ' Serialization
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' This keeps the constructor signature that deserialization uses to rebuild the collection
        ' from SerializationInfo.
        MyBase.New(info, context)
    End Sub

    ' Initialize class schemas, embedded objects, value lists
    Protected Overrides Sub InitializeClass()

        'Log a debug message to indicate that the 'OrderShippingSchedules.InitializeClass' function is beginning.
        ' This will execute before any of the code in the function below.
        _logger.Debug("Entering InitializeClass()")

        ' A name passed in through the (Name, ParentObject) constructor is kept. The class name is
        ' used only when Name is empty.
        If Name.Length = 0 Then Name = "OrderShippingSchedules"
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

        'Set the _List and _ListType properties.
        _List = GetType(Milerel.API.Generated.OrderInfo.OrderShippingSchedules)
        ' _List is the declared collection type. _ListType is the concrete type that App resolves
        ' for it, and it can differ from _List.
        _ListType = [Global].App.GetAPITypeForInterface(_List)

        'Set the _Item and _ItemType properties.
        _Item = GetType(Milerel.API.Generated.OrderInfo.OrderShippingSchedule)
        ' The item type is resolved the same way as the list type. PropertyDescriptors resolves it
        ' again on its own.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        'Log a debug message to indicate that the 'OrderShippingSchedules.InitializeClass' function has completed.
        _logger.Debug("Exiting InitializeClass()")

    End Sub
#End Region

#Region "Operations"

    ' Item at the given index
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderShippingSchedule
        Get
            ' Out-of-range indexes, negative or at least Count, return Nothing instead of
            ' throwing. Callers must check the result.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), OrderShippingSchedule)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the first Order Shipping Schedule that meets the criteria specified by the supplied predicate
    ''' </summary>
    ''' <param name="Match">The Predicate(Of OrderShippingSchedule) that defines the conditions of the elements to search for.</param>
    ''' <remarks>When an item is found which fits the 'where' criteria, it is returned.  The remainder of the 'where' statement is ignored.</remarks>
    Public Function Find(ByVal Match As Predicate(Of OrderShippingSchedule)) As OrderShippingSchedule


        'Log an information message including the parameters for this function
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderShippingSchedule))")

        ' The null check comes before Expand(), so a missing predicate fails without expanding the
        ' collection.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If


        ' The search runs over the collection returned by Expand(), not over Me directly. Every
        ' item must be an OrderShippingSchedule, or the CType in the next line throws
        ' InvalidCastException.
        Dim oList = Expand()
        ' The query is lazy, so FirstOrDefault stops calling Match at the first hit. It returns
        ' Nothing when no item matches.
        Return oList.Select(Function(obj As BusinessObject) CType(obj, OrderShippingSchedule)).Where(Function(item As OrderShippingSchedule) Match(item)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Finds all Order Shipping Schedule that meets the criteria specified by the supplied predicate
    ''' </summary>
    ''' <param name="Match">The Predicate(Of OrderShippingSchedule) that defines the conditions of the elements to search for.</param>
    ''' <remarks>When the preficate is evaluated to false, the element is excluded from the result set and evaluation for that
    ''' OrderShippingSchedule stops.  The remainder of the 'where' statement is ignored.</remarks>
    Public Function FindAll(ByVal Match As Predicate(Of OrderShippingSchedule)) As List(Of OrderShippingSchedule)

        'Log an information message including the parameters for this function
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderShippingSchedule))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' As in Find, the search runs over the result of Expand(). Every item must cast to
        ' OrderShippingSchedule.
        Dim oList = Expand()
        ' Match is called once per item. With no matches the result is an empty list, never
        ' Nothing.
        Return oList.Select(Function(obj As BusinessObject) CType(obj, OrderShippingSchedule)).Where(Function(item As OrderShippingSchedule) Match(item)).ToList()

    End Function

    ' Expand Collection, full or partial
    Public Shadows Function Expand() As OrderShippingSchedules
        'Execute the 'Expand' function defined on the base object. This function will populate the BusinessObject with data from the database. 
        'No additional code is necessary.
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Because this is Shadows rather than Overrides, a call made through a
        ' BusinessObjectCollection reference runs the base Expand. That call skips this logging
        ' and returns the untyped result.
        Return CType(MyBase.Expand(), OrderShippingSchedules)
    End Function

    ' Expand Collection with a different filter, full or partial
    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderShippingSchedules
        'Execute the 'Expand' function defined on the base object. This function will populate the BusinessObject with data from the database. 
        'No additional code is necessary.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), OrderShippingSchedules)
    End Function

    ' Expand Collection with a different filter, full or partial
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderShippingSchedules
        'Execute the 'Expand' function defined on the base object. This function will populate the BusinessObject with data from the database. 
        'No additional code is necessary.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed straight to the base Expand. Its effect on items already in
        ' the collection is decided there.
        Return CType(MyBase.Expand(newFilter, append), OrderShippingSchedules)
    End Function

    ''' <summary>
    ''' Fill the collection with items for supplied values of key parameters
    ''' </summary>
    ''' <param name="OrganizationId"></param>
    ''' <param name="OrganizationUnitId"></param>
    ''' <param name="ShipViaCode"></param>
    ''' <param name="CountryCode"></param>
    ''' <param name="EffectiveBeginDate"></param>
    ''' <param name="LowLimit"></param>
    ''' <remarks></remarks>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, _
        ByVal OrganizationUnitId As String, _
        ByVal ShipViaCode As String, _
        ByVal CountryCode As String, _
        ByVal EffectiveBeginDate As Date, _
        ByVal LowLimit As Decimal)
        'Log an information message including the parameters for this function
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ShipViaCode As String,ByVal CountryCode As String,ByVal EffectiveBeginDate As Date,ByVal LowLimit As Decimal)")
        ' Reset has to come before the Add calls. Otherwise the new key values would be combined
        ' with whatever filter was already set.
        Filter.Reset()
        ' The six filter names must equal the schema property Names exactly. They follow
        ' KeyPosition 1 to 6, so together they select one schedule row.
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("ShipViaCode", ShipViaCode)
        Filter.Add("CountryCode", CountryCode)
        Filter.Add("EffectiveBeginDate", EffectiveBeginDate)
        Filter.Add("LowLimit", LowLimit)
        'Execute the 'Fill' function defined on the base object. This function will populate the BusinessObject with 
        'data from the database.  No additional code is necessary.
        Fill()
    End Sub

    ''' <summary>
    ''' Adds the passed item to the collection
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <returns>The index of the newly added item in the collection</returns>
    ''' <remarks></remarks>
    Public Overridable Shadows Function Add(ByVal Item As OrderShippingSchedule) As Integer
        'Log an information message including the parameters for this function
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderShippingSchedule)")
        'Execute the 'Add' function defined on the base object. This function will add the passed BusinessObject to the 
        'collection.  No additional code is necessary.
        MyBase.Add(Item)
        ' The returned index is Count - 1 after the add. For example, a collection holding 3 items
        ' before the call returns 3.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Adds a new item to the collection
    ''' </summary>
    ''' <returns>The newly created item</returns>
    ''' <remarks></remarks>
    Public Overridable Shadows Function Add() As OrderShippingSchedule
        'Log an information message including the parameters for this function
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        'Execute the 'Add' function defined on the base object. This function will add a new BusinessObject to the 
        'collection.  No additional code is necessary.
        Return CType(MyBase.Add(), OrderShippingSchedule)
    End Function

    ''' <summary>
    ''' Removes the passed item from the collection
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <remarks></remarks>
    Public Overridable Shadows Sub Remove(ByVal Item As Global.Milerel.API.Generated.OrderInfo.OrderShippingSchedule)
        'Log an information message including the parameters for this function
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderShippingSchedule)")
        'Execute the 'Remove' function defined on the base object. This function will remove the passed BusinessObject from the 
        'collection.  No additional code is necessary.
        MyBase.Remove(Item)
    End Sub

#End Region

#Region "Schema"


    ' Initialize Schema
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        'Log a debug message to indicate that the 'OrderShippingSchedules.InitializeSchema' function is beginning.
        _logger.Debug("Entering InitializeSchema")

        Dim oSchema As New Schema()

        ' Name
        If Not String.IsNullOrEmpty(strFullName) = True Then
            oSchema.Name = strFullName
        Else
            ' An empty or omitted strFullName falls back to _List.FullName. This requires
            ' InitializeClass to have set _List first.
            oSchema.Name = _List.FullName
        End If


        ' Item Caption
        If Not String.IsNullOrEmpty(strItemCaption) = True Then
            oSchema.ItemCaption = strItemCaption
        Else
            ' An empty or omitted strItemCaption falls back to this fixed caption.
            oSchema.ItemCaption = "Order Shipping Schedule"
        End If

        ' Table Name
        oSchema.TableName = "ORD_SHIPPING_SCHEDULE"

        ' Use Primary Search Group
        oSchema.UsePrimarySearchGroup = True

        ' Database Object
        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        Dim oActiveFlagSP As New BooleanValuePropertyInfo()
        With oActiveFlagSP
            .Name = "ActiveFlag"


            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"

            .AccessModifier = AccessModifiers.Public


        End With

        oSchema.Add(oActiveFlagSP)


        Dim oAddOperSP As New StringValuePropertyInfo()
        With oAddOperSP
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

            .AccessModifier = AccessModifiers.Public

            .MaxLength = 20

        End With

        oSchema.Add(oAddOperSP)


        Dim oAddDateSP As New DateValuePropertyInfo()
        With oAddDateSP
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

        oSchema.Add(oAddDateSP)


        Dim oAmountOrPercentSP As New DecimalValuePropertyInfo()
        With oAmountOrPercentSP
            .Name = "AmountOrPercent"


            .ColumnName = "AMOUNT_OR_PERCENT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Amount or Percent"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRICE"

            .AccessModifier = AccessModifiers.Public

            .DefaultValue = 0
            .MinValue = 0D
            ' PRICE columns allow 10 integer digits and 2 decimals, up to 9999999999.99. The
            ' AMOUNT limits below allow 13 integer digits, up to 9999999999999.99.
            .MaxValue = 9999999999.99D

        End With

        oSchema.Add(oAmountOrPercentSP)


        Dim oBaseOrderShipAmountSP As New DecimalValuePropertyInfo()
        With oBaseOrderShipAmountSP
            .Name = "BaseOrderShipAmount"


            .ColumnName = "BASE_ORDER_SHIP_AMOUNT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Base Ship Amount"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRICE"

            .AccessModifier = AccessModifiers.Public

            .DefaultValue = 0
            .MinValue = 0D
            .MaxValue = 9999999999.99D

        End With

        oSchema.Add(oBaseOrderShipAmountSP)


        Dim oChangeOperSP As New StringValuePropertyInfo()
        With oChangeOperSP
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

        oSchema.Add(oChangeOperSP)


        Dim oChangeDateSP As New DateValuePropertyInfo()
        With oChangeDateSP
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

        oSchema.Add(oChangeDateSP)


        Dim oConcurrencyIdSP As New LongValuePropertyInfo()
        With oConcurrencyIdSP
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

            .MinValue = 0
            ' ConcurrencyId allows up to 12 digits, 999999999999, which fits in a Long.
            .MaxValue = 999999999999

        End With

        oSchema.Add(oConcurrencyIdSP)


        Dim oCountryCodeSP As New StringValuePropertyInfo()
        With oCountryCodeSP
            .Name = "CountryCode"


            .ColumnName = "COUNTRY_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Country"
            .IsValueType = True
            .IsRequired = True
            ' KeyPosition, not the order of the Add calls, fixes the key order. The properties are
            ' added alphabetically by Name, while the key runs OrganizationId 1,
            ' OrganizationUnitId 2, ShipViaCode 3, CountryCode 4, EffectiveBeginDate 5, LowLimit
            ' 6.
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"

            .AccessModifier = AccessModifiers.Public

            ' A new row's country defaults to "USA" unless the caller sets it.
            .DefaultValue = "USA"

        End With

        oSchema.Add(oCountryCodeSP)


        Dim oEffectiveBeginDateSP As New DateValuePropertyInfo()
        With oEffectiveBeginDateSP
            .Name = "EffectiveBeginDate"


            .ColumnName = "EFFECTIVE_BEGIN_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Begin Date"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 5
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"

            .AccessModifier = AccessModifiers.Public

            ' This default is evaluated once, when the schema is built, not for each new row. The
            ' .Date part drops the time, so 14:35 on the server becomes midnight of that day.
            .DefaultValue = [Global].App.ServerDateTime.Date

        End With

        oSchema.Add(oEffectiveBeginDateSP)


        Dim oEffectiveEndDateSP As New DateValuePropertyInfo()
        With oEffectiveEndDateSP
            .Name = "EffectiveEndDate"


            .ColumnName = "EFFECTIVE_END_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"

            .AccessModifier = AccessModifiers.Public


        End With

        oSchema.Add(oEffectiveEndDateSP)


        Dim oFixedPercentCodeSP As New StringValuePropertyInfo()
        With oFixedPercentCodeSP
            .Name = "FixedPercentCode"


            .ColumnName = "FIXED_PERCENT_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fixed Percent"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"

            .AccessModifier = AccessModifiers.Public

            .MaxLength = 24

        End With

        oSchema.Add(oFixedPercentCodeSP)


        Dim oHighLimitSP As New DecimalValuePropertyInfo()
        With oHighLimitSP
            .Name = "HighLimit"


            .ColumnName = "HIGH_LIMIT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Limit High"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"

            .AccessModifier = AccessModifiers.Public

            .DefaultValue = 0
            .MinValue = 0D
            ' HighLimit and LowLimit share the AMOUNT range of 0 to 9999999999999.99. Each
            ' defaults to 0.
            .MaxValue = 9999999999999.99D

        End With

        oSchema.Add(oHighLimitSP)


        Dim oLowLimitSP As New DecimalValuePropertyInfo()
        With oLowLimitSP
            .Name = "LowLimit"


            .ColumnName = "LOW_LIMIT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Limit Low"
            .IsValueType = True
            .IsRequired = True
            ' LowLimit is part of the key and HighLimit is not. Two rows may share the other five
            ' key values only if their LowLimit differs.
            .KeyPosition = 6
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"

            .AccessModifier = AccessModifiers.Public

            .DefaultValue = 0
            .MinValue = 0D
            .MaxValue = 9999999999999.99D

        End With

        oSchema.Add(oLowLimitSP)


        Dim oOrganizationIdSP As New StringValuePropertyInfo()
        With oOrganizationIdSP
            .Name = "OrganizationId"


            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"

            .AccessModifier = AccessModifiers.Public

            ' Organization and unit ids are limited to 8 characters, and user ids to 20.
            .MaxLength = 8

        End With

        oSchema.Add(oOrganizationIdSP)


        Dim oOrganizationUnitIdSP As New StringValuePropertyInfo()
        With oOrganizationUnitIdSP
            .Name = "OrganizationUnitId"


            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"

            .AccessModifier = AccessModifiers.Public

            .MaxLength = 8

        End With

        oSchema.Add(oOrganizationUnitIdSP)


        Dim oScheduleByWeightFlagSP As New BooleanValuePropertyInfo()
        With oScheduleByWeightFlagSP
            .Name = "ScheduleByWeight"


            .ColumnName = "SCHEDULE_BY_WEIGHT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Schedule By Weight"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"

            .AccessModifier = AccessModifiers.Public

            .DefaultValue = False

        End With

        oSchema.Add(oScheduleByWeightFlagSP)


        Dim oShipViaCodeSP As New StringValuePropertyInfo()
        With oShipViaCodeSP
            .Name = "ShipViaCode"


            .ColumnName = "SHIP_VIA_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ship-Via"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"

            .AccessModifier = AccessModifiers.Public

            ' Ship-via and fixed-percent codes allow up to 24 characters.
            .MaxLength = 24

        End With

        oSchema.Add(oShipViaCodeSP)


        ' The schema is registered only after every property is added. Properties added after this
        ' line would not be part of the registered schema.
        MyBase.Schemas.Add(oSchema)

        'Log a debug message to indicate that the 'OrderShippingSchedules.InitializeSchema' function is ending.
        _logger.Debug("Exiting InitializeSchema")

    End Sub

#End Region

#Region "Property Descriptors"

    ' Get Property Descriptors for this class.
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim myType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderShippingSchedule))
        ' FlattenHierarchy also finds a public static PropertyDescriptors declared on a base type.
        ' If more than one overload matches, GetMethod throws AmbiguousMatchException.
        Dim oMethod As MethodInfo = myType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If oMethod Is Nothing Then
            ' If the item type has no static PropertyDescriptors method, the descriptors come from
            ' TypeDescriptor instead.
            Return TypeDescriptor.GetProperties(myType)
        Else
            ' The method is static and called with no arguments. A PropertyDescriptors that takes
            ' parameters would make Invoke throw TargetParameterCountException.
            Return CType(oMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

#End Region

End Class

End Namespace
