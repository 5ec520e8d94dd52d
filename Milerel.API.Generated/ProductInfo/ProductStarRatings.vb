' Keeps a typed collection of product star rating records on top of BusinessObjectCollection.
' InitializeClass records the list and item types, each mapped through App.GetAPITypeForInterface.
' InitializeSchema then builds a Schema that ties each property to a PRODUCT_STAR_RATING column
' with its limits and defaults, and adds it to Schemas. The public members wrap the base Item,
' Add, Remove and Expand calls and cast their results to ProductStarRating or ProductStarRatings.
' Find and FindAll test a predicate against the expanded collection, and Fill(Long) swaps the
' filter for a single key before loading.
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ProductInfo

    ''' <summary>
    ''' Serializable only works together with the SerializationInfo constructor below. The
    ''' ComponentModel attributes mark the class, and its list form, as usable for data binding.
    ''' </summary>
    <Serializable()>
    <Description("ProductStarRatings")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class ProductStarRatings
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance and every thread of this class, since the field
        ''' is Shared and created once per type.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '----------------- Object Construction and Initialization -----------------
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' collection. Nothing is stored here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates the collection under a name and a parent object. InitializeClass keeps a
        ''' non-empty name given here.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Used when an instance is deserialized. The stored state goes to the base class
        ''' unchanged, so this class holds no serialized fields of its own.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Sets the name, namespace, list types and item types. InitializeSchema reads _List for
        ''' its default schema name, so _List must already be set when the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default name is applied only when the name is empty, so a name passed to the
            ' Name/ParentObject constructor wins.
            If Name.Length = 0 Then Name = "ProductStarRatings"
            MilerelNamespace = NamespaceEnum.ProductInfo
            ' _List holds the declared collection type. _ListType holds whatever type App maps it
            ' to, which may differ from _List.
            _List = GetType(ProductStarRatings)
            _ListType = App.GetAPITypeForInterface(_List)

            ' The item types follow the same pattern as the list types. _Item is
            ' ProductStarRating, and _ItemType is its mapped API type.
            _Item = GetType(ProductStarRating)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Hides the base indexer so callers get a typed item back.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductStarRating
            Get
                ' An index outside 0 to Count-1 returns Nothing instead of throwing. For example,
                ' with Count = 3, both index 3 and index -1 return Nothing, while index 2 returns
                ' the third item.
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), ProductStarRating)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first matching item, or Nothing when no item matches.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ProductStarRating)) As ProductStarRating
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductStarRating))")
            ' A missing predicate fails at once, before any expansion or logging of results takes
            ' place.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Searches the collection returned by Expand rather than this instance itself. Each
            ' element is cast with DirectCast, so an element of another type would raise
            ' InvalidCastException instead of being skipped. FirstOrDefault stops at the first
            ' match.
            Return Expand().Select(Of ProductStarRating)(Function(obj) DirectCast(obj, ProductStarRating)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns every item that satisfies the predicate, in enumeration order, as a new List. No
        ''' match gives an empty list, never Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ProductStarRating)) As List(Of ProductStarRating)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductStarRating))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The pipeline is the same as in Find. ToList runs through the whole expanded
            ' sequence, and changes to the returned list do not touch the collection.
            Return Expand().Select(Of ProductStarRating)(Function(obj) DirectCast(obj, ProductStarRating)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ' Hides the base Expand method: Same, except casts to our specific type:
        Public Shadows Function Expand() As ProductStarRatings
            ' DirectCast passes Nothing through unchanged. It throws InvalidCastException if the
            ' base returns a collection that is not a ProductStarRatings.
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), ProductStarRatings)
        End Function

        ' Hides the base Expand method: Same, except casts to our specific type:
        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductStarRatings
            ' Forwards the given filter to the base Expand and casts the result the same way as
            ' the parameterless overload.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ProductStarRatings)
        End Function

        ' Hides the base Expand method: Same, except casts to our specific type:
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductStarRatings
            ' The append flag goes to the base unchanged. This overload adds only the typed cast.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ProductStarRatings)
        End Function

        ''' <summary>
        ''' Loads records by their key. Overridable, so derived classes can change how the key is
        ''' applied.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductStarRatingId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductStarRatingId As Long)")
            ' Reset clears earlier filter entries, so only this key limits the load. The filter is
            ' not cleared afterwards, so a later parameterless Fill call reuses this key. The
            ' property name must match the Name set for ProductStarRatingId in InitializeSchema.
            Filter.Reset()
            ' The key is added as text. For example, 42 becomes "42".
            Filter.Add("ProductStarRatingId", CStr(ProductStarRatingId))
            ' The parameterless Fill reads the Filter set up just above.
            Fill()
        End Sub

        ''' <summary>
        ''' Shadows the base Add, so a caller holding a base-typed reference reaches the base method
        ''' instead of this one.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ProductStarRating) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductStarRating)")
            MyBase.Add(Item)
            ' The index is computed as Count - 1 after the base call, not taken from it. For
            ' example, adding to a collection of 2 items returns 2 once Count becomes 3.
            Return Count - 1
        End Function

        ' Hides the base Add method: Same, except casts to our specific type:
        Public Overridable Shadows Function Add() As ProductStarRating
            ' The base creates the new item. The cast gives callers a ProductStarRating without
            ' casting themselves.
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ProductStarRating)
        End Function

        ''' <summary>
        ''' Accepts only ProductStarRating items and leaves the removal itself to the base class.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As ProductStarRating)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductStarRating)")
            MyBase.Remove(Item)
        End Sub

        '----------------- Methods required to be implemented by derived classes -----------------
#Region "Object Schema"

        ''' <summary>
        ''' Builds the single schema for this collection. A null or empty strFullName falls back to
        ''' _List.FullName, and a null or empty strItemCaption falls back to "Product Star Rating".
        ''' Each block below describes one property with its column name, type, caption, required
        ''' flag and limits. All of them are added to sm before sm is added to Schemas.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim sm As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                sm.Name = strFullName
            Else
                sm.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                sm.ItemCaption = strItemCaption
            Else : sm.ItemCaption = "Product Star Rating"
            End If
            ' The schema points at a table, not a view or procedure, and turns on the primary
            ' search group setting.
            sm.TableName = "PRODUCT_STAR_RATING"
            sm.UsePrimarySearchGroup = True
            sm.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' ----------------- Properties in this class -----------------

            ' AddedBy
            ' ADDOPER
            Dim addedByInfo As New StringValuePropertyInfo()
            ' Required text holding a user identifier, at most 20 characters.
            With addedByInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            sm.Add(addedByInfo)

            ' AddedOn
            ' ADDDATE
            Dim addedOnInfo As New DateValuePropertyInfo()
            ' DateTime.Today is read once, when this method runs. The default is therefore the
            ' date at schema build time, not the date each record is created.
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = DateTime.Today.Date
            End With
            sm.Add(addedOnInfo)

            ' ChangedBy
            ' MODOPER
            Dim changedByInfo As New StringValuePropertyInfo()
            ' Unlike AddedBy, the changed-by user is optional, though its length limit is also 20.
            With changedByInfo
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
            End With
            sm.Add(changedByInfo)

            ' ChangedOn
            ' MODDATE
            Dim changedOnInfo As New DateValuePropertyInfo()
            With changedOnInfo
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
            sm.Add(changedOnInfo)

            ' Comments
            ' COMMENTS
            Dim commentsInfo As New StringValuePropertyInfo()
            ' Required text, with a maximum of 2000 characters.
            With commentsInfo
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            sm.Add(commentsInfo)

            ' ConcurrencyId
            ' CONCURRENCY_ID
            Dim concurrencyIdInfo As New LongValuePropertyInfo()
            ' Required, with a default of 0 and a range of minus to plus 999999999999.
            With concurrencyIdInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999999999999L
                .MaxValue = 999999999999L
            End With
            sm.Add(concurrencyIdInfo)

            ' FlaggedByLastFirstName
            ' FLAGGED_BY_LAST_FIRST_NAME
            Dim flaggedByLastFirstNameInfo As New StringValuePropertyInfo()
            ' The caption "Submitted By" is shown for this column, not a caption built from the
            ' property name. No length limit is set.
            With flaggedByLastFirstNameInfo
                .Name = "FlaggedByLastFirstName"
                .ColumnName = "FLAGGED_BY_LAST_FIRST_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Submitted By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With
            sm.Add(flaggedByLastFirstNameInfo)

            ' FlaggedByMasterCustomerId
            ' FLAGGED_BY_MASTER_CUSTOMER_ID
            Dim flaggedByMasterCustomerIdInfo As New StringValuePropertyInfo()
            ' The maximum length is not fixed. It is read from the cached CUS application
            ' parameter CUSTOMER_ID_LENGTH each time the schema is built, using a new
            ' BusinessContext. CInt throws if that parameter value is not numeric.
            With flaggedByMasterCustomerIdInfo
                .Name = "FlaggedByMasterCustomerId"
                .ColumnName = "FLAGGED_BY_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Flagged By Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            sm.Add(flaggedByMasterCustomerIdInfo)

            ' FlaggedBySubCustomerId
            ' FLAGGED_BY_SUB_CUSTOMER_ID
            Dim flaggedBySubCustomerIdInfo As New IntegerValuePropertyInfo()
            ' Optional whole number, limited to the range -999 to 999.
            With flaggedBySubCustomerIdInfo
                .Name = "FlaggedBySubCustomerId"
                .ColumnName = "FLAGGED_BY_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Flagged By Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            sm.Add(flaggedBySubCustomerIdInfo)

            ' InappropriateFlag
            ' INAPPROPRIATE_FLAG
            Dim inappropriateFlagInfo As New BooleanValuePropertyInfo()
            ' Boolean flag that defaults to False when no value is given.
            With inappropriateFlagInfo
                .Name = "InappropriateFlag"
                .ColumnName = "INAPPROPRIATE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Inappropriate?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            sm.Add(inappropriateFlagInfo)

            ' InappropriateFlagDate
            ' INAPPROPRIATE_FLAG_DATE
            Dim inappropriateFlagDateInfo As New DateValuePropertyInfo()
            ' Optional date, with no default set.
            With inappropriateFlagDateInfo
                .Name = "InappropriateFlagDate"
                .ColumnName = "INAPPROPRIATE_FLAG_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Inappropriate Flag Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            sm.Add(inappropriateFlagDateInfo)

            ' OrderLineNumber
            ' ORDER_LINE_NO
            Dim orderLineNumberInfo As New DecimalValuePropertyInfo()
            ' Stored as Decimal but limited to -999 through 999.
            With orderLineNumberInfo
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999D
                .MaxValue = 999D
            End With
            sm.Add(orderLineNumberInfo)

            ' OrderNumber
            ' ORDER_NO
            Dim orderNumberInfo As New StringValuePropertyInfo()
            ' Optional text, at most 10 characters.
            With orderNumberInfo
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            sm.Add(orderNumberInfo)

            ' ProductId
            ' PRODUCT_ID
            Dim productIdInfo As New LongValuePropertyInfo()
            ' Required, from 0 to 999999999999. IsReadOnly.OnUpdate means it is set at insert and
            ' then held fixed for updates.
            With productIdInfo
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            sm.Add(productIdInfo)

            ' ProductStarRatingId
            ' PRODUCT_STAR_RATING_ID
            Dim productStarRatingIdInfo As New LongValuePropertyInfo()
            ' This is the single key column, at KeyPosition 1. It is auto-numbered and not
            ' generated up front, and it is read-only on update. Fill(Long) filters on this
            ' property's Name.
            With productStarRatingIdInfo
                .Name = "ProductStarRatingId"
                .ColumnName = "PRODUCT_STAR_RATING_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Star Rating Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            sm.Add(productStarRatingIdInfo)

            ' RatingTitle
            ' RATING_TITLE
            Dim ratingTitleInfo As New StringValuePropertyInfo()
            ' Optional text, at most 255 characters.
            With ratingTitleInfo
                .Name = "RatingTitle"
                .ColumnName = "RATING_TITLE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Rating Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            sm.Add(ratingTitleInfo)

            ' ReviewDate
            ' REVIEW_DATE
            Dim reviewDateInfo As New DateValuePropertyInfo()
            With reviewDateInfo
                .Name = "ReviewDate"
                .ColumnName = "REVIEW_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Review Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' App.ServerDateTime is read once, while the schema is built, so every record
                ' later gets that same moment as its default review date.
                .DefaultValue = App.ServerDateTime
            End With
            sm.Add(reviewDateInfo)

            ' ReviewerLastFirstName
            ' REVIEWER_LAST_FIRST_NAME
            Dim reviewerLastFirstNameInfo As New StringValuePropertyInfo()
            With reviewerLastFirstNameInfo
                .Name = "ReviewerLastFirstName"
                .ColumnName = "REVIEWER_LAST_FIRST_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Reviewer Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With
            sm.Add(reviewerLastFirstNameInfo)

            ' ReviewerMasterCustomerId
            ' REVIEWER_MASTER_CUSTOMER_ID
            Dim reviewerMasterCustomerIdInfo As New StringValuePropertyInfo()
            ' Required, with the same parameter-driven length rule as FlaggedByMasterCustomerId.
            ' The cached parameter is read again here.
            With reviewerMasterCustomerIdInfo
                .Name = "ReviewerMasterCustomerId"
                .ColumnName = "REVIEWER_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Reviewer Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            sm.Add(reviewerMasterCustomerIdInfo)

            ' ReviewerSubCustomerId
            ' REVIEWER_SUB_CUSTOMER_ID
            Dim reviewerSubCustomerIdInfo As New IntegerValuePropertyInfo()
            ' Required, with the same -999 to 999 range as FlaggedBySubCustomerId.
            With reviewerSubCustomerIdInfo
                .Name = "ReviewerSubCustomerId"
                .ColumnName = "REVIEWER_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Reviewer Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            sm.Add(reviewerSubCustomerIdInfo)

            ' StarRating
            ' STAR_RATING
            Dim starRatingInfo As New DecimalValuePropertyInfo()
            ' Required Decimal, limited to 1 through 5. Fractional values such as 3.5 fall inside
            ' that range. Like ProductId, it is read-only on update.
            With starRatingInfo
                .Name = "StarRating"
                .ColumnName = "STAR_RATING"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Star Rating"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "decimal"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 1D
                .MaxValue = 5D
            End With
            sm.Add(starRatingInfo)

            ' The finished schema is added only after all columns are in place.
            Schemas.Add(sm)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

        ''' <summary>
        ''' Returns the bindable properties of the concrete item type. When the mapped item type has
        ''' its own public static PropertyDescriptors method, that method's result is used.
        ''' Otherwise the descriptors come from TypeDescriptor.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim iType As Type = App.GetAPITypeForInterface(GetType(ProductStarRating))
            ' FlattenHierarchy lets the lookup find a public static method declared on a base
            ' class of the mapped type, not only on the type itself.
            Dim mi As MethodInfo = iType.GetMethod("PropertyDescriptors", BindingFlags.Public Or _
                BindingFlags.FlattenHierarchy Or BindingFlags.Static)

            If mi Is Nothing Then
                ' When no such method exists, the descriptors that TypeDescriptor reports for the
                ' type are returned.
                Return TypeDescriptor.GetProperties(iType)
            Else
                ' The method is static, so it is invoked with no instance and no arguments.
                ' DirectCast throws if it returns something other than a
                ' PropertyDescriptorCollection.
                Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
