' Defines a typed collection of customer CRM360 score multiplier records on top of
' BusinessObjectCollection, together with the schema that maps each record property to a column of
' the CUS_CRM360_Score_Multiplier table. InitializeClass fills the shared fields _List, _ListType,
' _Item and _ItemType. InitializeSchema reads _List when no full name is passed, so class setup
' has to run first. Records are loaded through Filter and Fill or through Expand, and Find and
' FindAll expand before testing a predicate in memory. The add, remove and index members only
' convert between the base types and the item type, and PropertyDescriptors exposes the item
' type's descriptors for binding.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Reflection
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace CustomerInfo
#Region "Class - CustomerCRM360ScoreMultipliers"
''' <summary>
''' Serializable is why the SerializationInfo constructor below is kept. Description, Bindable and
''' ListBindable are System.ComponentModel attributes read by designer and binding code, and the
''' description text matches the class name.
''' </summary>
<Serializable()>
<Description("CustomerCRM360ScoreMultipliers")>
<Bindable(True)>
<ListBindable(True)>
Public Class CustomerCRM360ScoreMultipliers
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance. Most members write a debug line through it when they
    ''' run; Item and PropertyDescriptors do not log. InitializeClass and InitializeSchema log
    ''' without BusinessContext, while the other members pass it along.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#Region "Constructors"
    ''' <summary>
    ''' Adds no state of its own; all setup is left to the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Forwards UserId, OrgId and OrgUnitId unchanged to the base; this class keeps no copy of
    ''' them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Forwards Name and ParentObject unchanged. Because InitializeClass replaces Name only when it
    ''' is empty, a non-empty name that reaches the object is not overwritten by the class name.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' Has the signature the .NET serialization infrastructure uses to rebuild a Serializable
    ''' object from SerializationInfo and StreamingContext. Both are handed straight to the base,
    ''' which restores the state; this class adds nothing to it.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Sets the collection's name, namespace tag and its list and item types. InitializeSchema
    ''' depends on the _List value set here when it builds its fallback schema name.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeClass()

        _logger.Debug("Entering InitializeClass()")

        ' A name that is already present is kept; only an empty one is replaced by the class name.
        ' Length is read directly, so Name has to be non-Nothing at this point.
        If Name.Length = 0 Then Name = "CustomerCRM360ScoreMultipliers"
        ' Tags the collection with the CustomerInfo member of NamespaceEnum, the same name as the
        ' VB namespace this class is declared in.
        MilerelNamespace = NamespaceEnum.CustomerInfo

        ' _List holds the declared collection type and _ListType the type that Global.App maps it
        ' to through GetAPITypeForInterface. Both are stored, so the declared type and the
        ' resolved type stay available separately.
        _List = GetType(CustomerCRM360ScoreMultipliers)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        ' Same pairing for elements: _Item is the declared item type and _ItemType the type
        ' resolved for it. PropertyDescriptors performs this lookup again on its own instead of
        ' reading these fields.
        _Item = GetType(CustomerCRM360ScoreMultiplier)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")

    End Sub
#End Region

#Region "Object Properties"
    ''' <summary>
    ''' Typed indexer that returns Nothing instead of throwing when the index lies outside 0 to
    ''' Count - 1. With Count = 3, indexes 0, 1 and 2 return elements, while 3 or -1 return Nothing.
    ''' The non-short-circuit And evaluates both comparisons, which has no effect because neither
    ''' has side effects. CType throws InvalidCastException if the stored element is not a
    ''' CustomerCRM360ScoreMultiplier.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerCRM360ScoreMultiplier
        Get
            If (nIndex >= 0 And nIndex < Count) Then Return CType(MyBase.Item(nIndex), CustomerCRM360ScoreMultiplier)
            Return Nothing
        End Get
    End Property
#End Region


#Region "Helper Functions"
    ''' <summary>
    ''' Returns the first element of the expanded collection for which Match returns True. It
    ''' returns Nothing when no element matches or the collection is empty. The LINQ query stops
    ''' calling Match at the first hit, so later elements are not tested.
    ''' </summary>
    Overloads Function Find(ByVal Match As Predicate(Of CustomerCRM360ScoreMultiplier)) As CustomerCRM360ScoreMultiplier


        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerCRM360ScoreMultiplier))")

        ' The null check runs before Expand, so a missing predicate fails with
        ' ArgumentNullException without triggering any expansion.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' The predicate runs over the collection that Expand returns, not over Me directly. Expand
        ' is called again on every Find, and no result is kept between calls.
        Dim obj As CustomerCRM360ScoreMultipliers = Expand()
        Return (From item As CustomerCRM360ScoreMultiplier In obj Where Match(item)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Works like Find but gathers every matching element. ToList copies the matches into a new
    ''' List, so the result is empty rather than Nothing when nothing matches. Adding to or removing
    ''' from that list does not change this collection.
    ''' </summary>
    Overloads Function FindAll(ByVal Match As Predicate(Of CustomerCRM360ScoreMultiplier)) As List(Of CustomerCRM360ScoreMultiplier)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCRM360ScoreMultiplier))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Each FindAll triggers its own Expand, so a Find followed by a FindAll expands twice.
        Dim obj As CustomerCRM360ScoreMultipliers = Expand()
        Return (From item As CustomerCRM360ScoreMultiplier In obj Where Match(item)).ToList()
    End Function

#End Region

#Region "Expand/Fill/Load"
    ''' <summary>
    ''' Each Expand overload only logs and casts the base result back to this collection type. CType
    ''' throws InvalidCastException if the base returns a collection of another type.
    ''' </summary>
    Overloads Function Expand() As CustomerCRM360ScoreMultipliers
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        Return CType(MyBase.Expand(), CustomerCRM360ScoreMultipliers)
    End Function

    ''' <summary>
    ''' newFilter goes straight to the base Expand; this class neither inspects nor copies it.
    ''' </summary>
    Overloads Function Expand(ByVal newFilter As Filter) As CustomerCRM360ScoreMultipliers
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), CustomerCRM360ScoreMultipliers)
    End Function

    ''' <summary>
    ''' The append flag is forwarded exactly as given; what it does is decided by the base Expand.
    ''' </summary>
    Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerCRM360ScoreMultipliers
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return CType(MyBase.Expand(newFilter, append), CustomerCRM360ScoreMultipliers)
    End Function

    ''' <summary>
    ''' Loads records by identifier. The current filter is cleared, a single condition on
    ''' CustomerCRM360ScoreMultiplierId is added, and the parameterless Fill runs it. After
    ''' Fill("42"), Filter still holds only that one condition. The key is the schema property Name,
    ''' not the column name CUS_CRM360_Score_Multiplier_ID.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal CustomerCRM360ScoreMultiplierId As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerCRM360ScoreMultiplierId As String)")

        ' Without this Reset, conditions left in Filter from an earlier query would remain
        ' alongside the identifier condition.
        Filter.Reset()
        Filter.Add("CustomerCRM360ScoreMultiplierId", CustomerCRM360ScoreMultiplierId)

        Fill()
    End Sub
#End Region

#Region "Add/Remove Methods"
    ''' <summary>
    ''' Adds an existing element and reports Count - 1, read after the add. With two elements before
    ''' the call, Count becomes 3 and 2 is returned. That number is the element's index only when
    ''' the base appends at the end.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As CustomerInfo.CustomerCRM360ScoreMultiplier) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCRM360ScoreMultiplier)")

        MyBase.Add(Item)
        Return Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and attach a new element, then narrows it to the item type. The cast
    ''' throws InvalidCastException if the base produces an element of any other type.
    ''' </summary>
    Public Overridable Overloads Function Add() As CustomerCRM360ScoreMultiplier
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        Return CType(MyBase.Add(), CustomerCRM360ScoreMultiplier)
    End Function

    ''' <summary>
    ''' The explicit widening to BusinessObject selects the base Remove overload that takes a
    ''' BusinessObject.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerCRM360ScoreMultiplier)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCRM360ScoreMultiplier)")

        MyBase.Remove(CType(Item, BusinessObject))
    End Sub
#End Region

#Region "Schema"
    ''' <summary>
    ''' Builds the single Schema for this collection and registers it in Schemas. A non-empty
    ''' strFullName or strItemCaption replaces the default name or caption.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Schema
        objSchema = New Schema()

        ' Both Nothing and an empty string take the fallback, because String.IsNullOrEmpty treats
        ' them alike. The fallback reads _List.FullName, so InitializeClass must already have set
        ' _List, or this line throws NullReferenceException.
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If

        ' When no caption is passed, the fallback is the class name written out with spaces.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Customer CRM360 Score Multiplier"
        End If

        ' Every ColumnName set below names a column of this table, so renaming a column here has
        ' to match the table.
        objSchema.TableName = "CUS_CRM360_Score_Multiplier"
        objSchema.UsePrimarySearchGroup = True
        ' Marks the database object as a table rather than another DatabaseObjectTypeEnum kind.
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        #Region "Schema Property Initialization"
        ' The 50 property infos are declared up front, then each is created, configured in a With
        ' block and added in turn. PropertyInfos therefore ends up in this order: the identifier,
        ' 22 decimal multipliers, their 22 descriptions, then the added, changed and concurrency
        ' fields. Each variable is used only to configure and add its info.
        Dim objCustomerCRM360ScoreMultiplierId As StringValuePropertyInfo
        Dim objMeetingTransaction As DecimalValuePropertyInfo
        Dim objInventoryProductTransaction As DecimalValuePropertyInfo
        Dim objGiftTransaction As DecimalValuePropertyInfo
        Dim objPledgeTransaction As DecimalValuePropertyInfo
        Dim objSubscriptionTransaction As DecimalValuePropertyInfo
        Dim objExhibitTransaction As DecimalValuePropertyInfo
        Dim objAdvertisingTransaction As DecimalValuePropertyInfo
        Dim objOtherTransaction As DecimalValuePropertyInfo
        Dim objSponsorshipTransaction As DecimalValuePropertyInfo
        Dim objCommittee As DecimalValuePropertyInfo
        Dim objMembership As DecimalValuePropertyInfo
        Dim objAbstractAuthored As DecimalValuePropertyInfo
        Dim objAbstractReviewed As DecimalValuePropertyInfo
        Dim objVolunteerJobAssignment As DecimalValuePropertyInfo
        Dim objAwardNominee As DecimalValuePropertyInfo
        Dim objAwardNominationSubmitted As DecimalValuePropertyInfo
        Dim objAwardReviewed As DecimalValuePropertyInfo
        Dim objMembershipDues As DecimalValuePropertyInfo
        Dim objSocialCommunity As DecimalValuePropertyInfo
        Dim objSocialCommunityContributor As DecimalValuePropertyInfo
        Dim objSocialInfluencer As DecimalValuePropertyInfo
        Dim objCertification As DecimalValuePropertyInfo
        Dim objMeetingTransactionDescription As StringValuePropertyInfo
        Dim objInventoryProductTransactionDescription As StringValuePropertyInfo
        Dim objGiftTransactionDescription As StringValuePropertyInfo
        Dim objPledgeTransactionDescription As StringValuePropertyInfo
        Dim objSubscriptionTransactionDescription As StringValuePropertyInfo
        Dim objExhibitTransactionDescription As StringValuePropertyInfo
        Dim objAdvertisingTransactionDescription As StringValuePropertyInfo
        Dim objOtherTransactionDescription As StringValuePropertyInfo
        Dim objSponsorshipTransactionDescription As StringValuePropertyInfo
        Dim objCommitteeDescription As StringValuePropertyInfo
        Dim objMembershipDescription As StringValuePropertyInfo
        Dim objAbstractAuthoredDescription As StringValuePropertyInfo
        Dim objAbstractReviewedDescription As StringValuePropertyInfo
        Dim objVolunteerJobAssignmentDescription As StringValuePropertyInfo
        Dim objAwardNomineeDescription As StringValuePropertyInfo
        Dim objAwardNominationSubmittedDescription As StringValuePropertyInfo
        Dim objAwardReviewedDescription As StringValuePropertyInfo
        Dim objMembershipDuesDescription As StringValuePropertyInfo
        Dim objSocialCommunityDescription As StringValuePropertyInfo
        Dim objSocialCommunityContributorDescription As StringValuePropertyInfo
        Dim objSocialInfluencerDescription As StringValuePropertyInfo
        Dim objCertificationDescription As StringValuePropertyInfo
        Dim objAddedBy As StringValuePropertyInfo
        Dim objAddedOn As DateValuePropertyInfo
        Dim objChangedBy As StringValuePropertyInfo
        Dim objChangedOn As DateValuePropertyInfo
        Dim objConcurrencyId As StringValuePropertyInfo
        #End Region

        'CustomerCRM360ScoreMultiplierId
        objCustomerCRM360ScoreMultiplierId = New StringValuePropertyInfo()
        ' The identifier is the only property given a KeyPosition, so the key consists of this one
        ' column. It is typed String yet refers to NUMERIC_ID and allows 0 to 9 characters. An
        ' identifier such as "123456789" fits, while a tenth character exceeds MaxLength.
        With objCustomerCRM360ScoreMultiplierId
            .Name = "CustomerCRM360ScoreMultiplierId"
            .ColumnName = "CUS_CRM360_Score_Multiplier_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer CRM360 Score Multiplier Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"

            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 9
        End With
        objSchema.PropertyInfos.Add(objCustomerCRM360ScoreMultiplierId)

        'MeetingTransaction
        objMeetingTransaction = New DecimalValuePropertyInfo()
        ' First of 22 decimal multipliers. Apart from their names and captions, all 22 are set up
        ' identically: required, default 1, and bounds from -99.99 to 99.99. Convert.ToDecimal
        ' turns the Double literals into exactly -99.99 and 99.99, since it rounds to 15
        ' significant digits. So 99.99 lies inside the recorded bounds and 100 does not.
        With objMeetingTransaction
            .Name = "MeetingTransaction"
            .ColumnName = "Meeting_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Meeting Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objMeetingTransaction)

        'InventoryProductTransaction
        objInventoryProductTransaction = New DecimalValuePropertyInfo()
        ' Name and ColumnName differ here (InventoryProductTransaction against INV_Product_TXN).
        ' Filter conditions use Name, as Fill does for the identifier, while ColumnName ties the
        ' value to the table.
        With objInventoryProductTransaction
            .Name = "InventoryProductTransaction"
            .ColumnName = "INV_Product_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Inventory Product Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objInventoryProductTransaction)

        'GiftTransaction
        objGiftTransaction = New DecimalValuePropertyInfo()
        ' Gift_TXN keeps the property's first word and writes Transaction as TXN, the pattern used
        ' by every transaction column in this schema.
        With objGiftTransaction
            .Name = "GiftTransaction"
            .ColumnName = "Gift_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Gift Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objGiftTransaction)

        'PledgeTransaction
        objPledgeTransaction = New DecimalValuePropertyInfo()
        ' Values such as 2.5 or -0.5 fall within the recorded bounds, and 1 is the recorded
        ' default when no value is given.
        With objPledgeTransaction
            .Name = "PledgeTransaction"
            .ColumnName = "Pledge_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pledge Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objPledgeTransaction)

        'SubscriptionTransaction
        objSubscriptionTransaction = New DecimalValuePropertyInfo()
        ' Type is set to Decimal to match the DecimalValuePropertyInfo holding it. The string
        ' properties below pair String with StringValuePropertyInfo in the same way.
        With objSubscriptionTransaction
            .Name = "SubscriptionTransaction"
            .ColumnName = "Subscription_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subscription Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objSubscriptionTransaction)

        'ExhibitTransaction
        objExhibitTransaction = New DecimalValuePropertyInfo()
        ' IsValueType is True here and also on every String property in this schema, so in this
        ' schema the flag does not follow whether Type is a .NET value type.
        With objExhibitTransaction
            .Name = "ExhibitTransaction"
            .ColumnName = "Exhibit_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exhibit Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objExhibitTransaction)

        'AdvertisingTransaction
        objAdvertisingTransaction = New DecimalValuePropertyInfo()
        ' Unicode False, AccessModifier Public and IsNumberGeneratedUpfront False are set the same
        ' way on all 50 properties.
        With objAdvertisingTransaction
            .Name = "AdvertisingTransaction"
            .ColumnName = "Advertising_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Advertising Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objAdvertisingTransaction)

        'OtherTransaction
        objOtherTransaction = New DecimalValuePropertyInfo()
        ' Changing the bounds or default in one block affects only that property, because each
        ' block configures its own info object.
        With objOtherTransaction
            .Name = "OtherTransaction"
            .ColumnName = "Other_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Other Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objOtherTransaction)

        'SponsorshipTransaction
        objSponsorshipTransaction = New DecimalValuePropertyInfo()
        ' The last of the nine transaction multipliers; the blocks that follow are multipliers
        ' whose columns have no TXN suffix.
        With objSponsorshipTransaction
            .Name = "SponsorshipTransaction"
            .ColumnName = "Sponsorship_TXN"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sponsorship Transaction"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objSponsorshipTransaction)

        'Committee
        objCommittee = New DecimalValuePropertyInfo()
        ' ColumnName and Name are identical here, so the property and the column can be referred
        ' to by the same text.
        With objCommittee
            .Name = "Committee"
            .ColumnName = "Committee"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objCommittee)

        'Membership
        objMembership = New DecimalValuePropertyInfo()
        ' Membership and MembershipDues are separate properties on separate columns, each with its
        ' own default and bounds.
        With objMembership
            .Name = "Membership"
            .ColumnName = "Membership"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objMembership)

        'AbstractAuthored
        objAbstractAuthored = New DecimalValuePropertyInfo()
        ' The column uses the ABS_ prefix where the property name has a full word. Its description
        ' column below appends _Descr to this column name.
        With objAbstractAuthored
            .Name = "AbstractAuthored"
            .ColumnName = "ABS_Authored"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Authored"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objAbstractAuthored)

        'AbstractReviewed
        objAbstractReviewed = New DecimalValuePropertyInfo()
        ' Shares the ABS_ column prefix with the previous property; only the suffix tells the two
        ' columns apart.
        With objAbstractReviewed
            .Name = "AbstractReviewed"
            .ColumnName = "ABS_Reviewed"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Reviewed"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objAbstractReviewed)

        'VolunteerJobAssignment
        objVolunteerJobAssignment = New DecimalValuePropertyInfo()
        ' VOL_Job_Assignment follows the same prefixed column pattern, and the caption is built
        ' from the property name, not from the column.
        With objVolunteerJobAssignment
            .Name = "VolunteerJobAssignment"
            .ColumnName = "VOL_Job_Assignment"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Volunteer Job Assignment"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objVolunteerJobAssignment)

        'AwardNominee
        objAwardNominee = New DecimalValuePropertyInfo()
        ' First of three properties whose columns start with AWD_. Their names differ only after
        ' that prefix.
        With objAwardNominee
            .Name = "AwardNominee"
            .ColumnName = "AWD_Nominee"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nominee"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objAwardNominee)

        'AwardNominationSubmitted
        objAwardNominationSubmitted = New DecimalValuePropertyInfo()
        ' The longest AWD_ column; its description column, AWD_Nomination_Submitted_Descr, is the
        ' longest of the description columns.
        With objAwardNominationSubmitted
            .Name = "AwardNominationSubmitted"
            .ColumnName = "AWD_Nomination_Submitted"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nomination Submitted"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objAwardNominationSubmitted)

        'AwardReviewed
        objAwardReviewed = New DecimalValuePropertyInfo()
        ' Last of the AWD_ properties, configured with the same required flag, default and bounds
        ' as the rest.
        With objAwardReviewed
            .Name = "AwardReviewed"
            .ColumnName = "AWD_Reviewed"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Reviewed"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objAwardReviewed)

        'MembershipDues
        objMembershipDues = New DecimalValuePropertyInfo()
        ' The column inserts an underscore between the words of the property name, as the Social
        ' columns below also do.
        With objMembershipDues
            .Name = "MembershipDues"
            .ColumnName = "Membership_Dues"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Dues"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objMembershipDues)

        'SocialCommunity
        objSocialCommunity = New DecimalValuePropertyInfo()
        ' First of three Social properties. Their columns mirror the property names word for word,
        ' separated by underscores.
        With objSocialCommunity
            .Name = "SocialCommunity"
            .ColumnName = "Social_Community"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Community"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objSocialCommunity)

        'SocialCommunityContributor
        objSocialCommunityContributor = New DecimalValuePropertyInfo()
        ' Same default of 1 and ±99.99 bounds as every other multiplier; only Name, ColumnName and
        ' Caption change.
        With objSocialCommunityContributor
            .Name = "SocialCommunityContributor"
            .ColumnName = "Social_Community_Contributor"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Community Contributor"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objSocialCommunityContributor)

        'SocialInfluencer
        objSocialInfluencer = New DecimalValuePropertyInfo()
        ' Social_Influencer keeps the same pattern; a value of -99.99 is the lowest one the
        ' recorded bounds allow.
        With objSocialInfluencer
            .Name = "SocialInfluencer"
            .ColumnName = "Social_Influencer"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Influencer"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objSocialInfluencer)

        'Certification
        objCertification = New DecimalValuePropertyInfo()
        ' Last decimal multiplier; ColumnName again equals Name. The 22 description properties
        ' begin after it.
        With objCertification
            .Name = "Certification"
            .ColumnName = "Certification"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Certification"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "decimal"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = Convert.ToDecimal(-99.99)
            .MaxValue = Convert.ToDecimal(99.99)
        End With
        objSchema.PropertyInfos.Add(objCertification)

        'MeetingTransactionDescription
        objMeetingTransactionDescription = New StringValuePropertyInfo()
        ' First of 22 description texts, one per multiplier, each named by appending Description
        ' to the multiplier's Name and _Descr to its column. The pairing exists only in the names,
        ' since the schema holds no link between the two infos. All 22 are required, use
        ' LONG_DESCRIPTION, allow 0 to 2000 characters and default to "Pending Description".
        With objMeetingTransactionDescription
            .Name = "MeetingTransactionDescription"
            .ColumnName = "Meeting_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Meeting Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objMeetingTransactionDescription)

        'InventoryProductTransactionDescription
        objInventoryProductTransactionDescription = New StringValuePropertyInfo()
        ' IsRequired True together with MinLength 0 is the combination used by all 22 description
        ' properties. The default text gives a new record a non-empty value.
        With objInventoryProductTransactionDescription
            .Name = "InventoryProductTransactionDescription"
            .ColumnName = "INV_Product_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Inventory Product Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objInventoryProductTransactionDescription)

        'GiftTransactionDescription
        objGiftTransactionDescription = New StringValuePropertyInfo()
        ' The 19-character default text sits far below the 2000-character limit; a 2001-character
        ' text would exceed MaxLength.
        With objGiftTransactionDescription
            .Name = "GiftTransactionDescription"
            .ColumnName = "Gift_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Gift Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objGiftTransactionDescription)

        'PledgeTransactionDescription
        objPledgeTransactionDescription = New StringValuePropertyInfo()
        ' Like the multipliers, this description info is a separate object, so its default can be
        ' changed without touching the others.
        With objPledgeTransactionDescription
            .Name = "PledgeTransactionDescription"
            .ColumnName = "Pledge_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pledge Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objPledgeTransactionDescription)

        'SubscriptionTransactionDescription
        objSubscriptionTransactionDescription = New StringValuePropertyInfo()
        ' Subscription_TXN_Descr pairs with the Subscription_TXN column defined earlier.
        With objSubscriptionTransactionDescription
            .Name = "SubscriptionTransactionDescription"
            .ColumnName = "Subscription_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subscription Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objSubscriptionTransactionDescription)

        'ExhibitTransactionDescription
        objExhibitTransactionDescription = New StringValuePropertyInfo()
        ' Same type reference and length range as every other description; only the names and
        ' caption differ.
        With objExhibitTransactionDescription
            .Name = "ExhibitTransactionDescription"
            .ColumnName = "Exhibit_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exhibit Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objExhibitTransactionDescription)

        'AdvertisingTransactionDescription
        objAdvertisingTransactionDescription = New StringValuePropertyInfo()
        ' Each description caption is the multiplier's caption followed by Description.
        With objAdvertisingTransactionDescription
            .Name = "AdvertisingTransactionDescription"
            .ColumnName = "Advertising_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Advertising Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objAdvertisingTransactionDescription)

        'OtherTransactionDescription
        objOtherTransactionDescription = New StringValuePropertyInfo()
        ' Other_TXN_Descr pairs with Other_TXN. The pairing is kept only by the naming convention.
        With objOtherTransactionDescription
            .Name = "OtherTransactionDescription"
            .ColumnName = "Other_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Other Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objOtherTransactionDescription)

        'SponsorshipTransactionDescription
        objSponsorshipTransactionDescription = New StringValuePropertyInfo()
        ' Last of the transaction descriptions; the remaining ones follow the non-TXN multipliers
        ' in the same order as above.
        With objSponsorshipTransactionDescription
            .Name = "SponsorshipTransactionDescription"
            .ColumnName = "Sponsorship_TXN_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sponsorship Transaction Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objSponsorshipTransactionDescription)

        'CommitteeDescription
        objCommitteeDescription = New StringValuePropertyInfo()
        ' The column is the multiplier column Committee with _Descr appended.
        With objCommitteeDescription
            .Name = "CommitteeDescription"
            .ColumnName = "Committee_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objCommitteeDescription)

        'MembershipDescription
        objMembershipDescription = New StringValuePropertyInfo()
        ' Membership_Descr and Membership_Dues_Descr are separate description columns, matching
        ' the two separate multipliers.
        With objMembershipDescription
            .Name = "MembershipDescription"
            .ColumnName = "Membership_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objMembershipDescription)

        'AbstractAuthoredDescription
        objAbstractAuthoredDescription = New StringValuePropertyInfo()
        ' ABS_Authored_Descr keeps the ABS_ prefix of its multiplier's column.
        With objAbstractAuthoredDescription
            .Name = "AbstractAuthoredDescription"
            .ColumnName = "ABS_Authored_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Authored Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objAbstractAuthoredDescription)

        'AbstractReviewedDescription
        objAbstractReviewedDescription = New StringValuePropertyInfo()
        With objAbstractReviewedDescription
            .Name = "AbstractReviewedDescription"
            .ColumnName = "ABS_Reviewed_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Reviewed Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objAbstractReviewedDescription)

        'VolunteerJobAssignmentDescription
        objVolunteerJobAssignmentDescription = New StringValuePropertyInfo()
        ' VOL_Job_Assignment_Descr pairs with the VOL_Job_Assignment multiplier.
        With objVolunteerJobAssignmentDescription
            .Name = "VolunteerJobAssignmentDescription"
            .ColumnName = "VOL_Job_Assignment_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Volunteer Job Assignment Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objVolunteerJobAssignmentDescription)

        'AwardNomineeDescription
        objAwardNomineeDescription = New StringValuePropertyInfo()
        ' First of three AWD_ description columns, matching the AWD_ multipliers in the same
        ' order.
        With objAwardNomineeDescription
            .Name = "AwardNomineeDescription"
            .ColumnName = "AWD_Nominee_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nominee Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objAwardNomineeDescription)

        'AwardNominationSubmittedDescription
        objAwardNominationSubmittedDescription = New StringValuePropertyInfo()
        With objAwardNominationSubmittedDescription
            .Name = "AwardNominationSubmittedDescription"
            .ColumnName = "AWD_Nomination_Submitted_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nomination Submitted Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objAwardNominationSubmittedDescription)

        'AwardReviewedDescription
        objAwardReviewedDescription = New StringValuePropertyInfo()
        With objAwardReviewedDescription
            .Name = "AwardReviewedDescription"
            .ColumnName = "AWD_Reviewed_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Reviewed Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objAwardReviewedDescription)

        'MembershipDuesDescription
        objMembershipDuesDescription = New StringValuePropertyInfo()
        ' Membership_Dues_Descr pairs with the Membership_Dues multiplier column.
        With objMembershipDuesDescription
            .Name = "MembershipDuesDescription"
            .ColumnName = "Membership_Dues_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Dues Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objMembershipDuesDescription)

        'SocialCommunityDescription
        objSocialCommunityDescription = New StringValuePropertyInfo()
        ' First of three Social description columns; each matches its multiplier's column plus
        ' _Descr.
        With objSocialCommunityDescription
            .Name = "SocialCommunityDescription"
            .ColumnName = "Social_Community_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Community Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objSocialCommunityDescription)

        'SocialCommunityContributorDescription
        objSocialCommunityContributorDescription = New StringValuePropertyInfo()
        With objSocialCommunityContributorDescription
            .Name = "SocialCommunityContributorDescription"
            .ColumnName = "Social_Community_Contributor_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Community Contributor Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objSocialCommunityContributorDescription)

        'SocialInfluencerDescription
        objSocialInfluencerDescription = New StringValuePropertyInfo()
        With objSocialInfluencerDescription
            .Name = "SocialInfluencerDescription"
            .ColumnName = "Social_Influencer_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Influencer Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objSocialInfluencerDescription)

        'CertificationDescription
        objCertificationDescription = New StringValuePropertyInfo()
        ' Last of the 22 descriptions. The entries that follow hold who and when a record was
        ' added or changed, and the concurrency value.
        With objCertificationDescription
            .Name = "CertificationDescription"
            .ColumnName = "Certification_Descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Certification Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "Pending Description"
            .MinLength = 0
            .MaxLength = 2000
        End With
        objSchema.PropertyInfos.Add(objCertificationDescription)

        'AddOper
        objAddedBy = New StringValuePropertyInfo()
        ' AddedBy is required, refers to USER_ID and allows up to 20 characters, but it has no
        ' DefaultValue here, unlike the multipliers and descriptions.
        With objAddedBy
            .Name = "AddedBy"
            .ColumnName = "AddOper"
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
        objSchema.PropertyInfos.Add(objAddedBy)

        'AddDate
        objAddedOn = New DateValuePropertyInfo()
        With objAddedOn
            .Name = "AddedOn"
            .ColumnName = "AddDate"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"

            .AccessModifier = AccessModifiers.Public
            ' The default is read from Global.App.ServerDateTime once, at the moment this schema
            ' is built, and stored as a value. Nothing in this code reads the server time again
            ' for each new record.
            .DefaultValue = [Global].App.ServerDateTime
        End With
        objSchema.PropertyInfos.Add(objAddedOn)

        'ModOper
        objChangedBy = New StringValuePropertyInfo()
        ' ChangedBy never sets IsRequired, unlike AddedBy, and has no DefaultValue. Both stay at
        ' whatever the property info starts with.
        With objChangedBy
            .Name = "ChangedBy"
            .ColumnName = "ModOper"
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
        objSchema.PropertyInfos.Add(objChangedBy)

        'ModDate
        objChangedOn = New DateValuePropertyInfo()
        ' ChangedOn likewise has no IsRequired, no DefaultValue and no bounds. It is the most
        ' sparsely configured property in the schema.
        With objChangedOn
            .Name = "ChangedOn"
            .ColumnName = "ModDate"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"

            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.PropertyInfos.Add(objChangedOn)

        'Concurrency_ID
        objConcurrencyId = New StringValuePropertyInfo()
        ' ConcurrencyId is a required string that refers to CONCURRENCY_ID. It defaults to "0" and
        ' allows up to 9 characters.
        With objConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "Concurrency_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"

            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "0"
            .MinLength = 0
            .MaxLength = 9
        End With
        objSchema.PropertyInfos.Add(objConcurrencyId)

        ' The schema is added only after all 50 property infos are attached, so this method never
        ' puts a partly built schema into Schemas.
        Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")

    End Sub
#End Region

#Region "PropertyDescriptors"
    ''' <summary>
    ''' Resolves the concrete item type through Global.App, then prefers that type's own public
    ''' shared PropertyDescriptors method. FlattenHierarchy lets the method be found on the type or
    ''' on a base class. Only when no such method exists does it fall back to
    ''' TypeDescriptor.GetProperties on the resolved type. Being Shared, it can be called without a
    ''' collection instance.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerCRM360ScoreMultiplier))
        ' GetMethod is looked up by name alone, so if the type exposes more than one public static
        ' overload with this name, GetMethod throws AmbiguousMatchException.
        Dim objPropDescMethod As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

        ' No matching method means the descriptors come from standard component-model reflection
        ' over the resolved type.
        If objPropDescMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(objType)
        Else
            ' Invoke with Nothing as both target and arguments calls the method as a static method
            ' with no parameters. The found method must take no parameters and return a
            ' PropertyDescriptorCollection, otherwise Invoke or the CType throws.
            Return CType(objPropDescMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If

    End Function
#End Region

End Class
#End Region


End Namespace
