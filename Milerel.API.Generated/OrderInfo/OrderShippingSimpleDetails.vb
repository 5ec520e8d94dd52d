' Provides a typed collection of OrderShippingSimpleDetail records on top of
' BusinessObjectCollection, and describes the ORD_SHIPPING_SIMPLE_DETAIL table that backs them.
' InitializeClass records the declared list and item types and the types the application resolves
' for them. InitializeSchema turns the table's columns into one Schema. When no full name is
' passed, InitializeSchema reads _List, so it relies on InitializeClass having run first. Fill
' narrows the shared Filter to one six-part key before loading, and Find and FindAll run a
' predicate over the result of Expand rather than over the items already held.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace OrderInfo

    <Serializable(), _
    System.ComponentModel.Description("OrderShippingSimpleDetails"),
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)> _
    Public Class OrderShippingSimpleDetails
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this collection, since the field is Shared and
        ''' ReadOnly.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor, so any setup beyond
        ''' that happens through the overridden InitializeClass and InitializeSchema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, _
                       ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, _
                       ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Matches the signature serialization uses to rebuild an object from SerializationInfo,
        ''' and passes both arguments straight to the base.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, _
                       context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' Records the collection's name, namespace and types. _List and _Item hold the declared
        ''' types, while _ListType and _ItemType hold whatever [Global].App.GetAPITypeForInterface
        ''' returns for them, which may be a different concrete type.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A Name that is already non-empty is kept, so only an unnamed collection gets the
            ' default.
            If (Name.Length = 0) Then _
                Name = "OrderShippingSimpleDetails"
            MilerelNamespace = NamespaceEnum.OrderInfo
            _List = GetType(OrderShippingSimpleDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderInfo.OrderShippingSimpleDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region " Indexed access "

        ''' <summary>
        ''' Typed indexer that returns Nothing instead of throwing for a bad index. With Count = 3,
        ''' indexes 0 to 2 return items, while 3 or -1 return Nothing, so callers must check the
        ''' result.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderInfo.OrderShippingSimpleDetail
            Get
                If nIndex >= 0 And nIndex < Count Then
                    ' CType raises InvalidCastException if the base list holds something that is
                    ' not an OrderShippingSimpleDetail.
                    Return CType(MyBase.Item(nIndex), OrderInfo.OrderShippingSimpleDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region


        ''' <summary>
        ''' Returns the first item in the expanded collection that the predicate accepts, or Nothing
        ''' when none match or the expanded collection is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderInfo.OrderShippingSimpleDetail)) As OrderInfo.OrderShippingSimpleDetail

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderShippingSimpleDetail))")

            ' A missing predicate is rejected up front with ArgumentNullException, before Expand
            ' is called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' get the expanded list, and run the predicate against
            ' it using the lamda expression
            Dim expandedList = Me.Expand()
            ' Each element is cast before the predicate sees it, so an element of another type
            ' ends the query with InvalidCastException instead of being skipped.
            Return (From obj In expandedList Select detail = CType(obj, OrderInfo.OrderShippingSimpleDetail)
                   Where Match(detail)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Works like Find but gathers every accepted item into a new List, which is empty rather
        ''' than Nothing when nothing matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderInfo.OrderShippingSimpleDetail)) As List(Of OrderInfo.OrderShippingSimpleDetail)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderShippingSimpleDetail))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' get the expanded list, and run the predicate against
            ' it using the lamda expression
            Dim expandedList = Me.Expand()
            Return (From obj In expandedList Select detail = CType(obj, OrderInfo.OrderShippingSimpleDetail)
                   Where Match(detail)).ToList()

        End Function


        ''' <summary>
        ''' Each Expand overload passes its arguments unchanged to the base and casts the result
        ''' back to this collection type, so callers get typed access without casting themselves.
        ''' </summary>
        Public Overloads Function Expand() As OrderShippingSimpleDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderShippingSimpleDetails)
        End Function


        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderShippingSimpleDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderShippingSimpleDetails)
        End Function


        ''' <summary>
        ''' The append flag is passed through as given, and its effect on the expanded contents is
        ''' decided by the base.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, _
                                         ByVal append As Boolean) As OrderShippingSimpleDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderShippingSimpleDetails)
        End Function


#Region " Typed Filling "

        ''' <summary>
        ''' Loads the records that match one full key. The six filter names equal the schema
        ''' property names whose KeyPosition values run from 1 to 6 in this same order:
        ''' OrganizationId, OrganizationUnitId, ShipViaCode, CountryCode, ShippingCalculationCode
        ''' and EffectiveBeginDate.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, _
                                              ByVal OrganizationUnitId As String, _
                                              ByVal ShipViaCode As String, _
                                              ByVal CountryCode As String, _
                                              ByVal ShippingCalculationCode As String, _
                                              ByVal EffectiveBeginDate As Date)

            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ShipViaCode As String,ByVal CountryCode As String,ByVal ShippingCalculationCode As String,ByVal EffectiveBeginDate As Date)")

            ' Reset clears any earlier conditions, so the load uses exactly these six values and
            ' nothing left over from a previous Fill.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("ShipViaCode", ShipViaCode)
            Filter.Add("CountryCode", CountryCode)
            Filter.Add("ShippingCalculationCode", ShippingCalculationCode)
            ' The filter takes strings, so the date goes through CStr, which uses the current
            ' culture. A date whose time is midnight converts to its short date form only, with no
            ' time part.
            Filter.Add("EffectiveBeginDate", CStr(EffectiveBeginDate))
            ' The parameterless Fill does the actual load, using the Filter that was just built.
            Fill()

        End Sub


#End Region

#Region " Add with specific type and create methods "

        ''' <summary>
        ''' Returns Count - 1 after adding; for example, with two items already present it returns
        ''' 2. That is the new item's index only when the base appends exactly one item at the end.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderInfo.OrderShippingSimpleDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderShippingSimpleDetail)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item itself, and the cast gives the caller the typed item so
        ''' its fields can be set.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderInfo.OrderShippingSimpleDetail
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderInfo.OrderShippingSimpleDetail)
        End Function

#End Region

#Region " Remove "

        ''' <summary>
        ''' Removal is handed entirely to the base; this overload only adds the typed signature and
        ''' a log entry.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderInfo.OrderShippingSimpleDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderShippingSimpleDetail)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " static schema initialization "

        ''' <summary>
        ''' Describes the table: one property info per column, holding its name, column, type,
        ''' caption, requirement, key position and limits. The schema is registered in Schemas once
        ''' all columns are added.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schOrderShippingSimpleDetail As New Schema

            ' An explicit full name wins; otherwise _List.FullName is used, which needs _List to
            ' be set already by InitializeClass.
            If Not String.IsNullOrEmpty(strFullName) Then
                schOrderShippingSimpleDetail.Name = strFullName
            Else
                schOrderShippingSimpleDetail.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                schOrderShippingSimpleDetail.ItemCaption = strItemCaption
            Else
                schOrderShippingSimpleDetail.ItemCaption = "Order Shipping Simple Detail"
            End If
            schOrderShippingSimpleDetail.TableName = "ORD_SHIPPING_SIMPLE_DETAIL"
            ' The schema is marked as a database table, and the primary search group flag is set
            ' for it.
            schOrderShippingSimpleDetail.UsePrimarySearchGroup = True
            schOrderShippingSimpleDetail.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' AddedBy, AddedOn, ChangedBy and ChangedOn are the audit columns. Only AddedBy is
            ' marked required, and both user columns are limited to 20 characters.
            Dim objAddedBy As New StringValuePropertyInfo With
            {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added by",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MaxLength = 20
            }
            schOrderShippingSimpleDetail.Add(objAddedBy)

            Dim objAddedOn As New DateValuePropertyInfo With
            {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added on",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
            }
            schOrderShippingSimpleDetail.Add(objAddedOn)

            ' Money columns share the PRICE type reference. They default to 0 and are limited to
            ' the range 0 to 9999999999.99, so negative amounts fall outside the allowed range.
            Dim objAmountOrPercent As New DecimalValuePropertyInfo With
            {
                .Name = "AmountOrPercent",
                .ColumnName = "AMOUNT_OR_PERCENT",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Amount or Percent",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "PRICE",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 9999999999.99D
            }
            schOrderShippingSimpleDetail.Add(objAmountOrPercent)

            ' Same limits as AmountOrPercent: required, default 0, range 0 to 9999999999.99.
            Dim objBaseOrderShipAmount As New DecimalValuePropertyInfo With
            {
                .Name = "BaseOrderShipAmount",
                .ColumnName = "BASE_ORDER_SHIP_AMOUNT",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Base Ship Amount",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "PRICE",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 9999999999.99D
            }
            schOrderShippingSimpleDetail.Add(objBaseOrderShipAmount)

            Dim objChangedBy As New StringValuePropertyInfo With
            {
                .Name = "ChangedBy",
                .ColumnName = "MODOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Modified by",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MaxLength = 20
            }
            schOrderShippingSimpleDetail.Add(objChangedBy)

            Dim objChangedOn As New DateValuePropertyInfo With
            {
                .Name = "ChangedOn",
                .ColumnName = "MODDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Modified on",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
            }
            schOrderShippingSimpleDetail.Add(objChangedOn)

            ' Held as Int64 with a range of 0 to 999999999999.
            Dim objConcurrencyId As New LongValuePropertyInfo With
            {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType(Int64),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Concurrency ID",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = 0,
                .MaxValue = 999999999999
            }
            schOrderShippingSimpleDetail.Add(objConcurrencyId)

            ' Key part 4. A new record starts with the default country value "USA" unless it is
            ' set.
            Dim objCountryCode As New StringValuePropertyInfo With
            {
                .Name = "CountryCode",
                .ColumnName = "COUNTRY_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Country",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 4,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = "USA"
            }
            schOrderShippingSimpleDetail.Add(objCountryCode)

            ' Key part 6 and the only date in the key, which is why Fill converts it to a string
            ' for the filter.
            Dim objEffectiveBeginDate As New DateValuePropertyInfo With
            {
                .Name = "EffectiveBeginDate",
                .ColumnName = "EFFECTIVE_BEGIN_DATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Begin Date",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 6,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
            }
            ' Begin date, organization and organization unit are marked read-only on update, so
            ' they are set when a record is created and kept fixed afterwards.
            objEffectiveBeginDate.IsReadOnly.OnUpdate = True
            schOrderShippingSimpleDetail.Add(objEffectiveBeginDate)

            ' The end date is neither required nor part of the key, so a record may leave it
            ' empty.
            Dim objEffectiveEndDate As New DateValuePropertyInfo With
            {
                .Name = "EffectiveEndDate",
                .ColumnName = "EFFECTIVE_END_DATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "End Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
            }
            schOrderShippingSimpleDetail.Add(objEffectiveEndDate)

            ' Key parts 1 and 2 are the organization and organization unit, each limited to 8
            ' characters and sharing the ORG type reference.
            Dim objOrganizationId As New StringValuePropertyInfo With
            {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public,
                .MaxLength = 8
            }
            objOrganizationId.IsReadOnly.OnUpdate = True
            schOrderShippingSimpleDetail.Add(objOrganizationId)

            Dim objOrganizationUnitId As New StringValuePropertyInfo With
            {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Org Unit",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 2,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public,
                .MaxLength = 8
            }
            objOrganizationUnitId.IsReadOnly.OnUpdate = True
            schOrderShippingSimpleDetail.Add(objOrganizationUnitId)

            ' Key part 5, limited to 24 characters. Unlike the three columns before it, it is not
            ' marked read-only on update.
            Dim objShippingCalculationCode As New StringValuePropertyInfo With
            {
                .Name = "ShippingCalculationCode",
                .ColumnName = "SHIPPING_CALCULATION_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Shipping Calculation Method",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 5,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MaxLength = 24
            }
            schOrderShippingSimpleDetail.Add(objShippingCalculationCode)

            ' Key part 3, limited to 24 characters and, like ShippingCalculationCode, editable on
            ' update.
            Dim objShipViaCode As New StringValuePropertyInfo With
            {
                .Name = "ShipViaCode",
                .ColumnName = "SHIP_VIA_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Ship-Via",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 3,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MaxLength = 24
            }
            schOrderShippingSimpleDetail.Add(objShipViaCode)

            ' Adding the finished schema last means Schemas never holds a schema with only some of
            ' its columns.
            Schemas.Add(schOrderShippingSimpleDetail)
            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region " Static Property Descriptor Access "

        ''' <summary>
        ''' Gets property descriptors for the resolved item type rather than the declared interface.
        ''' It prefers a public static PropertyDescriptors method, including one declared on a base
        ''' type because of FlattenHierarchy.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(OrderInfo.OrderShippingSimpleDetail))
            Dim PropertyDescriptorsMethodInfo As System.Reflection.MethodInfo = _
                type.GetMethod("PropertyDescriptors", _
                               Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' With no such method, TypeDescriptor.GetProperties on the resolved type supplies the
            ' descriptors instead.
            If (PropertyDescriptorsMethodInfo Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            End If
            ' The method is invoked as static with no arguments, and its result is cast to
            ' PropertyDescriptorCollection.
            Return CType(PropertyDescriptorsMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function

#End Region

    End Class

End Namespace
