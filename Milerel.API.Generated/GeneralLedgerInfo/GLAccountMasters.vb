' Provides a typed collection of general-ledger account master records on top of
' BusinessObjectCollection. InitializeClass registers the list and item interface types and
' resolves their concrete API types through Global.App, and InitializeSchema maps each property to
' a column of the FGL_ACCOUNT_MASTER view, with a composite key of OrganizationId then Account.
' The remaining members wrap base-class operations and cast their results to GLAccountMaster or
' GLAccountMasters. Find and FindAll expand the collection before applying the predicate.
' Fill(OrganizationId, Account) replaces the filter with those two key values and then loads.
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports TIMSS
Imports TIMSS.Enumerations
Imports System.ComponentModel

Namespace GeneralLedgerInfo
    ''' <summary>
    ''' The Serializable, Bindable and ListBindable attributes let instances be serialized and bound
    ''' as a list. The Description text is the same string that InitializeClass uses as the default
    ''' collection name.
    ''' </summary>
    <Global.System.Serializable(), Global.System.ComponentModel.Description("GLAccountMasters"), _
    Global.System.ComponentModel.Bindable(True), Global.System.ComponentModel.ListBindable(True)> _
    Public Class GLAccountMasters : Inherits BusinessObjectCollection
	    
#Region "Class Constructor"

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor. Any per-class setup is
        ''' done by the base class through the InitializeClass and InitializeSchema overrides below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This overload passes the user, organization and organization unit identifiers straight
        ''' to the base class. It keeps no copy of them here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub
        ''' <summary>
        ''' This overload creates the collection as a named child of an existing business object.
        ''' InitializeClass keeps the given name unless it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)

        End Sub
        ''' <summary>
        ''' This is the deserialization constructor that the Serializable attribute relies on.
        ''' Without it the runtime cannot rebuild a serialized instance.
        ''' </summary>
        Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub
        ''' <summary>
        ''' One logger is shared by all instances because the field is Shared. InitializeClass and
        ''' InitializeSchema write plain messages, while the data methods include BusinessContext in
        ''' each message.
        ''' </summary>
        Private Shared _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#End Region

#Region "Initialize Business Object Class"

        ''' <summary>
        ''' Records four types: the list and item interface types, plus the concrete types that
        ''' Global.App maps them to. InitializeSchema reads _List, so these assignments must already
        ''' have run when the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name passed to a constructor is kept. Only an empty name falls back to the class
            ' description string.
            If Me.Name.Length = 0 Then Me.Name = "GLAccountMasters"
            MyBase.MilerelNamespace = NamespaceEnum.GeneralLedgerInfo
            Me._List = GetType(GLAccountMasters)
            ' _ListType and _ItemType hold whatever concrete types the application registered for
            ' these interfaces. Code that creates or casts items therefore depends on that mapping
            ' being present.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(GLAccountMaster)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Business Object Properties"

#End Region

#Region "Business Object Methods"
        ''' <summary>
        ''' The default indexer returns Nothing for an out-of-range index instead of throwing. For
        ''' example, with Count = 3, indexes 0 to 2 return items, while -1 and 3 both return
        ''' Nothing, so callers must check for Nothing.
        ''' </summary>
        Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As GLAccountMaster
            Get
                ' Because And does not short-circuit, both comparisons are always evaluated. Both
                ' are cheap, so the result is the same as with AndAlso.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), GLAccountMaster)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first expanded item for which Match is True, or Nothing when no item matches
        ''' or the expanded collection is empty.
        ''' </summary>
        Overloads Function Find(ByVal Match As Predicate(Of GLAccountMaster)) As GLAccountMaster
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLAccountMaster))")
            ' A null predicate is rejected before Expand runs, so no expansion work is done for
            ' invalid input.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection that Expand returns, not over the items
            ' currently held in Me.
            Dim BObjColl As GLAccountMasters = Expand()
            ' Each element is cast from BusinessObject to GLAccountMaster before the predicate
            ' runs. An element of any other type would raise InvalidCastException here.
            Return BObjColl.Select(Function(obj As BusinessObject) CType(obj, GLAccountMaster)).Where(Function(obj As GLAccountMaster) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find, but it collects every matching item into a new List. When nothing
        ''' matches, it returns an empty list rather than Nothing.
        ''' </summary>
        Overloads Function FindAll(ByVal Match As Predicate(Of GLAccountMaster)) As List(Of GLAccountMaster)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLAccountMaster))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim BObjColl As GLAccountMasters = Expand()
            Return BObjColl.Select(Function(obj As BusinessObject) CType(obj, GLAccountMaster)).Where(Function(obj As GLAccountMaster) Match(obj)).ToList
        End Function


        ''' <summary>
        ''' The three Expand overloads call the matching base overload and cast its result back to
        ''' GLAccountMasters. Find and FindAll depend on this cast.
        ''' </summary>
        Overloads Function Expand() As GLAccountMasters
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), GLAccountMasters)
        End Function
        ''' <summary>
        ''' The given filter is passed unchanged to the base Expand.
        ''' </summary>
        Overloads Function Expand(ByVal newFilter As Filter) As GLAccountMasters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), GLAccountMasters)
        End Function
        ''' <summary>
        ''' The append flag is passed through unchanged. How it combines results is decided by the
        ''' base Expand.
        ''' </summary>
        Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLAccountMasters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), GLAccountMasters)
        End Function


        ''' <summary>
        ''' Loads the records for one organization and account. The two filter names match the
        ''' schema properties with KeyPosition 1 and 2, so together they supply the full composite
        ''' key.
        ''' </summary>
        Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal Account As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal Account As String)")
            ' The filter is reset first so that criteria left by earlier Fill calls do not narrow
            ' or conflict with the new key values.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("Account", Account)
            ' The parameterless base Fill performs the load using the filter built just above.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' After the base Add, this returns Count - 1, which is the last index. For example, adding
        ''' to a collection of 2 items returns 2.
        ''' </summary>
        Overridable Function Add(Item as GLAccountMaster) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLAccountMaster)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base class creates the new item, and this overload returns it cast to
        ''' GLAccountMaster. The cast depends on the item type resolved in InitializeClass.
        ''' </summary>
        Overridable Function Add() As GLAccountMaster
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), GLAccountMaster)
        End Function

        ''' <summary>
        ''' The item is passed straight to the base Remove. Any handling of items that are not in
        ''' the collection is left to the base class.
        ''' </summary>
        Overridable Sub Remove(Item as GLAccountMaster)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLAccountMaster)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema Definition"

        ''' <summary>
        ''' Builds one Schema that describes each property and its column, then registers it in
        ''' Schemas. Both optional arguments fall back to defaults when they are Nothing or empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim sch As New Schema()

            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                ' The default schema name comes from _List, which InitializeClass sets. Calling
                ' this method before InitializeClass would leave _List unset.
                sch.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "GL Account Master"
            End If
            ' The data source is declared as a view named FGL_ACCOUNT_MASTER.
            ' UsePrimarySearchGroup is turned on for this schema.
            sch.TableName = "FGL_ACCOUNT_MASTER"
            sch.UsePrimarySearchGroup = True
            sch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
            ' Account is required and is the second key part. Its MaxLength of 32 is set inside
            ' the user-code block, so this limit comes from the user code.
            Dim accountProp As New StringValuePropertyInfo()
            With accountProp
                .Name = "Account"
                .ColumnName = "ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "GL Account"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 2 places Account after OrganizationId (KeyPosition 1). A record is
                ' therefore identified by the pair (OrganizationId, Account).
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .MaxLength = 32
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(accountProp)

            ' ActiveFlag is not required and defaults to True through the user-code block. A new
            ' record is therefore active unless something sets the flag to False.
            Dim activeFlagProp As New BooleanValuePropertyInfo
            With activeFlagProp
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .DefaultValue = True
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(activeFlagProp)

            ' AddedBy is mapped to ADDOPER with a limit of 20 characters, and it is required.
            ' ChangedBy below uses the same type and length but is not required.
            Dim addedByProp As New StringValuePropertyInfo()
            With addedByProp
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
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .MaxLength = 20
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(addedByProp)

            ' AddedOn is a date mapped to ADDDATE. No length or range limits are set for it in the
            ' user-code block.
            Dim addedOnProp As New DateValuePropertyInfo
            With addedOnProp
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
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(addedOnProp)

            ' ChangedBy is mapped to MODOPER with the same USER_ID type reference and 20-character
            ' limit as AddedBy.
            Dim changedByProp As New StringValuePropertyInfo()
            With changedByProp
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .MaxLength = 20
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(changedByProp)

            ' ChangedOn is mapped to MODDATE and has the same settings as AddedOn, apart from its
            ' name, column and caption.
            Dim changedOnProp As New DateValuePropertyInfo
            With changedOnProp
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
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(changedOnProp)

            ' ConcurrencyId is an Int64 with no IsRequired setting. Its allowed range is limited
            ' by the MinValue and MaxValue set below.
            Dim concurrencyIdProp As New LongValuePropertyInfo
            With concurrencyIdProp
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .MinValue = 0
                ' The upper bound is the twelve-digit literal shown. A literal this large becomes
                ' a Long in Visual Basic, which fits the Int64 type of this property.
                .MaxValue = 999999999999
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(concurrencyIdProp)

            ' Description is required and is limited to 50 characters. Its type reference is
            ' MEDIUM_DESCRIPTION.
            Dim descriptionProp As New StringValuePropertyInfo()
            With descriptionProp
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .MaxLength = 50
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(descriptionProp)

            ' OrganizationId is the first key part and is limited to 8 characters. Fill filters on
            ' it, and the CompanyNumber lookup below refers to it by name.
            Dim organizationIdProp As New StringValuePropertyInfo()
            With organizationIdProp
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                .MaxLength = 8
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(organizationIdProp)

            ' A code property looks up its values through AppCodeLookup. The Subsystem and Type
            ' parameters select a code list: here they are FGL and ACCOUNT_CLASS.
            Dim accountClassCodeProp As New CodePropertyInfo()
            With accountClassCodeProp
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "AccountClassCode"
                .ColumnName = "ACCOUNT_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Classification"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Both parameters for this property are fixed literals, and each is created with
                ' False as the third argument.
                .Parameters.Add(New CodeParameter("Subsystem", "FGL", False))
                .Parameters.Add(New CodeParameter("Type", "ACCOUNT_CLASS", False))
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(accountClassCodeProp)

            ' AccountFunctionCode uses the same AppCodeLookup. Unlike the classification code, its
            ' parameters are the APP subsystem and the ACCOUNT_FUNCTION type.
            Dim accountFunctionCodeProp As New CodePropertyInfo()
            With accountFunctionCodeProp
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "AccountFunctionCode"
                .ColumnName = "ACCOUNT_FUNCTION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Account Function"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "ACCOUNT_FUNCTION", False))
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(accountFunctionCodeProp)

            ' CompanyNumber uses the instance lookup FglCompanyLookup. It is the only property in
            ' this schema marked for advanced search.
            Dim companyNumberProp As New CodePropertyInfo()
            With companyNumberProp
                .LookupType = LookupEnums.LookupConfigType.InstanceLookup
                .LookupName = "FglCompanyLookup"
                .Name = "CompanyNumber"
                .ColumnName = "COMPANY_NUMBER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Company"
                .IsValueType = True
                .IsRequired = True
                ' Setting IsReadOnly.OnUpdate makes CompanyNumber read-only on updates, so it is
                ' set when a record is created and not changed afterwards.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "COMPANY_NUMBER"
                .AccessModifier = AccessModifiers.Public
                ' Unlike the fixed parameters above, this parameter's value is the name of this
                ' schema's OrganizationId property, and its third argument is True.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                '================================================================================
                '   Begin User Code
                '   Enter custom/extra code for this Property
                '--------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------
                '   End User Code
                '================================================================================
            End With
            sch.Add(companyNumberProp)

            ' The schema is registered only after every property has been added. A property added
            ' to sch after this line would still change the same object, but it would fall outside
            ' the sequence built here.
            Me.Schemas.Add(sch)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

        ''' <summary>
        ''' Returns property descriptors for the concrete item type instead of for this collection.
        ''' Shadows hides the base member of the same name.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(GLAccountMaster))
            ' FlattenHierarchy together with Static allows a public shared PropertyDescriptors
            ' method inherited from a base class to be found. If more than one overload matches,
            ' GetMethod throws AmbiguousMatchException.
            Dim method = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' When the item type defines no such method, the standard TypeDescriptor
                ' properties of that type are returned instead.
                Return TypeDescriptor.GetProperties(itemType)
            Else
                ' The method is invoked as a shared method, with no target and no arguments. If it
                ' returns anything other than a PropertyDescriptorCollection, DirectCast throws
                ' InvalidCastException.
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If

        End Function

    End Class

End Namespace
