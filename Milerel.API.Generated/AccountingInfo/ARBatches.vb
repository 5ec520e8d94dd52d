' Defines a typed collection of ARBatch items over the FAR_BATCH table, built on
' BusinessObjectCollection. InitializeClass records the collection and item types and their
' resolved API types. InitializeSchema then builds the column, key, lookup-code and child-list
' metadata that describes each batch property. Fill narrows the shared Filter to the three key
' columns and loads, while Find and FindAll first Expand the collection and then test each item
' against a caller's predicate. Most other members log the call and cast the base result to
' ARBatch or ARBatches, and six batch operations throw until a derived type overrides them.
Imports Milerel.API.Core
Imports TIMSS.Shared
Imports TIMSS.Shared.Cache
Imports TIMSS.Enumerations
Imports Milerel.Logging


Namespace AccountingInfo
    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below so instances can be
    ''' serialized, and Bindable and ListBindable expose the collection to data binding as a list
    ''' source.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("ARBatches")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class ARBatches
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this class, and nearly every member writes a
        ''' Debug entry through it on entry, with Expand, Find and the other instance members also
        ''' passing BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        'default constructor
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Hands the user, organization and organization unit identifiers to the base constructor
        ''' unchanged; no checking happens here.
        ''' </summary>
        Public Sub New(ByVal UserId As String,
                       ByVal OrgId As String,
                       ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        'constructor to instanciate object with name and parent object.
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor matching the Serializable attribute: the stored state in
        ''' info is passed straight to the base, and nothing is rebuilt in this class.
        ''' </summary>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' Sets up the type information the rest of the class relies on: InitializeSchema falls
        ''' back to _List.FullName for the schema name, so _List must be assigned before the schema
        ''' is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name already assigned to the collection is
            ' kept; Name must not be Nothing here because Length is read directly.
            If Me.Name.Length = 0 Then
                Me.Name = "ARBatches"
            End If

            'set the data object parameter
            Me.MilerelNamespace = NamespaceEnum.AccountingInfo
            'set the list interface
            _List = GetType(ARBatches)
            'set the api type name
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            'set the class object for iterator
            _Item = GetType(ARBatch)
            'set the api type name for iterator
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#Region " Standard Collection Functions "

#Region " Item "

        ''' <summary>
        ''' item accessessor
        ''' </summary>
        ''' <param name="nIndex"></param>
        ''' <remarks></remarks>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ARBatch
            Get
                ' Out-of-range indexes return Nothing instead of throwing; with Count = 3, indexes
                ' 0 to 2 return items, while 3 or -1 return Nothing, so callers must check the
                ' result before use.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), ARBatch)
                Else
                    'nothing to return
                    Return Nothing
                End If
            End Get
        End Property

#End Region
#Region " Find  "

        ''' <summary>
        ''' Returns the first expanded item for which Match returns True, or Nothing when none match
        ''' or the collection is empty.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ARBatch)) As ARBatch
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ARBatch))")
            ' The null check comes before Expand so a missing predicate fails at once with
            ' ArgumentNullException and no expansion work is done.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Expand returns this same collection after expanding it with the current filter, so
            ' the search runs over the expanded items rather than only those already loaded.
            Dim BusinessObjectCollection As ARBatches = Me.Expand
            ' Items are tested in collection order and FirstOrDefault stops at the first match;
            ' with items B1, B2 and B3 where only B2 and B3 match, B2 is returned.
            Return (From obj As ARBatch In BusinessObjectCollection Where Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same flow as Find, but every matching item is gathered in collection order.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ARBatch)) As System.Collections.Generic.List(Of ARBatch)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ARBatch))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim BusinessObjectCollection As ARBatches = Me.Expand
            ' ToList builds a new List on each call, so adding to or removing from the result does
            ' not change this collection; with no matches the list is empty, never Nothing.
            Return (From obj As ARBatch In BusinessObjectCollection Where Match(obj)).ToList
        End Function

#End Region
#Region " Expand "

        ''' <summary>
        ''' Returns the instanace of this item after the items are expanded with the filter.
        ''' This does not append the data to current collection
        ''' </summary>
        ''' <returns>Current Instance</returns>
        ''' <remarks>This is typically not called from an ASP.NET page and is only available from custom code modules in OnSave or OnFill methods.</remarks>
        Public Shadows Function Expand() As ARBatches
            ' Shadows the base Expand only to give callers the typed ARBatches result; the
            ' expansion itself is done by the base.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The cast relies on the base returning this same collection instance, which is an
            ' ARBatches.
            Return CType(MyBase.Expand(), ARBatches)
        End Function

        ''' <summary>
        ''' Expands the collection and appends the items to current collection if newFilter different.
        ''' </summary>
        ''' <param name="newFilter">New filter used to expand</param>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ARBatches
            ' Per the summary, the base appends expanded items to this collection when newFilter
            ' differs from the current filter; the result is cast back to ARBatches.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ARBatches)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARBatches
            ' Passes the explicit append choice through to the base so the caller decides whether
            ' expanded items are added to this collection.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ARBatches)
        End Function

#End Region
#Region " Fill "

        ''' <summary>
        ''' Fills the collection with new data. (typically from the db)
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Batch As String)
            ' Loads the batch identified by the three key values that InitializeSchema marks as
            ' KeyPosition 1, 2 and 3.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Batch As String)")
            ' Reset runs first so criteria left over from an earlier Fill or Expand do not combine
            ' with the new key values.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("Batch", Batch)
            ' The parameterless base Fill performs the load using the Filter just built; what it
            ' does with an unknown key is decided there.
            Me.Fill()
        End Sub

#End Region
#Region " Add "

        ''' <summary>
        ''' Add the object to the collection.
        ''' </summary>
        ''' <param name="Item"></param>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add(ByVal Item As ARBatch) As Integer
            ' Adds an existing ARBatch and returns its index, worked out after the add.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARBatch)")
            MyBase.Add(Item)
            ' Count - 1 is the new item's index when the base Add appends at the end; with two
            ' items present before the call, the result is 2.
            Return Count - 1
        End Function

        ''' <summary>
        ''' Creates an instance of the object and adds it to the collection.
        ''' </summary>
        ''' <remarks>This is typically not called from an ASP.NET page and is only available from custom code modules in OnSave or OnFill methods.</remarks>
        Public Overridable Overloads Function Add() As ARBatch
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates and adds a new item; the cast to ARBatch relies on _Item, set to
            ' ARBatch in InitializeClass.
            Return CType(MyBase.Add(), ARBatch)
        End Function
#End Region
#Region " Remove "
        Public Overridable Overloads Sub Remove(ByVal Item As ARBatch)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARBatch)")
            ' Removal is left entirely to the base, which decides what happens to an item that is
            ' not in this collection.
            MyBase.Remove(Item)
        End Sub
#End Region
#End Region

        ''' <summary>
        ''' Creates Schema object and pre-populates property list
        ''' </summary>
        ''' <remarks>This Method is designed to be used by derivced classes to easily extend the Object Model</remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema describing every ARBatch property and registers it in Schemas, and
            ' the optional arguments let a derived class override the schema name and item
            ' caption.
            _logger.Debug("Entering InitializeSchema")

            'create schema object
            Dim myschema As New API.Core.Schema
            ' An empty or Nothing strFullName falls back to the full name of _List, which
            ' InitializeClass sets to ARBatches.
            If Not String.IsNullOrEmpty(strFullName) Then
                myschema.Name = strFullName
            Else
                myschema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                myschema.ItemCaption = strItemCaption
            Else
                myschema.ItemCaption = "AR Batch"
            End If
            ' Properties below that set ColumnName map to columns of this table, and those without
            ' one have no column in this schema.
            myschema.TableName = "FAR_BATCH"
            myschema.UsePrimarySearchGroup = True
            myschema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'AddedBy
            Dim o As API.Core.StringValuePropertyInfo
            ' The o, dt, bln, c, d, n2 and l variables are reused: each block creates a new info
            ' object, fills it in a With block and adds it to myschema before the next reuse.
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef appears to name a shared data-type definition; the same value is reused
                ' wherever fields share a format, such as USER_ID on AddedBy, ChangedBy and the
                ' operator codes.
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            myschema.Add(o)

            'AddedOn
            Dim dt As API.Core.DateValuePropertyInfo
            dt = New API.Core.DateValuePropertyInfo
            With dt
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(dt)

            'Batch
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "Batch"
                .ColumnName = "BATCH"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Batch ID"
                .IsValueType = True
                .IsRequired = True
                ' Batch is read-only only on update, so it can be set when a batch is inserted but
                ' not changed afterwards.
                .IsReadOnly.OnUpdate = True
                ' Batch is the third key part after OrganizationId (1) and OrganizationUnitId (2);
                ' Fill and both child-list relationships use this same three-part key.
                .KeyPosition = 3
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BATCH_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 10
            End With
            myschema.Add(o)

            'BatchDate
            dt = New API.Core.DateValuePropertyInfo
            With dt
                .Name = "BatchDate"
                .ColumnName = "BATCH_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Batch Date"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default is the server date read when this schema is built, with .Date
                ' dropping the time; a server time of 14:30 gives that day at 00:00.
                .DefaultValue = App.ServerDateTime.Date
            End With
            myschema.Add(dt)

            'CCSettledFlag
            Dim bln As API.Core.BooleanValuePropertyInfo
            bln = New API.Core.BooleanValuePropertyInfo
            With bln
                .Name = "CCSettledFlag"
                .ColumnName = "CC_SETTLED_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Settled Credit Cards"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Both YES_NO flags, this one and PosFlag, default to False, so a new batch starts
                ' as not settled and not point-of-sale.
                .DefaultValue = False
            End With
            myschema.Add(bln)

            'ChangedBy
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            myschema.Add(o)

            'ChangedOn
            dt = New API.Core.DateValuePropertyInfo
            With dt
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(dt)

            'Comments
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' COMMENTS_LONG text is limited to 2000 characters, the largest string length in
                ' this schema; the user id fields allow 20.
                .MaxLength = 2000
            End With
            myschema.Add(o)

            'ConcurrencyId
            Dim n As API.Core.LongValuePropertyInfo
            n = New API.Core.LongValuePropertyInfo
            With n
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The allowed range is 0 to twelve nines, which fits easily within the Int64 type
                ' declared above.
                .MaxValue = 999999999999
            End With
            myschema.Add(n)

            'OrganizationId
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                ' Read-only on both insert and update, so OrganizationId cannot be set directly
                ' through the property on a new or existing batch.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                ' First key part; OrganizationUnitId below is the second and has the same
                ' read-only rules and 8-character limit.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            myschema.Add(o)

            'OrganizationUnitId
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            myschema.Add(o)

            'PosFlag
            bln = New API.Core.BooleanValuePropertyInfo
            With bln
                .Name = "PosFlag"
                .ColumnName = "POS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "POS"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            myschema.Add(bln)

            'PosPostalCode
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "PosPostalCode"
                .ColumnName = "POS_POSTAL_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "POS Zip Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 15
            End With
            myschema.Add(o)

            'PostDate
            dt = New API.Core.DateValuePropertyInfo
            With dt
                .Name = "PostDate"
                .ColumnName = "POST_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Post Date"
                .IsValueType = True
                ' PostDate is read-only on insert but not on update, so it can only be assigned on
                ' an existing batch.
                .IsReadOnly.OnInsert = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(dt)

            'PosCounty
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "PosCounty"
                .ColumnName = "POS_COUNTY"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "POS County"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' City and county accept empty text (MinLength 0), allow up to 40 characters, and
                ' use the ProperCase capitalization rule.
                .MinLength = 0
                .MaxLength = 40
                .Capitalization = CapitalizationRuleEnum.ProperCase
            End With
            myschema.Add(o)

            'PosCity
            o = New API.Core.StringValuePropertyInfo
            With o
                .Name = "PosCity"
                .ColumnName = "POS_CITY"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "POS City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
                .Capitalization = CapitalizationRuleEnum.ProperCase
            End With
            myschema.Add(o)

            'BatchStatusCode
            Dim c As API.Core.CodePropertyInfo
            c = New API.Core.CodePropertyInfo
            With c
                ' Code properties take their allowed values from a named lookup; System lookups
                ' here are AppCodeLookup, AppStateLookup and AppCountryLookup, the others use User
                ' lookups.
                .LookupType = LookupEnums.LookupConfigType.System
                .LookupName = "AppCodeLookup"
                .Name = "BatchStatusCode"
                .ColumnName = "BATCH_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Batch Status"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Parameters with False as the third argument carry fixed text, here subsystem FAR
                ' and type BATCH_STATUS, which selects the status code list.
                .Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
                .Parameters.Add(New CodeParameter("Type", "BATCH_STATUS", False))
            End With
            myschema.Add(c)

            'BatchTypeCode
            c = New API.Core.CodePropertyInfo
            With c
                .LookupType = LookupEnums.LookupConfigType.System
                .LookupName = "AppCodeLookup"
                .Name = "BatchTypeCode"
                .ColumnName = "BATCH_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Batch Type"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
                .Parameters.Add(New CodeParameter("Type", "BATCH_TYPE", False))
            End With
            myschema.Add(c)

            'CurrentEditingOperator
            c = New API.Core.CodePropertyInfo
            With c
                ' The three operator and group codes use User lookups filtered by the batch's own
                ' organization values through the True-flag parameters below.
                .LookupType = LookupEnums.LookupConfigType.User
                .LookupName = "SecUserLookup"
                .Name = "CurrentEditingOperator"
                .ColumnName = "CURRENT_EDITING_OPERATOR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Current Operator"
                .IsValueType = True
                ' CurrentEditingOperator is read-only on both insert and update, unlike
                ' EditingOperator below, which stays editable and searchable.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' In True-flag parameters the second argument matches a property of this schema,
                ' here OrganizationId and OrganizationUnitId, rather than fixed text.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            myschema.Add(c)

            'EditingOperator
            c = New API.Core.CodePropertyInfo
            With c
                .LookupType = LookupEnums.LookupConfigType.User
                .LookupName = "SecUserLookup"
                .Name = "EditingOperator"
                .ColumnName = "EDITING_OPERATOR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Operator"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            myschema.Add(c)

            'EditingUserGroup
            c = New API.Core.CodePropertyInfo
            With c
                .LookupType = LookupEnums.LookupConfigType.User
                .LookupName = "SecUserGroupLookup"
                .Name = "EditingUserGroup"
                .ColumnName = "EDITING_USER_GROUP"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "User Group"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "GROUP_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            myschema.Add(c)

            'PosState
            c = New API.Core.CodePropertyInfo
            With c
                .LookupType = LookupEnums.LookupConfigType.System
                .LookupName = "AppStateLookup"
                .Name = "PosState"
                .ColumnName = "POS_STATE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "POS State"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The state lookup is keyed by this batch's PosCountryCode property, so the valid
                ' PosState values depend on the country chosen.
                .Parameters.Add(New CodeParameter("CountryCode", "PosCountryCode", True))
            End With
            myschema.Add(c)

            'PosCountryCode
            c = New API.Core.CodePropertyInfo
            With c
                .LookupType = LookupEnums.LookupConfigType.System
                .LookupName = "AppCountryLookup"
                .Name = "PosCountryCode"
                .ColumnName = "POS_COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "POS Country"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(c)

            'PosWarehouseId
            c = New API.Core.CodePropertyInfo
            With c
                .LookupType = LookupEnums.LookupConfigType.User
                .LookupName = "InventoryPOSWarehouse"
                .Name = "PosWarehouseId"
                .ColumnName = "POS_WAREHOUSE_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "POS Warehouse"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            myschema.Add(c)

            'HasPermissionToOpenAndCloseBatch
            bln = New API.Core.BooleanValuePropertyInfo
            ' This and the following permission, flag, total and count properties set no
            ' ColumnName or TypeRef, so this schema maps none of them to a FAR_BATCH column.
            With bln
                .Name = "HasPermissionToOpenAndCloseBatch"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Has Permission to Open and Close Batch"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(bln)

            'HasPermissionToPostBatch
            bln = New API.Core.BooleanValuePropertyInfo
            With bln
                .Name = "HasPermissionToPostBatch"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Has Permission To PostBatch"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(bln)

            'IsDirectPostingBatch
            bln = New API.Core.BooleanValuePropertyInfo
            With bln
                .Name = "IsDirectPostingBatch"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is direct posting batch"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(bln)

            'TotalActualAmountDifference
            Dim d As API.Core.DecimalValuePropertyInfo
            ' The decimal totals carry no MinValue, MaxValue or default in this schema.
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalActualAmountDifference"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Actual Amount Difference"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalActualCalculatedAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalActualCalculatedAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Actual Calculated Amount"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalActualControlAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalActualControlAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Actual Control Amount"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalActualDeferredAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalActualDeferredAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Actual Deferred Amount"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalBaseCalculatedAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalBaseCalculatedAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Actual amount entered"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalBaseControlAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalBaseControlAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Amount to be entered"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalBaseDeferredAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalBaseDeferredAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Deferred Credit Cards"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalBaseDifferenceAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalBaseDifferenceAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Difference"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalCalculatedCount
            Dim n2 As API.Core.LongValuePropertyInfo
            ' The count totals are Int64, like ConcurrencyId, but unlike it they have no
            ' ColumnName and no MinValue or MaxValue here.
            n2 = New API.Core.LongValuePropertyInfo
            With n2
                .Name = "TotalCalculatedCount"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Actual number entered"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(n2)

            'TotalControlCount
            n2 = New API.Core.LongValuePropertyInfo
            With n2
                .Name = "TotalControlCount"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Number to be entered"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(n2)

            'TotalDepositAmount
            d = New API.Core.DecimalValuePropertyInfo
            With d
                .Name = "TotalDepositAmount"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Deposit Amount"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(d)

            'TotalDifferenceCount
            n2 = New API.Core.LongValuePropertyInfo
            With n2
                .Name = "TotalDifferenceCount"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Difference"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(n2)

            'TotalPendingReceipts
            n2 = New API.Core.LongValuePropertyInfo
            With n2
                .Name = "TotalPendingReceipts"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Pending Receipts"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            myschema.Add(n2)

            'BatchReceipts
            Dim l As API.Core.ListPropertyInfo
            ' BatchReceipts links to ARReceipts rows sharing the batch's three key values.
            l = New API.Core.ListPropertyInfo
            With l
                .Name = "BatchReceipts"
                .Type = GetType(API.Generated.AccountingInfo.ARReceipts)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Batch Receipts"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(API.Generated.AccountingInfo.ARReceipts)
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    ' Receipts use a Prerequisite relationship, while Details below uses
                    ' Cascading; the two lists otherwise share the same key pairs and occurrence
                    ' settings.
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' Each pair maps a property of this batch to the same-named child property;
                    ' the Copy flag applies to OrganizationId, OrganizationUnitId and Batch alike.
                    .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("Batch", "Batch", True, ValuePropogationFlags.Copy))
                End With
            End With
            myschema.Add(l)

            'Details
            Dim obj As API.Core.ListPropertyInfo
            ' Details has no Caption, unlike BatchReceipts, and links to ARBatchDetails through
            ' the same three-part key.
            obj = New API.Core.ListPropertyInfo
            With obj
                .Name = "Details"
                .Type = GetType(API.Generated.AccountingInfo.ARBatchDetails)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(API.Generated.AccountingInfo.ARBatchDetails)
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    .RelationshipType = RelationshipTypeEnum.Cascading
                    .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                    .Add(New RelationshipPair("Batch", "Batch", True, ValuePropogationFlags.Copy))
                End With
            End With
            myschema.Add(obj)

            'add the schema to the collection
            Schemas.Add(myschema)

            'Debug logging
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#Region " JsonSerialization "

        ''' <summary>
        ''' Gives serializers the property descriptors of the concrete type registered for ARBatch,
        ''' preferring that type's own descriptor method when it has one.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            'return default property descriptors
            Dim APITypeForARBatch As Type = [Global].App.GetAPITypeForInterface(GetType(ARBatch))
            ' FlattenHierarchy with Static and Public lets an inherited public shared
            ' PropertyDescriptors method be found as well as one declared directly on the type.
            Dim methodPropDescriptors As Reflection.MethodInfo = APITypeForARBatch.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            ' When no such method exists, the standard TypeDescriptor properties of the resolved
            ' type are returned.
            If methodPropDescriptors Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(APITypeForARBatch)
            Else
                ' Invoked with no target, since the method is shared, and no arguments; the result
                ' is cast to PropertyDescriptorCollection.
                Return CType(methodPropDescriptors.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region


#Region " Not Implemented Properties and Functions "

        ''' <summary>
        ''' All six members in this region only throw NotImplementedException, so a caller gets a
        ''' result only from a derived class that overrides them.
        ''' </summary>
        Public Overridable Overloads Function CloseDirectBatches(ByVal BatchDate As DateTime) As Boolean
            Throw New NotImplementedException(" CloseDirectBatches is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Overloads Function IsDirectBatchCurrentlyOpen(ByVal pBatch As String) As Boolean
            Throw New NotImplementedException(" IsDirectBatchCurrentlyOpen is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Overloads Function OpenDirectBatchForEdit(ByVal pBatch As String) As Boolean
            Throw New NotImplementedException(" OpenDirectBatchForEdit is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Overloads Function OpenDirectBatchForEdit() As Boolean
            Throw New NotImplementedException(" OpenDirectBatchForEdit is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function PostAllCompletedDeferredBatches() As Boolean
            Throw New NotImplementedException(" PostAllCompletedDeferredBatches is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function RemoveBatch(ByVal Batch As String) As Boolean
            Throw New NotImplementedException(" RemoveBatch is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

#End Region

    End Class
End Namespace
