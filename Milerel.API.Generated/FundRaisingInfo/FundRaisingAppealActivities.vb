' Gives a typed collection of FundRaisingAppealActivity items over Core.BusinessObjectCollection
' and describes how each item maps to the FND_APPEAL_ACTIVITY table. InitializeClass records the
' collection's name, namespace and list and item types. InitializeSchema builds a single Schema
' with one property descriptor per column and registers it with the base. When no full name is
' passed, InitializeSchema reads _List, so InitializeClass must have run first. The typed members
' (Item, Find, FindAll, Expand, Add, Remove, Fill) only log, check arguments or set the filter,
' then delegate to the base and cast the result back to the concrete types.
#Region "Option/Imports should be set here. If the code gen needs to modify (add the Imports below), it should remove the comment"
Option Explicit On

#End Region


Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Shared.StringExtensions


Namespace FundRaisingInfo

#Region "Business Collection class"
    ''' <summary>
    ''' The System.ComponentModel attributes mark the collection as bindable and usable as a list
    ''' data source, and Serializable pairs with the deserialization constructor below.
    ''' </summary>
    <Serializable(), _
    System.ComponentModel.Description("FundRaisingAppealActivities"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)>
    Public Class FundRaisingAppealActivities
        Inherits Core.BusinessObjectCollection

#Region " Private Fields  "

        ' Initialize the logger
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Default constructor with no user or organization context; all setup is left to the base
        ''' constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the caller's user, organization and organization unit identifiers straight to the
        ''' base so the collection carries that business context.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        'This Contructor allows you to set the parent object
        'Some collections are used by only one parent object, and are contained within this parent object. You construct these in the
        'manner shown below.
        Public Sub New(ByVal Name As String, ByVal ParentObject As Core.BusinessObject)
            ' The Name given here is kept by InitializeClass, because it only assigns the default
            ' name when Name is empty.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; it hands the
        ''' serialized data to the base unchanged and restores no fields of its own.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " Methods  "

        ''' <summary>
        ''' Overrides the base setup hook to fill in the identity fields that the base collection
        ''' and InitializeSchema read later.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            'This the object/logical name. This is used when passing data back and
            'forth to the API
            If Me.Name.Length = 0 Then Me.Name = "FundRaisingAppealActivities"

            'This is the namespace of the Milerel product.
            Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo

            'These are set by the code gen to allow methods within the BusinessObjectCollection
            '  to create new instances of this class. If you modify the name, remember to modify
            '   the parameter for GetAPITypeForInterface and GetBusinessTypeForInterface.
            _List = GetType(FundRaisingAppealActivities)
            ' _List and _Item hold the declared collection and item types, while _ListType and
            ' _ItemType hold whatever Global.App returns for them; PropertyDescriptors uses the
            ' same lookup for the item type.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingAppealActivity)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub


#End Region
        ' **********************************************************************************************
        Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingInfo.FundRaisingAppealActivity
            Get
                ' Both bounds are checked, so an index outside 0 to Count minus one returns
                ' Nothing instead of throwing; with three items, indexes -1 and 3 both give
                ' Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' Hides the untyped base indexer and casts the stored element to the concrete
                    ' item type.
                    Return DirectCast(MyBase.Item(nIndex), FundRaisingInfo.FundRaisingAppealActivity)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that satisfies Match, or Nothing when none does.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of FundRaisingInfo.FundRaisingAppealActivity)) As FundRaisingInfo.FundRaisingAppealActivity

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingAppealActivity))")

            ' A null predicate is rejected before Expand is called, so a bad argument costs no
            ' load.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The query runs over the collection returned by Expand, not over the items as
            ' currently held, and FirstOrDefault stops at the first match in that order.
            Return (From obj As FundRaisingInfo.FundRaisingAppealActivity In Me.Expand()
                      Where Match.Invoke(obj)).FirstOrDefault

        End Function
        ''' <summary>
        ''' Same search as Find, but gathers every match into a new List; when nothing matches, the
        ''' list is empty rather than Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of FundRaisingInfo.FundRaisingAppealActivity)) As List(Of FundRaisingInfo.FundRaisingAppealActivity)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingAppealActivity))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' ToList runs the query at once, so later changes to the collection do not change the
            ' returned list.
            Return (From obj As FundRaisingInfo.FundRaisingAppealActivity In Me.Expand()
                      Where Match.Invoke(obj)).ToList

        End Function


        ''' <summary>
        ''' Each Expand overload shadows its base version only to cast the result; DirectCast throws
        ''' InvalidCastException if the base returns an object that is not a
        ''' FundRaisingAppealActivities.
        ''' </summary>
        Public Shadows Function Expand() As FundRaisingInfo.FundRaisingAppealActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), FundRaisingInfo.FundRaisingAppealActivities)
        End Function

        ''' <summary>
        ''' Passes the given filter through unchanged to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Core.Filter) As FundRaisingInfo.FundRaisingAppealActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), FundRaisingInfo.FundRaisingAppealActivities)
        End Function

        ''' <summary>
        ''' The append flag is forwarded as is; how it combines with the existing contents is
        ''' decided entirely by the base method.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Core.Filter, ByVal append As Boolean) As FundRaisingInfo.FundRaisingAppealActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingInfo.FundRaisingAppealActivities)
        End Function

        ' **********************************************************************************************
        Public Overridable Overloads Sub Fill(ByVal FundRaisingAppealActivityId As Long)

            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingAppealActivityId As Long)")

            ' The filter is cleared first so the load is limited to this single id and no criteria
            ' remain from an earlier Fill or Expand.
            Me.Filter.Reset()


            ' The id is added under the property name declared in the schema, and CStr turns the
            ' Long into text, so 42 becomes "42".
            Me.Filter.Add("FundRaisingAppealActivityId", CStr(FundRaisingAppealActivityId))

            ' Calls the parameterless base Fill, which uses the filter prepared above; the reset
            ' and add must come before this call.
            Me.Fill()

        End Sub

        ''' <summary>
        ''' Typed add that returns an index instead of the item.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As FundRaisingInfo.FundRaisingAppealActivity) As Integer

            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingAppealActivity)")

            MyBase.Add(Item)
            ' The result is Count minus one after the base add; with two items beforehand the
            ' collection holds three and 2 is returned.
            Return MyBase.Count - 1

        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts it to the concrete type; the cast
        ''' fails if the base produces another type.
        ''' </summary>
        Public Overridable Overloads Function Add() As FundRaisingInfo.FundRaisingAppealActivity

            _logger.Debug(Me.BusinessContext, "Executing Add()")

            Return DirectCast(MyBase.Add(), FundRaisingInfo.FundRaisingAppealActivity)

        End Function

        ''' <summary>
        ''' Typed overload that only logs and leaves removal to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingAppealActivity)

            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingAppealActivity)")

            MyBase.Remove(Item)

        End Sub

#Region "Schema methods"
        ''' <summary>
        ''' Both optional arguments override the defaults when non-empty; an empty string or Nothing
        ''' selects the default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' Builds one Schema holding table settings and eighteen property descriptors, then
            ' registers it with the base collection.
            Dim objSchema As Core.Schema

            objSchema = New Core.Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' This fallback uses the type stored by InitializeClass, so the name is the full
                ' namespace-qualified name of FundRaisingAppealActivities.
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Fundraising Appeal Activity"
            End If
            ' All column names below belong to this table, and the schema is declared as a table
            ' rather than another database object type.
            objSchema.TableName = "FND_APPEAL_ACTIVITY"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

            ' Each descriptor below pairs a .NET property name with its column, CLR type, caption
            ' and TypeRef, and adds length or range limits where they apply.
            Dim objActivityDate As New Core.DateValuePropertyInfo()
            With objActivityDate
                .Name = "ActivityDate"
                .ColumnName = "ACTIVITY_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity Date"
                .IsValueType = True
                ' Nine properties are marked required: ActivityDate, AddedBy, Appeal,
                ' ContactCount, Description, the activity id, both organization fields and
                ' AppealActivityCode.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objActivityDate)

            ' AddedBy reads ADDOPER and is limited to 20 characters, the same limit as ChangedBy,
            ' which reads MODOPER.
            Dim objAddedBy As New Core.StringValuePropertyInfo()
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)

            ' Unlike AddedBy, AddedOn is not marked required, and neither of the modification
            ' fields is either.
            Dim objAddedOn As New Core.DateValuePropertyInfo()
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)

            Dim objAppeal As New Core.StringValuePropertyInfo()
            With objAppeal
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appeal"
                .IsValueType = True
                .IsRequired = True
                ' Appeal is one of four properties marked read-only on update, along with the
                ' activity id and both organization fields.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Appeal, Campaign, Fund, KeyCode, ListCode and MarketCode all take up to 24
                ' characters.
                .MaxLength = 24
            End With
            objSchema.Add(objAppeal)

            Dim objCampaign As New Core.StringValuePropertyInfo()
            With objCampaign
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Campaign"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objCampaign)

            Dim objChangedBy As New Core.StringValuePropertyInfo()
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)

            Dim objChangedOn As New Core.DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)

            ' The concurrency value may range from 0 to 999999999999, twelve nines, the same range
            ' as the activity id.
            Dim objConcurrencyId As New Core.LongValuePropertyInfo()
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999L
            End With
            objSchema.Add(objConcurrencyId)

            Dim objContactCount As New Core.IntegerValuePropertyInfo()
            With objContactCount
                .Name = "ContactCount"
                .ColumnName = "CONTACT_COUNT"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Contact Count"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = AccessModifiers.Public
                ' ContactCount starts at 0 and is limited to the range 0 to 99999.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(objContactCount)

            Dim objDescription As New Core.StringValuePropertyInfo()
            With objDescription
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                ' Description is the longest text field, at up to 255 characters.
                .MaxLength = 255
            End With
            objSchema.Add(objDescription)

            Dim objFund As New Core.StringValuePropertyInfo()
            With objFund
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fund"
                .IsValueType = True
                ' Fund is the only property in this schema flagged for advanced search.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objFund)

            ' The activity id is the key, with KeyPosition 1, and is the property Fill(Long)
            ' filters on.
            Dim objFundRaisingAppealActivityId As New Core.LongValuePropertyInfo()
            With objFundRaisingAppealActivityId
                .Name = "FundRaisingAppealActivityId"
                .ColumnName = "FND_APPEAL_ACTIVITY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appeal Activity ID"
                ' It is the only auto-numbered property and the only one with
                ' IsNumberGeneratedUpfront set to True; every other descriptor that sets the flag
                ' sets it to False.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999L
            End With
            objSchema.Add(objFundRaisingAppealActivityId)

            ' KeyCode, ListCode and MarketCode share the CODE_CODE TypeRef and the 24-character
            ' limit.
            Dim objKeyCode As New Core.StringValuePropertyInfo()
            With objKeyCode
                .Name = "KeyCode"
                .ColumnName = "KEY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Key Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objKeyCode)

            Dim objListCode As New Core.StringValuePropertyInfo()
            With objListCode
                .Name = "ListCode"
                .ColumnName = "LIST_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "List Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objListCode)

            Dim objMarketCode As New Core.StringValuePropertyInfo()
            With objMarketCode
                .Name = "MarketCode"
                .ColumnName = "MARKET_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Market Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objMarketCode)

            ' OrganizationId and OrganizationUnitId are both required, limited to 8 characters and
            ' read-only on update.
            Dim objOrganizationId As New Core.StringValuePropertyInfo()
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)

            Dim objOrganizationUnitId As New Core.StringValuePropertyInfo()
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)

            ' AppealActivityCode is the only Code-type property and takes its values from the
            ' AppCodeLookup lookup.
            Dim objCode As New Core.CodePropertyInfo()
            With objCode
                .LookupType = LookupConfigType.Lookup
                .LookupName = "AppCodeLookup"
                .Name = "AppealActivityCode"
                .ColumnName = "APPEAL_ACTIVITY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Appeal Activity"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The two parameters give the lookup the subsystem FND and the type
                ' APPEAL_ACTIVITY.
                .Parameters.Add(New Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New Core.CodeParameter("Type", "APPEAL_ACTIVITY", False))
            End With
            objSchema.Add(objCode)

            ' Registration happens only after every descriptor has been added to the schema.
            MyBase.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Return property descriptors so that object brokers and other
        ''' non-TIMSS can create business objects appropriately
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the item type through the same Global.App lookup that InitializeClass uses,
            ' so the descriptors describe the registered type.
            Dim type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingAppealActivity))
            ' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a
            ' base type be found as well.
            Dim propDescMethod = type.GetMethod("PropertyDescriptors",
                                                System.Reflection.BindingFlags.Static Or
                                                System.Reflection.BindingFlags.FlattenHierarchy Or
                                                System.Reflection.BindingFlags.Public)
            ' If no such method exists, standard component-model reflection over the resolved type
            ' is used instead.
            If (propDescMethod Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                ' Calls the static method with no instance and no arguments, then casts its result
                ' to a PropertyDescriptorCollection.
                Return CType(propDescMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class
#End Region

End Namespace
