' Defines a data-bindable, serializable collection of ProductSubscription items on top of
' BusinessObjectCollection, together with the schema that maps those items onto the PRODUCT table
' and onto the collections related to it. InitializeClass records the list type, the item type and
' the SubscriptionInfo namespace. InitializeSchema then uses those types to build a single Schema:
' value properties, then code properties bound to lookups, then list properties with their join
' pairs, which it registers in Schemas as the last step. The typed members Item, Find, FindAll,
' Expand, Add and Remove wrap the untyped base members and cast results to ProductSubscription.
' Fill(ProductId) resets the shared Filter to a single product id before loading, and the Shared
' PropertyDescriptors function finds descriptors for the concrete item type by reflection.
Imports TIMSS
Imports Milerel.Logging
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace SubscriptionInfo

    ''' <summary>
    ''' Serializable goes with the SerializationInfo constructor further down, which hands the
    ''' stream state to the base class. Bindable and ListBindable mark the class for data binding.
    ''' The Description text is just the class name, so it tells a designer nothing beyond the type
    ''' itself.
    ''' </summary>
    <Serializable(), _
     Description("ProductSubscriptions"), _
     Bindable(True), _
     ListBindable(True)> _
    Public Class ProductSubscriptions

        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' Because the field is Shared and ReadOnly, one logger serves every instance of the class.
        ''' It is created once, when the type is first used. Most members below write an entry
        ''' through it, and all the instance members after InitializeClass pass BusinessContext as
        ''' well. Only the constructors and PropertyDescriptors write nothing.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger


#Region " Initialization "


        ''' <summary>
        ''' Visual Basic adds the call to the parameterless base constructor on its own, so this
        ''' body needs no MyBase.New statement, and no setup of its own happens here.
        ''' </summary>
        Public Sub New()
            ' Just call base class to initialize object
        End Sub

        ''' <summary>
        ''' The user, organization and organization-unit ids go straight to the base constructor
        ''' unchanged. This class neither stores nor checks them, so any validation of empty or
        ''' unknown ids happens outside this file.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of another business object. InitializeClass
        ''' assigns its default name only when Name is still empty, so a non-empty Name that is in
        ''' place by then is kept rather than overwritten.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This deserialization constructor is the one that serialization machinery calls for a
        ''' Serializable type. The class itself reads nothing from info or context and adds no
        ''' fields of its own to the stream.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Handles initializing the object class for the business object
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' Records which collection and item types this class stands for. InitializeSchema
            ' later reads _List to name the schema when no full name is passed, so this method has
            ' to have run before the schema is built with an empty strFullName.
            _logger.Debug("Entering InitializeClass()")

            ' Set name and namespace
            If Me.Name.Length = 0 Then Me.Name = "ProductSubscriptions"
            ' The namespace is assigned on every run without a condition, while the name above
            ' keeps any earlier non-empty value.
            Me.MilerelNamespace = Enumerations.NamespaceEnum.SubscriptionInfo

            ' Set list and item type information
            _List = GetType(ProductSubscriptions)
            ' _ListType and _ItemType come back from App.GetAPITypeForInterface rather than being
            ' the declared types, so they may differ from _List and _Item. PropertyDescriptors
            ' further down does the same lookup for the item type.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductSubscription)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")

        End Sub

        ''' <summary>
        ''' Create a collection of ProductSubscription objects
        ''' </summary>
        ''' <value>A list of ProductSubscription objects.  Each element in the array a ProductSubscription object</value>
        ''' <returns>The Item object.</returns>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductSubscription
            Get
                ' An out-of-range index returns Nothing instead of raising an exception. With
                ' three items, indexes 0 to 2 return elements, while 3 or -1 fall to the Else
                ' branch and give Nothing, so callers have to test the result. And evaluates both
                ' comparisons, and neither has side effects.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' CType raises InvalidCastException if the stored element is not a
                    ' ProductSubscription, so the indexer relies on the collection holding only
                    ' that item type.
                    Return CType(MyBase.Item(nIndex), ProductSubscription)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Method to return the first occurence of an element that matches the specified predicate
        ''' </summary>
        ''' <param name="Match">The predicate to be used to for matching</param>
        ''' <returns>Returns an instance of the element if found; else NOTHING</returns>
        ''' <remarks>Interfacing Method for List(Of T)</remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of ProductSubscription)) As ProductSubscription
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductSubscription))")
            ' A Nothing predicate is rejected before Expand is called, so a missing argument ends
            ' the call without touching the collection.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the result of Expand() rather than over the items already held,
            ' so whatever Expand does to the collection happens first. Each element is cast to
            ' ProductSubscription and tested in turn, and the first one Match accepts is returned.
            ' If none matches, or the expanded collection is empty, FirstOrDefault gives Nothing.
            Return Expand().Select(Of ProductSubscription)(Function(obj As API.Core.BusinessObject) CType(obj, ProductSubscription)).Where(Function(o) Match(o)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Method that retrieves all elements matching the given predicate
        ''' </summary>
        ''' <param name="Match">The predicate to be used for matching elements</param>
        ''' <returns>Returns the collection of elements matching the specified predicate or an emptry collection</returns>
        ''' <remarks>Interfacing Method for List(Of T)</remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductSubscription)) As List(Of ProductSubscription)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductSubscription))")
            ' As in Find, the argument check comes before Expand, so a Nothing predicate leaves
            ' the collection untouched.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' This uses the same pipeline as Find, but ToList gathers every match, in collection
            ' order, into a new List(Of ProductSubscription). With no matches the result is an
            ' empty list, never Nothing. Adding to or removing from that list does not change this
            ' collection, although the items in it are the same objects.
            Return Expand().Select(Of ProductSubscription)(Function(obj As API.Core.BusinessObject) CType(obj, ProductSubscription)).Where(Function(o) Match(o)).ToList()
        End Function

        ''' <summary>
        ''' Overriden Expand method for this collection
        ''' </summary>
        ''' <returns>Returns the current collection with the Expand property set to TRUE</returns>
        Public Shadows Function Expand() As ProductSubscriptions
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Shadows hides the base Expand so callers get a result typed as ProductSubscriptions.
            ' All the work happens in the base Expand; this overload only logs and returns that
            ' result under the narrower type.
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Method that allows to expand the collection with the specified new filter
        ''' </summary>
        ''' <param name="newFilter">The new filter to be used </param>
        ''' <returns>Returns the collection with the Expand property set to true</returns>
        ''' <remarks>Members in newFilter overrides members in the Filter member of the BusinessObjectCollection class</remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductSubscriptions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Only logging and the typed return are added here. How newFilter combines with the
            ' existing Filter is decided entirely in the base Expand.
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Method that allows to expand the collection with the specified new filter
        ''' </summary>
        ''' <param name="newFilter">The new filter to be used </param>
        ''' <param name="append">Specifies if the filter member must be appended to the member Filter class</param>
        ''' <returns>Returns the collection with the Expand property set to true</returns>
        ''' <remarks>If Append is true, the specified filter members are appended to the Filter member.  If false, members in the specified
        ''' filter overrides the filter member.</remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter, _
                                       ByVal append As Boolean) As ProductSubscriptions
#If Not SILVERLIGHT Then
            ' The debug call is compiled only when SILVERLIGHT is not defined. Silverlight builds
            ' of this overload therefore log nothing, while the other two Expand overloads log in
            ' every build.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
#End If
            ' append is passed on unchanged. This overload is the only one here that lets a caller
            ' choose it; the other two leave that choice to the base.
            Return MyBase.Expand(newFilter, append)
        End Function

#Region "Additional business code"
        Public Overridable Overloads Sub Fill(ByVal ProductId As Int64)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            ' Reset comes first, so conditions a caller or an earlier call left in the shared
            ' Filter are dropped and the load is narrowed by the product id alone. A caller who
            ' wants extra conditions cannot add them through this overload, because anything set
            ' beforehand is discarded here.
            Me.Filter.Reset()
            ' The filter key is the property name ProductId, which InitializeSchema maps to the
            ' PRODUCT_ID column with KeyPosition 1. A call such as Fill(42) therefore leaves
            ' exactly one condition in Filter, on that key.
            Me.Filter.Add("ProductId", ProductId)
            ' The parameterless Fill does the actual load. This overload's only job is to prepare
            ' Filter just before that call, and the Reset-Add-Fill order is what makes the filter
            ' hold the id alone when Fill reads it.
            Me.Fill()
        End Sub

#End Region
#End Region


#Region " Collection-level methods "

        Public Overridable Overloads Function Add(ByVal Item As ProductSubscription) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.ProductSubscription)")
            MyBase.Add(Item)
            ' The return value is Count - 1, read after the add, which is the last index. Adding
            ' to an empty collection returns 0, and adding to one that held five items returns 5.
            ' Item is not searched for, so this equals the new item's position only if the base
            ' appended it at the end.
            Return MyBase.Count - 1
        End Function

        Public Overridable Overloads Function Add() As ProductSubscription
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The new element is created by the base parameterless Add. CType raises
            ' InvalidCastException if that element is not a ProductSubscription, so this overload
            ' never returns an item of another type.
            Return CType(MyBase.Add(), ProductSubscription)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ProductSubscription)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.ProductSubscription)")
            ' Removal is left entirely to the base. This overload only narrows the parameter to
            ' ProductSubscription and writes a log entry.
            MyBase.Remove(Item)
        End Sub

#End Region


#Region " Schema "
        ''' <summary>
        ''' Handles initializing the schema for the business object
        ''' </summary>
        Protected Overrides Overloads Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                                                           Optional ByVal strItemCaption As String = "")
            ' Builds the one Schema for this collection. First come the root settings: name,
            ' caption, table and search group. Then each property description is created,
            ' configured inside a With block and added to obj before the next begins. Value
            ' properties come first, then code properties with lookups, the single value property
            ' NextSystemIssueId, and finally list properties with their relationship pairs. Both
            ' parameters are Optional and default to empty text, which makes the fallbacks below
            ' apply.
            _logger.Debug("Entering InitializeSchema")

            Dim obj As Milerel.API.Core.Schema

            obj = New Milerel.API.Core.Schema
            'If strFullName parameter value is empty,set the object name to the interface name
            If Not String.IsNullOrEmpty(strFullName) Then
                ' String.IsNullOrEmpty treats Nothing and "" alike, so either one falls back to
                ' the type name in the Else branch.
                obj.Name = strFullName
            Else
                ' _List is assigned in InitializeClass, so with no strFullName the schema takes
                ' the full name of the ProductSubscriptions type. If _List were still unset here,
                ' reading FullName would raise a NullReferenceException.
                obj.Name = _List.FullName
            End If

            ' Set ItemCaption of the schema (used in error and information messages)

            If Not String.IsNullOrEmpty(strItemCaption) Then
                ' ItemCaption follows the same rule as the name: a caller's text wins, and Nothing
                ' or "" gives the fixed caption below.
                obj.ItemCaption = strItemCaption
            Else
                obj.ItemCaption = "Product Subscription"
            End If


            ' TableName is set once for the whole schema, and each value property supplies only
            ' its own ColumnName. Properties marked ParentObject "SubscriptionProduct" further
            ' down also name the list property of that name defined near the end of this method.
            obj.TableName = "PRODUCT"

            ' The PrimarySearchGroup value property defined further down maps to the
            ' PRIMARY_SEARCH_GROUP column and allows up to 12 characters.
            obj.UsePrimarySearchGroup = True

            obj.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' Setup schema property collection

            Dim addedByProperty As New StringValuePropertyInfo()
            ' AddedBy and ChangedBy form a pair: both are strings with TypeRef USER_ID and
            ' MaxLength 20. Only AddedBy is required. Name and ColumnName are separate strings
            ' (AddedBy against ADDOPER, ChangedBy against MODOPER), so renaming one leaves the
            ' other as it was.
            With addedByProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            obj.Add(addedByProperty)

            ' AddedOn and ChangedOn set neither DefaultValue nor IsRequired. AvailableDate and
            ' ProductStatusDate, by contrast, are required and default to the server date.
            Dim addedOnProperty As New DateValuePropertyInfo()
            With addedOnProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(addedOnProperty)

            ' AppealExclusiveFlag, CampaignExclusiveFlag and FundExclusiveFlag each share a stem
            ' with a code property defined later (Appeal, Campaign and Fund), and all three flags
            ' default to False.
            Dim appealExclusiveFlagProperty As New BooleanValuePropertyInfo()
            With appealExclusiveFlagProperty
                .Name = "AppealExclusiveFlag"
                .ColumnName = "APPEAL_EXCLUSIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Appeal Exclusive"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(appealExclusiveFlagProperty)

            Dim availableDateProperty As New DateValuePropertyInfo()
            With availableDateProperty
                .Name = "AvailableDate"
                .ColumnName = "AVAILABLE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Available from"
                .IsValueType = True
                ' AvailableDate is required and open to advanced search. Its caption, "Available
                ' from", pairs with the "Available thru" caption of ExpirationDate, but only this
                ' end is required and defaulted.
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The default is read from App.ServerDateTime when this line runs, and .Date drops
                ' the time part. A server time of 14:30 on some day therefore gives a default of
                ' midnight on that day. The value is captured while the schema is built, and
                ' nothing in this file refreshes it later.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            obj.Add(availableDateProperty)

            ' AvailableToOrdersFlag, MasterProductFlag and ValidFlag are the only boolean
            ' properties in this schema open to advanced search.
            Dim availableToOrdersFlagProperty As New BooleanValuePropertyInfo()
            With availableToOrdersFlagProperty
                .Name = "AvailableToOrdersFlag"
                .ColumnName = "AVAILABLE_TO_ORDERS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Available to Order"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(availableToOrdersFlagProperty)

            Dim campaignExclusiveFlagProperty As New BooleanValuePropertyInfo()
            With campaignExclusiveFlagProperty
                .Name = "CampaignExclusiveFlag"
                .ColumnName = "CAMPAIGN_EXCLUSIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Campaign Exclusive"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(campaignExclusiveFlagProperty)

            ' The four credit card billing strings map to CREDIT_CARD_* columns and share TypeRef
            ' varchar and MinLength 0. They differ in MaxLength: 25 for the description, 35 for
            ' the city, and 13 for both the phone and the URL.
            Dim ccBillingDescriptionProperty As New StringValuePropertyInfo()
            With ccBillingDescriptionProperty
                .Name = "CCBillingDescription"
                .ColumnName = "CREDIT_CARD_BILLING_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Billing Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 25
            End With
            obj.Add(ccBillingDescriptionProperty)

            Dim ccCityBillingDescriptionProperty As New StringValuePropertyInfo()
            With ccCityBillingDescriptionProperty
                .Name = "CCCityBillingDescription"
                .ColumnName = "CREDIT_CARD_CITY_BILLING_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 35
            End With
            obj.Add(ccCityBillingDescriptionProperty)

            Dim ccPhoneBillingDescriptionProperty As New StringValuePropertyInfo()
            With ccPhoneBillingDescriptionProperty
                .Name = "CCPhoneBillingDescription"
                .ColumnName = "CREDIT_CARD_PHONE_BILLING_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 13
            End With
            obj.Add(ccPhoneBillingDescriptionProperty)

            Dim ccUrlBillingDescriptionProperty As New StringValuePropertyInfo()
            With ccUrlBillingDescriptionProperty
                .Name = "CCURLBillingDescription"
                .ColumnName = "CREDIT_CARD_URL_BILLING_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 13
            End With
            obj.Add(ccUrlBillingDescriptionProperty)

            Dim changedByProperty As New StringValuePropertyInfo()
            With changedByProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            obj.Add(changedByProperty)

            Dim changedOnProperty As New DateValuePropertyInfo()
            With changedOnProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(changedOnProperty)

            ' Name, ColumnName and Caption use three different wordings here (DRATATIX, USR_Y_ and
            ' Cmt Y), so none of them can be derived from another when searching the code or the
            ' database.
            Dim dratatixCccFlagProperty As New BooleanValuePropertyInfo()
            With dratatixCccFlagProperty
                .Name = "DRATATIXCccFlag"
                .ColumnName = "USR_Y_CCC_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Ccc Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(dratatixCccFlagProperty)

            Dim dratatixProductSubclassCodeProperty As New StringValuePropertyInfo()
            With dratatixProductSubclassCodeProperty
                .Name = "DRATATIXProductSubclassCode"
                .ColumnName = "USR_Y_PRODUCT_SUBCLASS_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Subclass Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
                ' This is the only property in the schema with a Capitalization rule. Of the
                ' CODE_CODE strings, it and ICNCode are the only ones that set a 24-character
                ' limit.
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            obj.Add(dratatixProductSubclassCodeProperty)

            Dim concurrencyIdProperty As New LongValuePropertyInfo()
            With concurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The range runs from 0 to twelve nines, the same as DescriptionTextId and
                ' ProductId. ConcurrencyId sets no DefaultValue and is not required.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            obj.Add(concurrencyIdProperty)

            ' CourseCode and ExamCode are CODE_CODE strings with no MinLength or MaxLength.
            ' DRATATIXProductSubclassCode and ICNCode give the same TypeRef a limit of 24.
            Dim courseCodeProperty As New StringValuePropertyInfo()
            With courseCodeProperty
                .Name = "CourseCode"
                .ColumnName = "COURSE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Course Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(courseCodeProperty)

            Dim createTransactionFlagProperty As New BooleanValuePropertyInfo()
            With createTransactionFlagProperty
                .Name = "CreateTransactionFlag"
                .ColumnName = "CREATE_TRANSACTION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Create Transactions"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(createTransactionFlagProperty)

            Dim cumSoldQuantityProperty As New LongValuePropertyInfo()
            With cumSoldQuantityProperty
                .Name = "CumSoldQuantity"
                .ColumnName = "CUM_SOLD_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Sold Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The range is signed, ten nines each way (-9999999999 to 9999999999), and
                ' YtdSoldQuantity uses the same range. Only YtdSoldQuantity sets a DefaultValue,
                ' of 0. None of CumSoldQuantity, YtdSoldQuantity or LastSoldDate is required.
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            obj.Add(cumSoldQuantityProperty)

            Dim descriptionTextIdProperty As New LongValuePropertyInfo()
            With descriptionTextIdProperty
                .Name = "DescriptionTextId"
                .ColumnName = "DESCRIPTION_TEXT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Description Text ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            obj.Add(descriptionTextIdProperty)

            ' The boolean flags share one template: BooleanValuePropertyInfo, TypeRef YES_NO,
            ' Unicode False and, in most cases, DefaultValue False. A flag that leaves
            ' DefaultValue unset, such as ExcludeFromDiscountFlag below, gets whatever
            ' BooleanValuePropertyInfo uses when none is given.
            Dim directPriceUpdateFlagProperty As New BooleanValuePropertyInfo()
            With directPriceUpdateFlagProperty
                .Name = "DirectPriceUpdateFlag"
                .ColumnName = "DIRECT_PRICE_UPDATE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Price Update"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(directPriceUpdateFlagProperty)

            Dim eligibleForAgencyCommissionFlagProperty As New BooleanValuePropertyInfo()
            With eligibleForAgencyCommissionFlagProperty
                .Name = "EligibleForAgencyCommissionFlag"
                .ColumnName = "ELIGIBLE_FOR_AGENCY_COMMISSION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Eligible For Agency Commission Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(eligibleForAgencyCommissionFlagProperty)

            Dim eligibleForCommissionFlagProperty As New BooleanValuePropertyInfo()
            With eligibleForCommissionFlagProperty
                .Name = "EligibleForCommissionFlag"
                .ColumnName = "ELIGIBLE_FOR_COMMISSION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Eligible For Sales Commission"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(eligibleForCommissionFlagProperty)

            Dim eligibleForFreeShippingProperty As New BooleanValuePropertyInfo()
            With eligibleForFreeShippingProperty
                ' The property name has no Flag suffix, although the column ends in _FLAG. A
                ' lookup by property name has to use the exact text given here.
                .Name = "EligibleForFreeShipping"
                .ColumnName = "ELIGIBLE_FOR_FREE_SHIPPING_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Eligible For Free Shipping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(eligibleForFreeShippingProperty)

            Dim examCodeProperty As New StringValuePropertyInfo()
            With examCodeProperty
                .Name = "ExamCode"
                .ColumnName = "EXAM_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Exam Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(examCodeProperty)

            ' Like IsDonationFlag, OnePriceOnlyFlag and QuestionnaireActiveFlag, this flag sets no
            ' DefaultValue, unlike most of the flags around it.
            Dim excludeFromDiscountFlagProperty As New BooleanValuePropertyInfo()
            With excludeFromDiscountFlagProperty
                .Name = "ExcludeFromDiscountFlag"
                .ColumnName = "EXCLUDE_FROM_DISCOUNT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Exclude from Discount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(excludeFromDiscountFlagProperty)

            Dim expirationDateProperty As New DateValuePropertyInfo()
            With expirationDateProperty
                .Name = "ExpirationDate"
                .ColumnName = "EXPIRATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Available thru"
                .IsValueType = True
                ' ExpirationDate is open to advanced search but has no IsRequired and no
                ' DefaultValue, whereas AvailableDate has both.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(expirationDateProperty)

            Dim fundExclusiveFlagProperty As New BooleanValuePropertyInfo()
            With fundExclusiveFlagProperty
                .Name = "FundExclusiveFlag"
                .ColumnName = "FUND_EXCLUSIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Fund Exclusive"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(fundExclusiveFlagProperty)

            Dim hasAssignedSalesRepFlagProperty As New BooleanValuePropertyInfo()
            With hasAssignedSalesRepFlagProperty
                .Name = "HasAssignedSalesRepFlag"
                .ColumnName = "HAS_ASSIGNED_SALES_REP_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Has Assigned Sales Rep"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(hasAssignedSalesRepFlagProperty)

            Dim isDonationFlagProperty As New BooleanValuePropertyInfo()
            With isDonationFlagProperty
                .Name = "IsDonationFlag"
                ' The column drops the Is prefix of the property name, so IsDonationFlag and
                ' DONATION_FLAG do not match text for text.
                .ColumnName = "DONATION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Is a Donation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(isDonationFlagProperty)

            Dim lastSoldDateProperty As New DateValuePropertyInfo()
            With lastSoldDateProperty
                .Name = "LastSoldDate"
                .ColumnName = "LAST_SOLD_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Last Sold"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(lastSoldDateProperty)

            ' LongName (caption "Product Name", up to 1000 characters) and ShortName (caption
            ' "Invoice Description", up to 500) are both required and open to advanced search.
            ' Their TypeRefs differ: PRODUCT_LONG_DESCRIPTION here, and PRODUCT_MEDIUM_DESCRIPTION
            ' for ShortName, which QuestionnaireTitle also uses.
            Dim longNameProperty As New StringValuePropertyInfo()
            With longNameProperty
                .Name = "LongName"
                .ColumnName = "LONG_NAME"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Name"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_LONG_DESCRIPTION"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 1000
            End With
            obj.Add(longNameProperty)

            Dim masterProductFlagProperty As New BooleanValuePropertyInfo()
            With masterProductFlagProperty
                .Name = "MasterProductFlag"
                .ColumnName = "MASTER_PRODUCT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Product"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(masterProductFlagProperty)

            Dim meetingBadgeConfigMasterIdProperty As New LongValuePropertyInfo()
            With meetingBadgeConfigMasterIdProperty
                .Name = "MeetingBadgeConfigMasterId"
                .ColumnName = "MTG_BADGE_CONFIG_MASTER_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting Badge Config Master Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The upper bound is twelve nines, as on the other NUMERIC_ID properties, but
                ' MinValue is left unset here, whereas DescriptionTextId and ProductId set it to
                ' 0.
                .MaxValue = 999999999999
            End With
            obj.Add(meetingBadgeConfigMasterIdProperty)

            Dim membersOnlyFlagProperty As New BooleanValuePropertyInfo()
            With membersOnlyFlagProperty
                .Name = "MembersOnlyFlag"
                .ColumnName = "MEMBERS_ONLY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Members Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(membersOnlyFlagProperty)

            Dim onePriceOnlyFlagProperty As New BooleanValuePropertyInfo()
            With onePriceOnlyFlagProperty
                .Name = "OnePriceOnlyFlag"
                .ColumnName = "ONE_PRICE_ONLY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "One Price Only Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(onePriceOnlyFlagProperty)

            ' OrganizationId and OrganizationUnitId are required, open to advanced search, limited
            ' to 8 characters and share TypeRef ORG. Their names appear again as strings: in the
            ' ORG_ID and ORG_UNIT_ID parameters of the Appeal, Campaign and Fund lookups, in the
            ' ORG_ID parameter of CurrencyLockCode, and in the SubsystemRateDefaults relationship.
            Dim organizationIdProperty As New StringValuePropertyInfo()
            With organizationIdProperty
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 8
            End With
            obj.Add(organizationIdProperty)

            Dim organizationUnitIdProperty As New StringValuePropertyInfo()
            With organizationUnitIdProperty
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 8
            End With
            obj.Add(organizationUnitIdProperty)

            ' This is the only Decimal property in the schema, bounded from 0.00 to 100.00 with
            ' TypeRef PERCENTAGE. A value of 12.5 lies inside the stated range, and 150 lies
            ' outside it.
            Dim packageDiscountPctProperty As New DecimalValuePropertyInfo()
            With packageDiscountPctProperty
                .Name = "PackageDiscountPct"
                .ColumnName = "PACKAGE_DISCOUNT_PCT"
                .Type = GetType(System.Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Package Discount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinValue = 0.00
                .MaxValue = 100.00
            End With
            obj.Add(packageDiscountPctProperty)

            ' ParentProduct is required and read-only on update, and has the same TypeRef and
            ' 24-character limit as ProductCode. It is the join value for three relationships:
            ' ParentProductInfo, where it is paired with both ProductCode and ParentProduct;
            ' SubProductsWithParent; and MembershipProduct, where it is paired with MemberGroup.
            Dim parentProductProperty As New StringValuePropertyInfo()
            With parentProductProperty
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 24
            End With
            obj.Add(parentProductProperty)

            Dim primarySearchGroupProperty As New StringValuePropertyInfo()
            With primarySearchGroupProperty
                .Name = "PrimarySearchGroup"
                .ColumnName = "PRIMARY_SEARCH_GROUP"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Search Group"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 12
            End With
            obj.Add(primarySearchGroupProperty)

            ' ProductCode is required and read-only on update. It is the target-side property in
            ' ParentProductInfo, where this item's ParentProduct is paired with it.
            Dim productCodeProperty As New StringValuePropertyInfo()
            With productCodeProperty
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 24
            End With
            obj.Add(productCodeProperty)

            ' ProductId is the schema's key. It is the only property with KeyPosition,
            ' IsAutoNumbered and IsNumberGeneratedUpfront all set, it is read-only on update, and
            ' it is bounded from 0 to twelve nines. Thirteen of the seventeen list properties
            ' below join on it, and Fill(ProductId) filters on it by this name.
            Dim productIdProperty As New LongValuePropertyInfo()
            With productIdProperty
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            obj.Add(productIdProperty)

            Dim productManagerEmailProperty As New StringValuePropertyInfo()
            With productManagerEmailProperty
                .Name = "ProductManagerEmail"
                .ColumnName = "PRODUCT_MGR_EMAIL"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Manager Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(productManagerEmailProperty)

            Dim productStatusDateProperty As New DateValuePropertyInfo()
            With productStatusDateProperty
                .Name = "ProductStatusDate"
                .ColumnName = "PRODUCT_STATUS_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' ProductStatusDate is required and gets its default the same way as
                ' AvailableDate: the server date, captured when the schema is built. It sits
                ' beside ProductStatusCode, whose default is "A".
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            obj.Add(productStatusDateProperty)

            Dim productSubLineProperty As New StringValuePropertyInfo()
            With productSubLineProperty
                .Name = "ProductSubLine"
                .ColumnName = "PRODUCT_SUB_LINE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Sub-Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 100
            End With
            obj.Add(productSubLineProperty)

            Dim productUrlProperty As New StringValuePropertyInfo()
            With productUrlProperty
                .Name = "ProductUrl"
                .ColumnName = "PRODUCT_URL"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 150
            End With
            obj.Add(productUrlProperty)

            Dim quantityPerUnitProperty As New IntegerValuePropertyInfo()
            With quantityPerUnitProperty
                .Name = "QuantityPerUnit"
                .ColumnName = "QUANTITY_PER_UNIT"
                .Type = GetType(System.Int32)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' QuantityPerUnit is the only integer property here that allows negative values,
                ' from -999999 to 999999. It is required, and its default of 1 lies inside that
                ' range.
                .DefaultValue = 1
                .MinValue = -999999
                .MaxValue = 999999
            End With
            obj.Add(quantityPerUnitProperty)

            Dim questionnaireActiveFlagProperty As New BooleanValuePropertyInfo()
            With questionnaireActiveFlagProperty
                .Name = "QuestionnaireActiveFlag"
                .ColumnName = "QUESTIONNAIRE_ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Questionnaire Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(questionnaireActiveFlagProperty)

            ' QuestionnaireTitle reuses ShortName's PRODUCT_MEDIUM_DESCRIPTION TypeRef and
            ' 500-character limit. The QuestionnaireActiveFlag just above sets no DefaultValue.
            Dim questionnaireTitleProperty As New StringValuePropertyInfo()
            With questionnaireTitleProperty
                .Name = "QuestionnaireTitle"
                .ColumnName = "QUESTIONNAIRE_TITLE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Questionnaire Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 500
            End With
            obj.Add(questionnaireTitleProperty)

            Dim renewableFlagProperty As New BooleanValuePropertyInfo()
            With renewableFlagProperty
                .Name = "RenewableFlag"
                .ColumnName = "RENEWABLE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Renewable"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(renewableFlagProperty)

            Dim returnableFlagProperty As New BooleanValuePropertyInfo()
            With returnableFlagProperty
                .Name = "ReturnableFlag"
                .ColumnName = "RETURNABLE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Returnable"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(returnableFlagProperty)

            ' SegmentControlFlag, SegmentDescription, SegmentQualifier1 and SegmentQualifier2
            ' share the Segment stem with the SegmentRuleCode code property defined later. The two
            ' qualifiers allow up to 8000 characters each, the largest MaxLength in this schema,
            ' while SegmentDescription sets none.
            Dim segmentControlFlagProperty As New BooleanValuePropertyInfo()
            With segmentControlFlagProperty
                .Name = "SegmentControlFlag"
                .ColumnName = "SEGMENT_CONTROL_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Create Segment Member Records for Customers Purchasing this Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(segmentControlFlagProperty)

            Dim segmentDescriptionProperty As New StringValuePropertyInfo()
            With segmentDescriptionProperty
                .Name = "SegmentDescription"
                .ColumnName = "SEGMENT_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(segmentDescriptionProperty)

            Dim segmentQualifier1Property As New StringValuePropertyInfo()
            With segmentQualifier1Property
                .Name = "SegmentQualifier1"
                .ColumnName = "SEGMENT_QUALIFIER1"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualifier1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            obj.Add(segmentQualifier1Property)

            Dim segmentQualifier2Property As New StringValuePropertyInfo()
            With segmentQualifier2Property
                .Name = "SegmentQualifier2"
                .ColumnName = "SEGMENT_QUALIFIER2"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualifier2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            obj.Add(segmentQualifier2Property)

            Dim shortNameProperty As New StringValuePropertyInfo()
            With shortNameProperty
                .Name = "ShortName"
                .ColumnName = "SHORT_NAME"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Invoice Description"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 500
            End With
            obj.Add(shortNameProperty)

            Dim standingOrderBackissFlagProperty As New BooleanValuePropertyInfo()
            With standingOrderBackissFlagProperty
                .Name = "StandingOrderBackissFlag"
                .ColumnName = "STANDING_ORDER_BACKISS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Provide Standing Orders Back Issues"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(standingOrderBackissFlagProperty)

            Dim validFlagProperty As New BooleanValuePropertyInfo()
            With validFlagProperty
                .Name = "ValidFlag"
                .ColumnName = "VALID_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Valid"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(validFlagProperty)

            Dim ytdSoldQuantityProperty As New LongValuePropertyInfo()
            With ytdSoldQuantityProperty
                .Name = "YtdSoldQuantity"
                .ColumnName = "YTD_SOLD_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "YTD Sold Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            obj.Add(ytdSoldQuantityProperty)

            Dim zeroPriceFlagProperty As New BooleanValuePropertyInfo()
            With zeroPriceFlagProperty
                .Name = "ZeroPriceFlag"
                .ColumnName = "ZEROPRICE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Zero Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(zeroPriceFlagProperty)

            ' From CompanySizeFlag through UseCentralQualificationDataFlag, every property sets
            ' ParentObject "SubscriptionProduct", which is the Name of the last list property in
            ' this schema. UseProductClassConfTextFlag and OrderConfText do not set it. Among the
            ' code properties, only AuditAgencyCode and the SUB codes after it do.
            Dim companySizeFlagProperty As New BooleanValuePropertyInfo()
            With companySizeFlagProperty
                .Name = "CompanySizeFlag"
                .ColumnName = "COMPANY_SIZE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Company Size"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(companySizeFlagProperty)

            ' CutoffWindowNumber (0 to 99, default 0, not required) has a code partner,
            ' CutoffWindowCode, defined among the code properties. Unlike the renew-window pair,
            ' neither of the two is required.
            Dim cutoffWindowNumberProperty As New IntegerValuePropertyInfo()
            With cutoffWindowNumberProperty
                .Name = "CutoffWindowNumber"
                .ColumnName = "CUTOFF_WINDOW_NUMBER"
                .Type = GetType(System.Int32)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cut-off Number"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99
            End With
            obj.Add(cutoffWindowNumberProperty)

            ' DefaultGraceUnits is required, with a default of 0 and a range of 0 to 999, so a new
            ' item starts at the bottom of its range. The caption says Issues while the name says
            ' Units.
            Dim defaultGraceUnitsProperty As New IntegerValuePropertyInfo()
            With defaultGraceUnitsProperty
                .Name = "DefaultGraceUnits"
                .ColumnName = "DEFAULT_GRACE_UNITS"
                .Type = GetType(System.Int32)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Grace Issues"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            obj.Add(defaultGraceUnitsProperty)

            ' DigitalEditionFlag defaults to False, while PrintEditionFlag below defaults to True,
            ' so a new item starts with only the print flag set.
            Dim digitalEditionFlagProperty As New BooleanValuePropertyInfo()
            With digitalEditionFlagProperty
                .Name = "DigitalEditionFlag"
                .ColumnName = "DIGITAL_EDITION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Digital Edition"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(digitalEditionFlagProperty)

            ' This is one of four flags in the schema that default to True; the others are
            ' StartDateChngFlag, PrintEditionFlag and UseCentralQualificationDataFlag. All four
            ' carry ParentObject "SubscriptionProduct".
            Dim endDateChngFlagProperty As New BooleanValuePropertyInfo()
            With endDateChngFlagProperty
                .Name = "EndDateChngFlag"
                .ColumnName = "END_DATE_CHNG_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Can Change End Date"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            obj.Add(endDateChngFlagProperty)

            Dim fieldServedProperty As New StringValuePropertyInfo()
            With fieldServedProperty
                .Name = "FieldServed"
                .ColumnName = "FIELD_SERVED"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Field Served"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(fieldServedProperty)

            Dim icnCodeProperty As New StringValuePropertyInfo()
            With icnCodeProperty
                .Name = "ICNCode"
                .ColumnName = "ICN_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "ICN Code"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            obj.Add(icnCodeProperty)

            ' IndustryFlag, JobFunctionFlag, JobTitleFlag, SicCodeFlag and CompanySizeFlag all
            ' leave DefaultValue unset, unlike most other flags in this schema.
            Dim industryFlagProperty As New BooleanValuePropertyInfo()
            With industryFlagProperty
                .Name = "IndustryFlag"
                .ColumnName = "INDUSTRY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Industry"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(industryFlagProperty)

            Dim jobFunctionFlagProperty As New BooleanValuePropertyInfo()
            With jobFunctionFlagProperty
                .Name = "JobFunctionFlag"
                .ColumnName = "JOB_FUNCTION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Job Function"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(jobFunctionFlagProperty)

            Dim jobTitleFlagProperty As New BooleanValuePropertyInfo()
            With jobTitleFlagProperty
                .Name = "JobTitleFlag"
                .ColumnName = "JOB_TITLE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Job Title"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(jobTitleFlagProperty)

            Dim printEditionFlagProperty As New BooleanValuePropertyInfo()
            With printEditionFlagProperty
                .Name = "PrintEditionFlag"
                .ColumnName = "PRINT_EDITION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Print Edition"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            obj.Add(printEditionFlagProperty)

            Dim provideEmailAlertOptOutProperty As New BooleanValuePropertyInfo()
            With provideEmailAlertOptOutProperty
                .Name = "ProvideEmailAlertOptOut"
                ' The column says DIGITAL where the property name says Email, so this name and
                ' column do not match word for word.
                .ColumnName = "PROVIDE_DIGITAL_ALERT_OPT_OUT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Provide Opt-Out of Digital Email Alert"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(provideEmailAlertOptOutProperty)

            ' RenewWindowNumber and RenewWindowCode form a pair, and both are required and
            ' defaulted, to 3 and to MONTH respectively. The number is limited to 0 through 99,
            ' the same range as CutoffWindowNumber.
            Dim renewWindowNumberProperty As New IntegerValuePropertyInfo()
            With renewWindowNumberProperty
                .Name = "RenewWindowNumber"
                .ColumnName = "RENEW_WINDOW_NUMBER"
                .Type = GetType(System.Int32)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Renew Window"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = 3
                .MinValue = 0
                .MaxValue = 99
            End With
            obj.Add(renewWindowNumberProperty)

            Dim sicCodeFlagProperty As New BooleanValuePropertyInfo()
            With sicCodeFlagProperty
                .Name = "SicCodeFlag"
                .ColumnName = "SIC_CODE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SIC Code"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(sicCodeFlagProperty)

            Dim specialShippingFlagProperty As New BooleanValuePropertyInfo()
            With specialShippingFlagProperty
                .Name = "SpecialShippingFlag"
                .ColumnName = "SPECIAL_SHIPPING_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Special Shipping"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(specialShippingFlagProperty)

            Dim startDateChngFlagProperty As New BooleanValuePropertyInfo()
            With startDateChngFlagProperty
                .Name = "StartDateChngFlag"
                .ColumnName = "START_DATE_CHNG_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Can Change Start Date"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            obj.Add(startDateChngFlagProperty)

            Dim updateTranscriptServiceDateFlagProperty As New BooleanValuePropertyInfo()
            With updateTranscriptServiceDateFlagProperty
                .Name = "UpdateTranscriptServiceDateFlag"
                .ColumnName = "UPDATE_TRN_SERVICE_DATE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Update Transcript Service Date"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(updateTranscriptServiceDateFlagProperty)

            Dim useCentralQualificationDataFlagProperty As New BooleanValuePropertyInfo()
            With useCentralQualificationDataFlagProperty
                .Name = "UseCentralQualificationDataFlag"
                ' The column name AUTOMATE_QUALIFICATION_DATA_FLAG shares little with the property
                ' name, so searching for one will not find the other.
                .ColumnName = "AUTOMATE_QUALIFICATION_DATA_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Use Central Qualification Data"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            obj.Add(useCentralQualificationDataFlagProperty)

            ' Unlike the flags just above, UseProductClassConfTextFlag and OrderConfText set no
            ' ParentObject. ProductClassText further down is the list here joined on Subsystem and
            ' ProductClassCode.
            Dim useProductClassConfTextFlagProperty As New BooleanValuePropertyInfo()
            With useProductClassConfTextFlagProperty
                .Name = "UseProductClassConfTextFlag"
                .ColumnName = "USE_PRODUCT_CLASS_CONF_TEXT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Use Product Class Conf Text Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(useProductClassConfTextFlagProperty)

            Dim orderConfTextProperty As New StringValuePropertyInfo()
            With orderConfTextProperty
                .Name = "OrderConfText"
                .ColumnName = "ORDER_CONF_TEXT"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Conf Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "nvarchar"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(orderConfTextProperty)

            ' Code properties add a LookupType, a LookupName and CodeParameters. Appeal, Campaign,
            ' Fund, CurrencyLockCode and DRATATIXBranch pass property names as the second argument
            ' with True as the third. The AppCodeLookup ones pass fixed text such as ORD with
            ' False, except ProductClassCode and ProductTypeCode, which pass Subsystem with True.
            ' The Subsystem lookup passes the fixed text Y.
            Dim appealProperty As New CodePropertyInfo()
            With appealProperty
                .LookupType = LookupEnums.LookupConfigType.Related
                .LookupName = "AppealListLookup"
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Appeal"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' OrganizationId and OrganizationUnitId are named here by string, so renaming
                ' either property means changing these texts too. Campaign and Fund repeat the
                ' same pair of parameters.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            obj.Add(appealProperty)

            Dim campaignProperty As New CodePropertyInfo()
            With campaignProperty
                .LookupType = LookupEnums.LookupConfigType.Related
                .LookupName = "CampaignListLookup"
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Campaign"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            obj.Add(campaignProperty)

            Dim dratatixBranchProperty As New CodePropertyInfo()
            With dratatixBranchProperty
                .LookupType = LookupEnums.LookupConfigType.Related
                .LookupName = "BranchLookup"
                .Name = "DRATATIXBranch"
                .ColumnName = "USR_BRANCH"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' This lookup reads DRATATIXOrgId and DRATATIXOrgUnitId, not OrganizationId and
                ' OrganizationUnitId as the other related lookups do, so moving the product to
                ' another organization does not change the branch list.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With
            obj.Add(dratatixBranchProperty)

            Dim currencyLockCodeProperty As New CodePropertyInfo()
            With currencyLockCodeProperty
                .LookupType = LookupEnums.LookupConfigType.Related
                .LookupName = "AvailableCurrencyCodeLookup"
                .Name = "CurrencyLockCode"
                .ColumnName = "CURRENCY_LOCK_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Currency Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' Of the lookups that pass OrganizationId, this is the only one without an
                ' ORG_UNIT_ID parameter.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
            End With
            obj.Add(currencyLockCodeProperty)

            Dim fundProperty As New CodePropertyInfo()
            With fundProperty
                .LookupType = LookupEnums.LookupConfigType.Related
                .LookupName = "FundListLookup"
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Fund"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            obj.Add(fundProperty)

            ' The AppCodeLookup properties differ mainly in their Subsystem and Type texts. This
            ' one uses PCK with PACKAGE_SELECTION_TYPE. Pricing method, product status and unit of
            ' measure use ORD, segment rule uses CUS, and the codes carrying ParentObject
            ' "SubscriptionProduct" use SUB.
            Dim packageSelectionTypeCodeProperty As New CodePropertyInfo()
            With packageSelectionTypeCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "PackageSelectionTypeCode"
                .ColumnName = "PACKAGE_SELECTION_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Package Selection Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "PCK", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PACKAGE_SELECTION_TYPE", False))
            End With
            obj.Add(packageSelectionTypeCodeProperty)

            Dim pricingMethodCodeProperty As New CodePropertyInfo()
            With pricingMethodCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "PricingMethodCode"
                .ColumnName = "PRICING_METHOD_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Pricing Method"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRICING_METHOD", False))
                ' Required codes with a DefaultValue give new items a starting code: PROD here, A
                ' for ProductStatusCode, EACH for UnitOfMeasureCode, ISSUE for FulfillmentTypeCode
                ' and MONTH for RenewWindowCode. ProductClassCode, ProductTypeCode, Subsystem and
                ' ShippingCountry are required but have no default.
                .DefaultValue = "PROD"
            End With
            obj.Add(pricingMethodCodeProperty)

            Dim productClassCodeProperty As New CodePropertyInfo()
            With productClassCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "ProductClassCode"
                .ColumnName = "PRODUCT_CLASS_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Class"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The Subsystem parameter passes the Subsystem property name with True, the same
                ' form the organization lookups use for OrganizationId, rather than a fixed
                ' subsystem text. ProductTypeCode does the same for PRODUCT_TYPE.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRODUCT_CLASS", False))
            End With
            obj.Add(productClassCodeProperty)

            Dim productStatusCodeProperty As New CodePropertyInfo()
            With productStatusCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "ProductStatusCode"
                .ColumnName = "PRODUCT_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Status"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRODUCT_STATUS", False))
                .DefaultValue = "A"
            End With
            obj.Add(productStatusCodeProperty)

            Dim productTypeCodeProperty As New CodePropertyInfo()
            With productTypeCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Type"
                .IsValueType = True
                .IsRequired = True
                ' ProductTypeCode is read-only on update, as are Subsystem, ProductId, ProductCode
                ' and ParentProduct; these five are the only properties with IsReadOnly.OnUpdate
                ' set.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRODUCT_TYPE", False))
            End With
            obj.Add(productTypeCodeProperty)

            Dim segmentRuleCodeProperty As New CodePropertyInfo()
            With segmentRuleCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "SegmentRuleCode"
                .ColumnName = "SEGMENT_RULE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Segment Rule"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "SEGMENT_RULE", False))
            End With
            obj.Add(segmentRuleCodeProperty)

            Dim subsystemProperty As New CodePropertyInfo()
            With subsystemProperty
                .LookupType = LookupEnums.LookupConfigType.Related
                .LookupName = "AppSubsystemProductLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' Subsystem's own lookup passes PRODUCT_FLAG as the fixed text Y. The name
                ' Subsystem is also used by ProductClassCode and ProductTypeCode and in the
                ' ParentProductInfo, ProductClassText, SubProductsWithParent and
                ' SubsystemRateDefaults relationships, so renaming it means changing all of those
                ' strings.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("PRODUCT_FLAG", "Y", False))
            End With
            obj.Add(subsystemProperty)

            Dim unitOfMeasureCodeProperty As New CodePropertyInfo()
            With unitOfMeasureCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "UnitOfMeasureCode"
                .ColumnName = "UNIT_OF_MEASURE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Unit Measure"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "UNIT_OF_MEASURE", False))
                .DefaultValue = "EACH"
            End With
            obj.Add(unitOfMeasureCodeProperty)

            Dim auditAgencyCodeProperty As New CodePropertyInfo()
            With auditAgencyCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "AuditAgencyCode"
                .ColumnName = "AUDIT_AGENCY_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Audit Agency"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                ' Among the code properties marked ParentObject "SubscriptionProduct", only
                ' AuditAgencyCode and FulfillmentTypeCode are open to advanced search.
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "AUDIT_AGENCY", False))
            End With
            obj.Add(auditAgencyCodeProperty)

            Dim cutoffWindowCodeProperty As New CodePropertyInfo()
            With cutoffWindowCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "CutoffWindowCode"
                .ColumnName = "CUTOFF_WINDOW_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Cut-off Period"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CUTOFF_WINDOW", False))
            End With
            obj.Add(cutoffWindowCodeProperty)

            Dim frequencyCodeProperty As New CodePropertyInfo()
            With frequencyCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "FrequencyCode"
                .ColumnName = "FREQUENCY_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Frequency"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FREQUENCY", False))
            End With
            obj.Add(frequencyCodeProperty)

            Dim fulfillmentTypeCodeProperty As New CodePropertyInfo()
            With fulfillmentTypeCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "FulfillmentTypeCode"
                .ColumnName = "FULFILLMENT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Fulfill Type"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FULFILLMENT_TYPE", False))
                .DefaultValue = "ISSUE"
            End With
            obj.Add(fulfillmentTypeCodeProperty)

            Dim renewWindowCodeProperty As New CodePropertyInfo()
            With renewWindowCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "RenewWindowCode"
                .ColumnName = "RENEW_WINDOW_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Renew Window"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RENEW_WINDOW", False))
                .DefaultValue = "MONTH"
            End With
            obj.Add(renewWindowCodeProperty)

            Dim shippingCountryProperty As New CodePropertyInfo()
            With shippingCountryProperty
                ' ShippingCountry is the only code property using AppCountryLookup, and it passes
                ' no CodeParameters at all, although it is required.
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCountryLookup"
                .Name = "ShippingCountry"
                .ColumnName = "SHIPPING_COUNTRY"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Ship Country"
                .IsValueType = True
                .IsRequired = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(shippingCountryProperty)

            Dim shippingLocationProperty As New CodePropertyInfo()
            With shippingLocationProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "ShippingLocation"
                .ColumnName = "SHIPPING_LOCATION"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Ship Location"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "SHIP_LOCATION", False))
            End With
            obj.Add(shippingLocationProperty)

            Dim startIssueCodeProperty As New CodePropertyInfo()
            With startIssueCodeProperty
                .LookupType = LookupEnums.LookupConfigType.TableAndKey
                .LookupName = "AppCodeLookup"
                .Name = "StartIssueCode"
                .ColumnName = "START_ISSUE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Start Issue Code"
                .IsValueType = True
                .ParentObject = "SubscriptionProduct"
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "START_ISSUE", False))
            End With
            obj.Add(startIssueCodeProperty)

            ' This is the only value property that sets no ColumnName, TypeRef, Unicode or
            ' IsNumberGeneratedUpfront, and it sits between the code properties and the list
            ' properties.
            Dim nextSystemIssueIdProperty As New LongValuePropertyInfo()
            With nextSystemIssueIdProperty
                .Name = "NextSystemIssueId"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Next System Issue Id"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            obj.Add(nextSystemIssueIdProperty)

            ' List properties describe related collections through Type, TargetCollectionInterface
            ' and the Relationship pairs. Every list here with MaxOccurs 1 uses the item type as
            ' Type and the collection as target. Every list with MaxOccurs 0 uses the collection
            ' type for both.
            Dim issuesProperty As New ListPropertyInfo()
            With issuesProperty
                .Name = "Issues"
                .Type = GetType(SubscriptionIssues)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Issues"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(SubscriptionIssues)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                ' RelationshipType is Cascading for thirteen of the seventeen lists.
                ' ParentProductInfo, PricingList, SubProductsWithParent and SubsystemRateDefaults
                ' use Prerequisite instead.
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                ' The pair links this item's ProductId to the target's ProductId with the Copy
                ' flag. The third argument is True here and in every other pair, except the
                ' MemberGroup pair in MembershipProduct.
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(issuesProperty)

            Dim relationsProperty As New ListPropertyInfo()
            With relationsProperty
                .Name = "Relations"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductRelations)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Product Relations"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRelations)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(relationsProperty)

            Dim accountsProperty As New ListPropertyInfo()
            With accountsProperty
                .Name = "Accounts"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductAccounts)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Accounts"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductAccounts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(accountsProperty)

            Dim cancellationFeesProperty As New ListPropertyInfo()
            With cancellationFeesProperty
                .Name = "CancellationFees"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductCancelFees)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "ProductCancelFees"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductCancelFees)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(cancellationFeesProperty)

            Dim componentsProperty As New ListPropertyInfo()
            With componentsProperty
                .Name = "Components"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductComponents)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Components"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductComponents)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(componentsProperty)

            Dim membershipProductProperty As New ListPropertyInfo()
            With membershipProductProperty
                .Name = "MembershipProduct"
                .Type = GetType(Milerel.API.Generated.MembershipInfo.MembershipProduct)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Membership Product"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.MembershipInfo.MembershipProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
                ' This is the only pair with False as the third argument. It pairs ParentProduct
                ' with the target's MemberGroup, alongside the usual ProductId pair.
                .Relationship.Add(New RelationshipPair("ParentProduct", "MemberGroup", False, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(membershipProductProperty)

            Dim parentProductInfoProperty As New ListPropertyInfo()
            With parentProductInfoProperty
                .Name = "ParentProductInfo"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Parent Product Info"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
                ' ParentProduct appears in two pairs: once against the target's ProductCode and
                ' once against its ParentProduct. The Subsystem pair on this line makes the third,
                ' and all three use the Copy flag.
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("ParentProduct", "ProductCode", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(parentProductInfoProperty)

            Dim paymentSchedulesProperty As New ListPropertyInfo()
            With paymentSchedulesProperty
                .Name = "PaymentSchedules"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductPaymentSchedules)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Payment Schedules"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductPaymentSchedules)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(paymentSchedulesProperty)

            Dim pricingListProperty As New ListPropertyInfo()
            With pricingListProperty
                .Name = "PricingList"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductPricingList)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "PricingList"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductPricingList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                ' PricingList is the only Prerequisite list joined on ProductId. The other three
                ' Prerequisite lists join on codes or on organization fields.
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(pricingListProperty)

            Dim productClassTextProperty As New ListPropertyInfo()
            With productClassTextProperty
                .Name = "ProductClassText"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductClassText)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Product Class Text"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductClassTextList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, Enumerations.ValuePropogationFlags.Copy))
                ' ProductClassText joins on Subsystem and ProductClassCode instead of ProductId,
                ' with MaxOccurs 1.
                .Relationship.Add(New RelationshipPair("ProductClassCode", "ProductClassCode", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(productClassTextProperty)

            Dim productSeoProperty As New ListPropertyInfo()
            With productSeoProperty
                ' ProductSeo and WebControl are the only list properties that set no Caption.
                .Name = "ProductSeo"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductSeo)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductSeoList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(productSeoProperty)

            Dim rateCodesProperty As New ListPropertyInfo()
            With rateCodesProperty
                .Name = "RateCodes"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductRateCodes)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "RateCodes"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRateCodes)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(rateCodesProperty)

            Dim revenueDistributionMastersProperty As New ListPropertyInfo()
            With revenueDistributionMastersProperty
                .Name = "RevenueDistributionMasters"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductRevenueDistributionMasters)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Revenue Distribution Masters"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRevenueDistributionMasters)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(revenueDistributionMastersProperty)

            Dim subProductsWithParentProperty As New ListPropertyInfo()
            With subProductsWithParentProperty
                .Name = "SubProductsWithParent"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Products)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Sub Products With Parent"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
                ' SubProductsWithParent targets the same Products collection as ParentProductInfo,
                ' but with MaxOccurs 0 and only the ParentProduct and Subsystem pairs, without the
                ' ProductCode pair.
                .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(subProductsWithParentProperty)

            Dim subsystemRateDefaultsProperty As New ListPropertyInfo()
            With subsystemRateDefaultsProperty
                .Name = "SubsystemRateDefaults"
                .Type = GetType(Milerel.API.Generated.ProductInfo.RateStructureDefaultRates)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Subsystem Rate Defaults"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.RateStructureDefaultRates)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
                ' SubsystemRateDefaults joins on OrganizationId, OrganizationUnitId and Subsystem,
                ' with no ProductId, ProductCode or ParentProduct pair. It is the only list whose
                ' join includes the organization fields.
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(subsystemRateDefaultsProperty)

            Dim webControlProperty As New ListPropertyInfo()
            With webControlProperty
                .Name = "WebControl"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductWebControl)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductWebControls)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(webControlProperty)

            Dim subscriptionProductProperty As New ListPropertyInfo()
            With subscriptionProductProperty
                .Name = "SubscriptionProduct"
                .Type = GetType(SubscriptionProduct)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Subscription Product"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(SubscriptionProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
                ' SubscriptionProduct is the only relationship here that sets AutoInsert or
                ' AutoDelete. Its Name is the text that the properties marked ParentObject
                ' "SubscriptionProduct" refer to, so the two have to stay in step.
                .Relationship.AutoInsert = True
                .Relationship.AutoDelete = True
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            obj.Add(subscriptionProductProperty)

            ' Adding obj to Schemas is the final step, after every property and relationship has
            ' been attached to it.
            Schemas.Add(obj)

            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region
#Region " Inner Interfaces "
        ''' <summary>
        ''' Returns property descriptors for the concrete ProductSubscription type. It prefers a
        ''' public Shared PropertyDescriptors method on that type and falls back to the standard
        ''' TypeDescriptor lookup when there is none. Being Shared, it needs no collection instance.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' This is the same App.GetAPITypeForInterface lookup that InitializeClass uses for
            ' _ItemType. If it returned Nothing, the GetMethod call below would raise a
            ' NullReferenceException.
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ProductSubscription))
            ' Public, Static and FlattenHierarchy together find a public Shared method declared on
            ' t or inherited from its base classes; instance methods are ignored. If more than one
            ' overload named PropertyDescriptors matches, GetMethod raises
            ' AmbiguousMatchException.
            Dim m = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or _
                                                        Reflection.BindingFlags.Static Or _
                                                        Reflection.BindingFlags.FlattenHierarchy)
            If (m Is Nothing) Then
                ' With no such method, the descriptors come from TypeDescriptor.GetProperties on
                ' the type itself, which describes its public properties.
                Return TypeDescriptor.GetProperties(t)
            Else
                ' Passing Nothing as the target suits a Shared method. Passing Nothing as the
                ' arguments means the method found must take no parameters, or Invoke raises
                ' TargetParameterCountException.
                Return m.Invoke(Nothing, Nothing)
            End If
        End Function

#End Region
    End Class
End Namespace
