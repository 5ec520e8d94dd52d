' Defines a typed, bindable collection of contact-tracking activity records built on
' CustomerActivities, with member signatures narrowed to ContactTrackingActivity. InitializeClass
' records the collection and item types and resolves the concrete API types for them through
' [Global].App. InitializeSchema must run after that, because it reads _List, and then registers
' each column's metadata in Schema in a fixed order. Searching and loading go through the base
' layer: Find and FindAll call Expand first and then filter the result in memory, and Fill(id)
' replaces the current Filter before calling the base Fill. The four record-level operations at
' the end only throw NotImplementedException, pointing callers to the base layer method.
Option Explicit On
Option Infer Off

Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Exception
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS

Namespace CustomerInfo

    ''' <summary>
    ''' The Bindable and ListBindable attributes mark the collection for data binding as a list, and
    ''' Serializable lets it be serialized together with the deserialization constructor below.
    ''' </summary>
    <Serializable()> <ComponentModel.Description("ContactTrackingActivities")> <ComponentModel.Bindable(True)> <ComponentModel.ListBindable(True)> Public Class ContactTrackingActivities
        Inherits CustomerActivities

        'Private shared variable _logger
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        'constructors
        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' constructor and does no setup of its own.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Attaches the collection to a parent business object under the given name;
        ''' InitializeClass keeps a non-empty name instead of replacing it.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' Deserialization constructor; it hands the SerializationInfo and StreamingContext to the
        ''' base, which restores the state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            MyBase.New(info, context)

        End Sub

        ''' <summary>
        ''' Sets the defaults that the rest of the class relies on, most of all _List, which
        ''' InitializeSchema reads for its FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name supplied earlier, for example through the
            ' (Name, ParentObject) constructor, is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "ContactTrackingActivities"
            End If
            Me.MilerelNamespace = Enumerations.NamespaceEnum.CustomerInfo
            _List = GetType(ContactTrackingActivities)
            ' The concrete list type is looked up at runtime from the declared type, so _ListType
            ' can differ from _List; the same holds for _ItemType below.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ContactTrackingActivity)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ' Indexer
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ContactTrackingActivity
            Get
                ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
                ' 0 to 2 return items, while -1 and 3 both return Nothing.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' The cast throws InvalidCastException if the base holds an item that is not a
                    ' ContactTrackingActivity.
                    Return CType(MyBase.Item(nIndex), ContactTrackingActivity)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first expanded item that satisfies Match, or Nothing when none does; a null
        ''' predicate is rejected before any expansion.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of ContactTrackingActivity)) As ContactTrackingActivity
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ContactTrackingActivity))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection that Expand returns, not directly over Me.
            Dim expandedCollection As ContactTrackingActivities = Expand()
            Return (From obj As ContactTrackingActivity In expandedCollection
                    Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same flow as Find, but it gathers every match into a new List, which is empty rather
        ''' than Nothing when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of ContactTrackingActivity)) As List(Of ContactTrackingActivity)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ContactTrackingActivity))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim expandedCollection As ContactTrackingActivities = Expand()
            Return (From obj As ContactTrackingActivity In expandedCollection
                    Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' This overload and the two below hide the base Expand and only cast its result; if the
        ''' base returns anything other than a ContactTrackingActivities, the cast throws
        ''' InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As ContactTrackingActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ContactTrackingActivities)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ContactTrackingActivities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ContactTrackingActivities)
        End Function

        ''' <summary>
        ''' The append flag is passed unchanged to the base, which decides how the new filter and
        ''' the existing results combine.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ContactTrackingActivities

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ContactTrackingActivities)

        End Function

        ''' <summary>
        ''' Loads the records for one activity id. Calling Filter.Reset first discards all earlier
        ''' criteria, so the only condition is CustomerActivityId. The id goes in as text; for
        ''' example, 42 becomes "42". The filter keeps this condition after the call returns.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerActivityId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerActivityId As Long)")
            Filter.Reset()
            Filter.Add("CustomerActivityId", CStr(CustomerActivityId))
            Fill()
        End Sub

        ''' <summary>
        ''' Upcasts to CustomerActivity for the base Add and reports Count - 1 as the index. For
        ''' example, adding to a collection of 4 gives Count 5 and a return value of 4, which is the
        ''' item's position when the base appends it at the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ContactTrackingActivity) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.ContactTrackingActivity)")
            MyBase.Add(CType(Item, CustomerActivity))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item, and the cast throws if that item is not a
        ''' ContactTrackingActivity.
        ''' </summary>
        Public Overridable Shadows Function Add() As ContactTrackingActivity
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add, ContactTrackingActivity)

        End Function

        ''' <summary>
        ''' Overridable, so a derived class can change the removal behavior; this version only
        ''' delegates to the base.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As ContactTrackingActivity)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.ContactTrackingActivity)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Both optional arguments are ignored; the base always receives _List.FullName and a fixed
        ''' caption. If InitializeClass has not set _List, the call fails with a
        ''' NullReferenceException. Properties are added to Schema in the order they are declared
        ''' below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            MyBase.InitializeSchema(_List.FullName, "ContactTrackingActivities")

            ' Non-Unicode varchar column limited to 0 to 24 characters; the task name below has
            ' the same limits.
            Dim oPropertyInfo1 As New Milerel.API.Core.StringValuePropertyInfo
            With oPropertyInfo1
                .Name = "PlanId"
                .ColumnName = "PLAN_ID"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Plan Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            Schema.Add(oPropertyInfo1)
            ' Both NUMERIC_ID properties, this one and the appeal activity id, accept 0 through
            ' 999999999999, the largest 12-digit value, rather than the full Int64 range.
            Dim oPropertyInfo2 As New Milerel.API.Core.LongValuePropertyInfo
            With oPropertyInfo2
                .Name = "FundRaisingProspectMovesPlanId"
                .ColumnName = "FND_PROSPECT_MOVES_PLAN_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Fund Raising Prospect Moves Plan Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999L
            End With
            Schema.Add(oPropertyInfo2)
            Dim oPropertyInfo3 As New Milerel.API.Core.StringValuePropertyInfo
            With oPropertyInfo3
                .Name = "FundRaisingProspectMovesPlanTaskName"
                .ColumnName = "FND_PROSPECT_MOVES_PLAN_TASK_NAME"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Task Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            Schema.Add(oPropertyInfo3)
            Dim oPropertyInfo4 As New Milerel.API.Core.LongValuePropertyInfo
            With oPropertyInfo4
                .Name = "FundRaisingAppealActivityId"
                .ColumnName = "FND_APPEAL_ACTIVITY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Appeal Activity ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999L
            End With
            Schema.Add(oPropertyInfo4)
            ' Code lookups take fixed Subsystem and Type parameters flagged False. Only the three
            ' call properties set PropertySequenceNumber (5, 6 and 7) and enable advanced search.
            Dim oPropertyInfo5 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo5
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "CallTypeCode"
                .ColumnName = "CALL_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Call Type"
                .IsValueType = True
                .PropertySequenceNumber = 5
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CALL_TYPE", False))
            End With
            Schema.Add(oPropertyInfo5)
            Dim oPropertyInfo6 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo6
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "CallTopicCode"
                .ColumnName = "CALL_TOPIC_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Topic"
                .IsValueType = True
                .PropertySequenceNumber = 6
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CALL_TOPIC", False))
            End With
            Schema.Add(oPropertyInfo6)
            ' Its Code parameter holds CallTopicCode, the name of the property defined just above,
            ' and is flagged True, like the ORG_ID and ORG_UNIT_ID parameters below, whose values
            ' are also property names rather than literals.
            Dim oPropertyInfo7 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo7
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppSubcodeLookup"
                .Name = "CallTopicSubcode"
                .ColumnName = "CALL_TOPIC_SUBCODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Subject"
                .IsValueType = True
                .PropertySequenceNumber = 7
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Code", "CallTopicCode", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CALL_TOPIC", False))
            End With
            Schema.Add(oPropertyInfo7)
            ' Fund, Campaign and Appeal use ExternalCode lookups rather than Code lookups, and
            ' each passes the OrganizationId and OrganizationUnitId properties as ORG_ID and
            ' ORG_UNIT_ID.
            Dim oPropertyInfo8 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo8
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ExternalCode
                .LookupName = "FundListLookup"
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Fund"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            Schema.Add(oPropertyInfo8)
            Dim oPropertyInfo9 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo9
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ExternalCode
                .LookupName = "FundCampaignLookup"
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Campaign"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            Schema.Add(oPropertyInfo9)
            Dim oPropertyInfo10 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo10
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ExternalCode
                .LookupName = "AppealListLookup"
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Appeal"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            Schema.Add(oPropertyInfo10)
            ' Same lookup as the call codes, but with the FND subsystem instead of MRM.
            Dim oPropertyInfo11 As New Milerel.API.Core.CodePropertyInfo
            With oPropertyInfo11
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "AppealActivityCode"
                .ColumnName = "APPEAL_ACTIVITY_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Appeal Activity"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "APPEAL_ACTIVITY", False))
            End With
            Schema.Add(oPropertyInfo11)
            ' Unlike the other entries, this property sets no ColumnName, Caption, TypeRef or
            ' length limits.
            Dim oPropertyInfo12 As New Milerel.API.Core.StringValuePropertyInfo
            With oPropertyInfo12
                .Name = "ActivityDocsTempUploadSharedFilePath"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            Schema.Add(oPropertyInfo12)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared and Shadows, so it is called on the type and hides any base method of the same
        ''' name. It resolves the concrete item type, and if that type (or one of its ancestors,
        ''' through FlattenHierarchy) has a public static PropertyDescriptors method, it returns
        ''' that method's result; otherwise it reads the type's properties through TypeDescriptor.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(ContactTrackingActivity))
            ' GetMethod throws AmbiguousMatchException if more than one public static overload has
            ' this name.
            Dim mi As MethodInfo = apiType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                Return ComponentModel.TypeDescriptor.GetProperties(apiType)

            Else
                ' The method is static, so it is invoked with no target and no arguments; if it
                ' declares parameters, Invoke throws a parameter-count exception.
                Return CType(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If

        End Function


        ''' <summary>
        ''' Overridable, and every overload here throws NotImplementedException, so the operation
        ''' only works where a derived class overrides it.
        ''' </summary>
        Public Overridable Function AddContactTrackingRecord(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer) As ContactTrackingActivity
            Throw New NotImplementedException(" AddContactTrackingRecord is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The parameterless overload behaves the same way and always throws.
        ''' </summary>
        Public Overridable Function AddContactTrackingRecord() As ContactTrackingActivity
            Throw New NotImplementedException(" AddContactTrackingRecord is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Always throws, whatever the id, so nothing is deleted or saved in this layer.
        ''' </summary>
        Public Overridable Function DeleteActivityAndSave(ByVal ActivityId As Long) As Boolean
            Throw New NotImplementedException(" DeleteActivityAndSave is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Always throws rather than returning a filter string, so callers cannot use its result
        ''' unless a derived class overrides it.
        ''' </summary>
        Public Overridable Function GetAdditionalFilter() As String
            Throw New NotImplementedException(" GetAdditionalFilter is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

    End Class

End Namespace
