' Provides a typed collection of exhibition product items over the shared business object
' collection, mapped to the XBT_PRODUCT table. InitializeClass records the collection and item
' interface types and resolves them to concrete API types, and InitializeSchema then describes
' every column, lookup code and child relationship the framework uses to load and save rows. Typed
' members (Item, Find, FindAll, Expand, Add, Remove) cast base results to ExhibitionProduct or
' ExhibitionProducts, and Find and FindAll search the collection returned by Expand rather than
' the current instance. Fill narrows loading to one ProductId by rewriting the shared Filter
' before delegating to the base Fill.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Filter = Milerel.API.Core.Filter


Namespace ExhibitionInfo

    ''' <summary>
    ''' This is the collection class for ExhibitionProducts objects.
    ''' </summary>
    ''' <remarks>
    ''' The objects in this collection are implemented by <see cref="ExhibitionProduct">ExhibitionProduct</see> class
    ''' </remarks>
    <Serializable(), Description("ExhibitionProducts"), _
    Bindable(True), ListBindable(True)> _
    Public Class ExhibitionProducts
        Inherits BusinessObjectCollection


#Region " Variable Declarations "

        ''' <summary>
        ''' One logger is shared by all instances of this class, and every public member writes a
        ''' debug trace through it, most with the current BusinessContext attached.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region ' Variable Declarations

#Region "Constructors"

        ''' <summary>
        ''' Constructors for ExhibitionProducts collection class.
        ''' </summary>
        Public Sub New()
            ' Parameterless constructor; all setup is left to the base class, which is expected to
            ' call the InitializeClass and InitializeSchema overrides below.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user and organisation identifiers straight to the base, so this class adds no
        ''' state of its own beyond what InitializeClass assigns.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A name supplied here survives InitializeClass, because that method assigns the default
        ''' name only when Name is still empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor paired with the Serializable attribute; it lets the base
        ''' restore state from the SerializationInfo when the collection is read back from a stream.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Methods"

#Region "Initialize Object"

        ''' <summary>
        ''' Sets the identity the framework needs before it can work with the collection: the
        ''' default name, the namespace enumeration, and the interface and concrete types for list
        ''' and item.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a caller-supplied name such as one given through
            ' the Name/ParentObject constructor is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "ExhibitionProducts"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ExhibitionInfo
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold
            ' whatever concrete types the global application maps them to; InitializeSchema later
            ' reads _List.FullName, so _List must be set before the schema is built.
            Me._List = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts)
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub


#End Region  ' Initialize Object

#Region "Collection Operation Methods"

        ''' <summary>
        ''' Shadows the base indexer so callers get an ExhibitionProduct without casting.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct
            Get
                ' An index outside 0 to Count - 1 yields Nothing instead of an exception; for
                ' example with Count = 3, indexes 0, 1 and 2 return items while 3 or -1 return
                ' Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Item = CType(MyBase.Item(nIndex), Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
                Else
                    Item = Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item for which Match is true, or Nothing when no item matches or the
        ''' collection is empty.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)) As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionProduct))")
            ' The null check runs before Expand, so a missing predicate fails fast without any
            ' data request.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the collection that Expand returns, not over the items
            ' currently held by this instance.
            Dim oCollection As Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts = Me.Expand()
            ' Each base BusinessObject is cast to ExhibitionProduct before the predicate sees it;
            ' an item of another type would raise an invalid cast here.
            Dim oResult As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct = oCollection.Select(Of Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)(Function(obj As Milerel.API.Core.BusinessObject)
                                                                                                                                                                       Return CType(obj, Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
                                                                                                                                                                   End Function).Where(Function(obj As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
                                                                                                                                                                                           ' FirstOrDefault stops at the first item for which
                                                                                                                                                                                           ' Match returns true, so later matches are never
                                                                                                                                                                                           ' evaluated.
                                                                                                                                                                                           Return Match(obj)
                                                                                                                                                                                       End Function).FirstOrDefault()

            Return oResult
        End Function

        ''' <summary>
        ''' Same pipeline as Find, but it gathers every matching item into a new List; no match
        ''' gives an empty list rather than Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)) As List(Of Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionProduct))")
            ' As in Find, a null predicate throws ArgumentNullException before Expand is called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Items come from Expand, so the list reflects what that call returns, not just the
            ' items already held.
            Dim oCollection As Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts = Me.Expand()
            ' ToList materialises the filtered sequence, so later changes to the collection do not
            ' alter the returned list, although the items in it are the same objects.
            Dim oResult As List(Of Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct) = oCollection.Select(Of Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)(Function(obj As Milerel.API.Core.BusinessObject)
                                                                                                                                                                                 Return CType(obj, Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
                                                                                                                                                                             End Function).Where(Function(obj As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
                                                                                                                                                                                                     ' The predicate is invoked once per item, in
                                                                                                                                                                                                     ' collection order.
                                                                                                                                                                                                     Return Match(obj)
                                                                                                                                                                                                 End Function).ToList()

            Return oResult
        End Function

#End Region ' Collection Operation Methods

#Region "Data Request Methods"

#Region " Expand "

        ''' <summary>
        ''' Typed wrapper over the base Expand; the cast assumes the base returns an
        ''' ExhibitionProducts instance.
        ''' </summary>
        Public Shadows Function Expand() As Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts)
        End Function

        ''' <summary>
        ''' Same typed cast as the parameterless Expand, passing the caller's filter through
        ''' unchanged.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts)
        End Function

        ''' <summary>
        ''' This method is used to expand the collection based on the new filter. By setting Append to true the new results are added to the current collection.
        ''' </summary>
        ''' <param name="newFilter">Instance of the Filter.</param>
        ''' <param name="append">Indicates whether the result to be append to the current collection.</param>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts
            ' Forwards both arguments to the base; the append flag decides whether results join
            ' the current items, as the summary above states.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), Milerel.API.Generated.ExhibitionInfo.ExhibitionProducts)
        End Function

        ''' <summary>
        ''' Fills this instance of ExhibitionProducts based on the ProductId.
        ''' </summary>
        ''' <param name="ProductId">Identifier</param>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Int64)
            ' Loads the rows for one product by rebuilding the filter and then calling the
            ' parameterless Fill.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            ' Reset clears any criteria left from earlier calls, so only the ProductId condition
            ' applies; without it, old criteria would combine with the new one.
            Me.Filter.Reset()
            ' The numeric key is stored as text; for ProductId 42 the filter holds "ProductId" =
            ' "42".
            Me.Filter.Add("ProductId", CStr(ProductId))
            Me.Fill()
        End Sub

#End Region  'Expand

#Region "Add Method"

        ''' <summary>
        ''' Appends an existing item and returns its position, computed as Count - 1 after the base
        ''' add.
        ''' </summary>
        Public Overloads Overridable Function Add(ByVal Item As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionProduct)")
            MyBase.Add(Item)
            ' For a collection that held 3 items, Count becomes 4 after the add and the method
            ' returns 3, which is the new item's index when the base appends at the end.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts it to ExhibitionProduct for the
        ''' caller.
        ''' </summary>
        Public Overloads Overridable Function Add() As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
        End Function

#End Region

#Region "Remove Methods"

        ''' <summary>
        ''' Typed wrapper that logs and hands the item to the base Remove.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionProduct)")
            MyBase.Remove(Item)
        End Sub

#End Region

#End Region ' Data Request Methods

#Region "Schema"

        ''' <summary>
        ''' Builds one Schema describing the table, each column property, three code lookups, a
        ''' location list lookup, two object properties and three child list relationships, then
        ''' registers it.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' Collection Level Schema
            Dim oSchema As Schema = New Schema()
            ' An explicit full name wins; an empty or Nothing argument falls back to the list
            ' interface's full type name set in InitializeClass.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            ' The item caption follows the same rule, defaulting to "Exhibition Product" when none
            ' is passed.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Exhibition Product"
            End If
            ' Every column property below is read from and written to this table.
            oSchema.TableName = "XBT_PRODUCT"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' Property Level Schema
            'Property Added by
            Dim AddedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Each property block follows the same pattern: API name, database column, .NET type,
            ' caption, type reference and limits; AddedBy is the only audit field flagged as
            ' required.
            With AddedByProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The limit of 20 characters matches the USER_ID type reference shared with
                ' ChangedBy.
                .MaxLength = 20
            End With
            oSchema.Add(AddedByProperty)

            'Property Added on
            Dim AddedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            ' AddedOn carries no IsRequired flag, unlike AddedBy above.
            With AddedOnProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(AddedOnProperty)

            'Property Modified by
            Dim ChangedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' ChangedBy mirrors AddedBy but without IsRequired, so it may be empty on new rows.
            With ChangedByProperty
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
                .MaxLength = 20
            End With
            oSchema.Add(ChangedByProperty)

            'Property Modified on
            Dim ChangedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With ChangedOnProperty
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
            oSchema.Add(ChangedOnProperty)

            'Property Concurrency ID
            Dim ConcurrencyIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' ConcurrencyId is an Int64 because its maximum of twelve nines exceeds the Int32
            ' range of about 2.1 billion.
            With ConcurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The range 0 to 999999999999 is the same one used for ProductId below.
                .MaxValue = 999999999999
            End With
            oSchema.Add(ConcurrencyIdProperty)

            'Property End Date
            Dim EndDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            ' EndDate is required, as are StartDate, LastRefundDate and LastRegistrationDate later
            ' in the schema.
            With EndDateProperty
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(EndDateProperty)

            'Property Enforce Inventory
            Dim EnforceInventoryFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            ' Stored as a Boolean with the YES_NO type reference, so the flag column holds a
            ' yes/no value rather than a free string.
            With EnforceInventoryFlagProperty
                .Name = "EnforceInventoryFlag"
                .ColumnName = "ENFORCE_INVENTORY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Enforce Inventory"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(EnforceInventoryFlagProperty)

            'Property Facility ID
            Dim FacilityMasterCustomerProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Read-only on insert, as are FacilitySubCustomer and Location.
            With FacilityMasterCustomerProperty
                .Name = "FacilityMasterCustomer"
                .ColumnName = "FACILITY_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Facility ID"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH application
                ' parameter each time the schema is built, so it follows configuration; CInt
                ' requires that parameter to hold a value convertible to an integer.
                .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            oSchema.Add(FacilityMasterCustomerProperty)

            'Property Sub ID
            Dim FacilitySubCustomerProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            ' The sub identifier is the only integer property here whose range admits negatives,
            ' from -999 to 999.
            With FacilitySubCustomerProperty
                .Name = "FacilitySubCustomer"
                .ColumnName = "FACILITY_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            oSchema.Add(FacilitySubCustomerProperty)

            'Property Free Badge Per Square Unit
            Dim FreeBadgePerSquareUnitProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            ' Unlike the other COUNT_SMALL counts, this property sets no DefaultValue; it shares
            ' the 0 to 99999 range.
            With FreeBadgePerSquareUnitProperty
                .Name = "FreeBadgePerSquareUnit"
                .ColumnName = "FREE_BADGE_PER_SQ_UNIT"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free Badge Per Square Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            oSchema.Add(FreeBadgePerSquareUnitProperty)

            'Property Free Badges per
            Dim FreeBadgesPerProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            ' Default 0 with a range of 0 to 99999, the same bounds as the two minimum free badge
            ' counts.
            With FreeBadgesPerProperty
                .Name = "FreeBadgesPer"
                .ColumnName = "FREE_BADGES_PER"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free Badges per"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            oSchema.Add(FreeBadgesPerProperty)

            'Property Last Refund
            Dim LastRefundDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            ' Required dates here carry no default value, so a new row has to supply them.
            With LastRefundDateProperty
                .Name = "LastRefundDate"
                .ColumnName = "LAST_REFUND_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Last Refund"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(LastRefundDateProperty)

            'Property Last Registration
            Dim LastRegistrationDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With LastRegistrationDateProperty
                .Name = "LastRegistrationDate"
                .ColumnName = "LAST_REGISTRATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Last Registration"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(LastRegistrationDateProperty)

            'Property Min Primary Free Badges
            Dim MinFreeBadgesPrimaryProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            ' Both minimum free badge counts default to 0 and stay within 0 to 99999.
            With MinFreeBadgesPrimaryProperty
                .Name = "MinFreeBadgesPrimary"
                .ColumnName = "MIN_FREE_BADGES_PRIMARY"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Min Primary Free Badges"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            oSchema.Add(MinFreeBadgesPrimaryProperty)

            'Property Min Shared Free Badges
            Dim MinFreeBadgesShareProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With MinFreeBadgesShareProperty
                .Name = "MinFreeBadgesShare"
                .ColumnName = "MIN_FREE_BADGES_SHARE"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Min Shared Free Badges"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            oSchema.Add(MinFreeBadgesShareProperty)

            'Property Points per Booth
            Dim PointsPerBoothProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' Stored as Int64 because the maximum of ten nines, 9999999999, exceeds the Int32
            ' range.
            With PointsPerBoothProperty
                .Name = "PointsPerBooth"
                .ColumnName = "POINTS_PER_BOOTH"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Points per Booth"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            oSchema.Add(PointsPerBoothProperty)

            'Property Points per Dollar
            Dim PointsPerDollarProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Decimal with a maximum of 999999.9999, which allows six integer digits and four
            ' decimal places.
            With PointsPerDollarProperty
                .Name = "PointsPerDollar"
                .ColumnName = "POINTS_PER_DOLLAR"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Points per Dollar"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999.9999D
            End With
            oSchema.Add(PointsPerDollarProperty)

            'Property Points per Square Unit
            Dim PointsPerSquareUnitProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Decimal with a maximum of 99999999.99, allowing eight integer digits and two decimal
            ' places, a different scale from PointsPerDollar.
            With PointsPerSquareUnitProperty
                .Name = "PointsPerSquareUnit"
                .ColumnName = "POINTS_PER_SQ_UNIT"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Points per Square Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999999.99D
            End With
            oSchema.Add(PointsPerSquareUnitProperty)

            'Property Points for this Product
            Dim PointsThisProductProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' Required, yet it defaults to 0, so a new row satisfies the requirement without an
            ' explicit value.
            With PointsThisProductProperty
                .Name = "PointsThisProduct"
                .ColumnName = "POINTS_THIS_PRODUCT"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Points for this Product"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            oSchema.Add(PointsThisProductProperty)

            'Property Product ID
            Dim ProductIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' ProductId is the only property with a KeyPosition, making it the single key column;
            ' it is also the value Fill filters on and the join field for every relationship
            ' below.
            With ProductIdProperty
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(ProductIdProperty)

            'Property Begin Date
            Dim StartDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            ' The property is named StartDate while its caption reads "Begin Date"; code must use
            ' the Name value.
            With StartDateProperty
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(StartDateProperty)

            'Property Booth Pricing
            Dim BoothPricingCodeProperty As CodePropertyInfo = New CodePropertyInfo()
            ' Code properties validate against the simple AppCodeLookup, narrowed by a Subsystem
            ' and a Type parameter; booth pricing is required while booth type is not.
            With BoothPricingCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Simple
                .LookupName = "AppCodeLookup"
                .Name = "BoothPricingCode"
                .ColumnName = "BOOTH_PRICING_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Booth Pricing"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "XBT", False))
                .Parameters.Add(New CodeParameter("Type", "BOOTH_PRICING", False))
            End With
            oSchema.Add(BoothPricingCodeProperty)

            'Property Booth Type
            Dim BoothTypeCodeProperty As CodePropertyInfo = New CodePropertyInfo()
            ' Same lookup as booth pricing but with Type BOOTH_TYPE and no IsRequired, so the code
            ' may be left empty.
            With BoothTypeCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Simple
                .LookupName = "AppCodeLookup"
                .Name = "BoothTypeCode"
                .ColumnName = "BOOTH_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Booth Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "XBT", False))
                .Parameters.Add(New CodeParameter("Type", "BOOTH_TYPE", False))
            End With
            oSchema.Add(BoothTypeCodeProperty)

            'Property Free Badge Rule
            Dim FreeBadgeRuleCodeProperty As CodePropertyInfo = New CodePropertyInfo()
            ' The property is named FreeBadgeRuleCode but its lookup Type is BADGE_PER; lookups go
            ' by the parameter value, not the name.
            With FreeBadgeRuleCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Simple
                .LookupName = "AppCodeLookup"
                .Name = "FreeBadgeRuleCode"
                .ColumnName = "FREE_BADGE_RULE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Free Badge Rule"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "XBT", False))
                .Parameters.Add(New CodeParameter("Type", "BADGE_PER", False))
            End With
            oSchema.Add(FreeBadgeRuleCodeProperty)

            'Property Location
            Dim LocationProperty As CodePropertyInfo = New CodePropertyInfo()
            ' Unlike the code lookups above, Location uses the ExhibitionLocationListLookup list
            ' lookup and its parameter pairs PRODUCT_ID with the ProductId property name, with the
            ' third argument True where the others pass False.
            With LocationProperty
                .LookupType = LookupEnums.LookupConfigType.List
                .LookupName = "ExhibitionLocationListLookup"
                .Name = "Location"
                .ColumnName = "LOCATION"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Location"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("PRODUCT_ID", "ProductId", True))
            End With
            oSchema.Add(LocationProperty)

            'Property Booth Requests
            Dim BoothRequestsProperty As ObjectValuePropertyInfo = New ObjectValuePropertyInfo()
            ' Object properties carry no ColumnName, so they map to no column in XBT_PRODUCT.
            With BoothRequestsProperty
                .Name = "BoothRequests"
                .Type = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionBoothRequests)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Booth Requests"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(BoothRequestsProperty)

            'Property Space Credits
            Dim SpaceCreditsProperty As ObjectValuePropertyInfo = New ObjectValuePropertyInfo()
            ' Same object pattern as BoothRequests, typed to the space credits collection.
            With SpaceCreditsProperty
                .Name = "SpaceCredits"
                .Type = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceCredits)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Space Credits"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(SpaceCreditsProperty)

            'Property Exhibition Product Booths
            Dim ExhibitionBoothsListProperty As ListPropertyInfo = New ListPropertyInfo()
            ' A cascading child list of booths joined on ProductId to ProductId, with the value
            ' copied across by the Copy propagation flag; MaxOccurs is 0 here, while ProductInfo
            ' uses 1.
            With ExhibitionBoothsListProperty
                .Name = "ExhibitionBooths"
                .Type = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooths)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Exhibition Product Booths"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooths)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(ExhibitionBoothsListProperty)

            'Property Product Info
            Dim ProductInfoListProperty As ListPropertyInfo = New ListPropertyInfo()
            ' A prerequisite relationship to the product collection, allowing at most one related
            ' product per row through the same ProductId join.
            With ProductInfoListProperty
                .Name = "ProductInfo"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Product Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(ProductInfoListProperty)

            'Property Exhibition Space Reduction Fees
            Dim SpaceReductionFeesListProperty As ListPropertyInfo = New ListPropertyInfo()
            ' Set up like ExhibitionBooths: cascading, MinOccurs and MaxOccurs of 0, joined and
            ' copied on ProductId.
            With SpaceReductionFeesListProperty
                .Name = "SpaceReductionFees"
                .Type = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceReductionFees)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Space Reduction Fees"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceReductionFees)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(SpaceReductionFeesListProperty)

            ' The schema takes effect only once it is added here; every property added after this
            ' point would be left out.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region  'Schema

#Region "PropertyDescriptors"

#Region "PropertyDescriptors Method"

        ''' <summary>
        ''' Shared, so descriptors can be obtained without an instance, for example to bind a grid
        ''' before data loads.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The item interface is resolved to its concrete type first, so the descriptors
            ' describe the mapped implementation.
            Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct))
            ' Looks for a public static PropertyDescriptors method, including one declared on a
            ' base type because of FlattenHierarchy.
            Dim pi As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy))
            If pi Is Nothing Then
                ' When no such method exists, the standard TypeDescriptor properties of the
                ' concrete type are used instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
            Else
                ' The static method is invoked with no target and no arguments, and its result is
                ' cast to a PropertyDescriptorCollection.
                Return CType(pi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region  'PropertyDescriptors Method

#End Region  'PropertyDescriptors

#End Region 'Methods

    End Class

End Namespace
