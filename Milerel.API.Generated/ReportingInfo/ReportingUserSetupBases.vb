' Holds a typed collection of reporting user setup records backed by the TRS_USER_SETUP_BASE
' table, built on BusinessObjectCollection. InitializeClass names the collection and records the
' declared list and item types, each mapped through App.GetAPITypeForInterface. InitializeSchema
' then describes every column with its key position, length limits, defaults and code lookups, and
' registers the result in Schemas. Fill(Application, SetupCode) rebuilds the shared Filter from
' the two key values and loads through the base Fill. Find and FindAll search the expanded
' collection with a typed predicate, while Item, Add, Remove and Expand wrap base calls with casts
' and debug logging.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Helpers
Imports Milerel.API.Core
Imports TIMSS.Blueprint.Helpers
Imports Milerel.Logging

Namespace ReportingInfo
    ''' <summary>
    ''' ReportingUserSetupBases
    ''' </summary>
    <System.Serializable(),
     System.ComponentModel.Description("ReportingUserSetupBases"),
     System.ComponentModel.Bindable(True),
     System.ComponentModel.ListBindable(True)>
    Public Class ReportingUserSetupBases
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance of this collection; most calls log at Debug level
        ''' together with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructor"

        ''' <summary>
        ''' Create an instance of ReportingUserSetupBases
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Create an instance of ReportingUserSetupBases
        ''' </summary>
        ''' <param name="UserId">User Id</param>
        ''' <param name="OrgId">Current Organization Id</param>
        ''' <param name="OrgUnitId">Current Organization Unit Id</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Hands the user, organization and organization unit context straight to the base;
            ' this class adds no setup of its own here.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Create an instance of Child ReportingUserSetupBases
        ''' </summary>
        ''' <param name="Name">Name of the child collection object being loaded</param>
        ''' <param name="ParentObject">Reference to the parent object loading this child object</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Builds a child collection owned by ParentObject; since InitializeClass replaces only
            ' a zero-length Name, a non-empty name stored by the base is kept rather than
            ' overwritten by the class default.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Create an instance of ReportingUserSetupBases from serialized data
        ''' </summary>
        ''' <param name="info">Serialization info</param>
        ''' <param name="context">Streaming context</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Restoring from serialized data goes entirely through the base, because the only
            ' field declared in this class is the shared logger, which is not per-instance state.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Initialize the class when it is instantiated in the constructor.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            ' Sets the type information that later members depend on: InitializeSchema reads
            ' _List, and the typed members cast items to ReportingUserSetupBase.
            _logger.Debug("Entering InitializeClass()")

            'add logic to default the name to the concrete class name
            If Me.Name.Length = 0 Then
                Me.Name = "ReportingUserSetupBases"
            End If

            ' Tags the collection with the ReportingInfo namespace value, which matches the VB
            ' namespace this class is declared in.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ReportingInfo

            ' _List keeps the declared collection type; InitializeSchema falls back to
            ' _List.FullName when no schema name is passed, so this assignment must happen before
            ' the schema is built.
            _List = GetType(ReportingUserSetupBases)

            ' _ListType holds the type that App.GetAPITypeForInterface maps the declared
            ' collection type to, which may differ from _List.
            _ListType = App.GetAPITypeForInterface(_List)

            _Item = GetType(ReportingUserSetupBase)
            ' Items go through the same mapping; PropertyDescriptors repeats this lookup for
            ' ReportingUserSetupBase so it can work without an instance.
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Indexer for ReportingUserSetupBase objects in the collection
        ''' </summary>
        ''' <param name="nIndex">Index of object to return.</param>
        ''' <value>nIndex</value>
        ''' <returns>ReportingUserSetupBase or Nothing if out of range</returns>
        ''' <remarks></remarks>
        Default Public ReadOnly Overloads Property Item(ByVal nIndex As Integer) As ReportingUserSetupBase
            Get
                ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
                ' 0 to 2 return items, while 3 or -1 return Nothing. And evaluates both
                ' comparisons, which does no harm here because neither one has side effects.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType throws InvalidCastException if the stored element is not a
                    ' ReportingUserSetupBase.
                    Return CType(MyBase.Item(nIndex), ReportingUserSetupBase)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Find a ReportingUserSetupBase that matches the provided criteria
        ''' </summary>
        ''' <param name="Match">Match criteria</param>
        ''' <returns>ReportingUserSetupBase matching criteria or Nothing</returns>
        ''' <remarks></remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of ReportingUserSetupBase)) As ReportingUserSetupBase
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserSetupBase))")

            ' A null predicate is rejected before Expand runs, so no expansion or loading happens
            ' for a bad call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            Else
                ' The search runs over the result of this class's Expand(), which logs its own
                ' Debug line, rather than over the raw items. DirectCast throws if an element has
                ' another type. FirstOrDefault stops at the first match and returns Nothing when
                ' none matches.
                Return Me.Expand().Select(Function(obj) DirectCast(obj, ReportingUserSetupBase)).Where(Function(obj) Match(obj)).FirstOrDefault()
            End If
        End Function

        ''' <summary>
        ''' Find all ReportingUserSetupBases that match the provided criteria
        ''' </summary>
        ''' <param name="Match">Match criteria</param>
        ''' <returns>List(Of ReportingUserSetupBase) matching criteria or Nothing</returns>
        ''' <remarks></remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ReportingUserSetupBase)) As List(Of ReportingUserSetupBase)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserSetupBase))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            Else
                ' Same pipeline as Find, but ToList collects every match into a new List. When
                ' nothing matches, the result is an empty list, not Nothing.
                Return Me.Expand().Select(Function(obj) DirectCast(obj, ReportingUserSetupBase)).Where(Function(obj) Match(obj)).ToList()
            End If
        End Function

        ''' <summary>
        ''' Expand an intact Collection of ReportingUserSetupBase.
        ''' </summary>
        ''' <returns>Expanded Collection of ReportingUserSetupBase</returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand() As ReportingUserSetupBases
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            ' A typed wrapper over the base expansion; CType throws InvalidCastException if the
            ' base returns something other than a ReportingUserSetupBases.
            Return CType(MyBase.Expand(), ReportingUserSetupBases)
        End Function

        ''' <summary>
        ''' ReportingUserSetupBases
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ReportingUserSetupBases
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            ' Passes newFilter to the base expansion unchanged; the typed return works the same
            ' way as in Expand().
            Return CType(MyBase.Expand(newFilter), ReportingUserSetupBases)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingUserSetupBases
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            ' The append flag is passed through to the base without change; this wrapper only adds
            ' logging and the typed cast.
            Return CType(MyBase.Expand(newFilter, append), ReportingUserSetupBases)
        End Function

        ''' <summary>
        ''' Populate a collection of ReportingUserSetupBase objects based on filter criteria
        ''' </summary>      
        ''' <param name="Application">Application</param>
        ''' <param name="SetupCode">SetupCode</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal Application As String, ByVal SetupCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Application As String,ByVal SetupCode As String)")

            ' Filter is shared state on the collection, so it is cleared first. Otherwise criteria
            ' from an earlier Fill or Filter.Add would combine with the new ones.
            Me.Filter.Reset()

            ' Application and SetupCode are the two columns that InitializeSchema marks with
            ' KeyPosition 1 and 2. Fill("A", "B") therefore filters on both parts of that key.
            Me.Filter.Add("Application", Application)
            Me.Filter.Add("SetupCode", SetupCode)
            ' The base Fill loads using the Filter just built. The criteria stay on Filter after
            ' the call returns.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Add an object to this collection.        
        ''' </summary>     
        ''' <param name="Item">Item to add to the collection</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add(ByVal Item As ReportingUserSetupBase) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserSetupBase)")

            MyBase.Add(Item)

            ' The reported index is the last position after the base add. If the collection held
            ' two items before the call, Count becomes 3 and the method returns 2.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Add an object to this collection.
        ''' </summary>     
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add() As ReportingUserSetupBase
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The base creates and adds the new item; the cast gives the caller the typed
            ' ReportingUserSetupBase.
            Return CType(MyBase.Add(), ReportingUserSetupBase)
        End Function

        ''' <summary>
        ''' Remove an object from the collection.
        ''' </summary>
        ''' <param name="Item">Item to remove</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As ReportingUserSetupBase)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserSetupBase)")

            ' Removal goes straight to the base; this overload only narrows the parameter type and
            ' logs.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initialize the schema table for the object collection
        ''' </summary>
        ''' <param name="strFullName">Full name for the List</param>
        ''' <param name="strItemCaption">Caption for the individual items in the List</param>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' A new Schema is built on each call and appended to Schemas at the end. Calling this
            ' more than once adds more than one schema.
            Dim objSchema As New Schema

            ' When no name is passed, the fallback reads _List, which InitializeClass sets; if
            ' _List is still Nothing, the FullName access throws NullReferenceException.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                ' An empty or missing caption falls back to this fixed item caption.
                objSchema.ItemCaption = "Reporting User Setup Base"
            End If
            ' Every property below maps to a column of this table. The object type marks it as a
            ' table.
            objSchema.TableName = "TRS_USER_SETUP_BASE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim pstrApplication As New StringValuePropertyInfo
            With pstrApplication
                .Name = "Application"
                .ColumnName = "APPLICATION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Application"
                .IsValueType = True
                ' Application is the first part of the key; SetupCode, defined further down, has
                ' KeyPosition 2.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "APPLICATION_CODE_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 120
                ' The UpperCase rule and the 0 to 120 length range apply to Application;
                ' ParentApplication below uses the same TypeRef and the same limits.
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(pstrApplication)

            Dim pstrPrinterName As New StringValuePropertyInfo
            With pstrPrinterName
                .Name = "PrinterName"
                .ColumnName = "PRINTER_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Printer Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "TABLE_VIEW_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' PrinterName allows up to 30 characters and has no capitalization rule, unlike
                ' the application columns.
                .MaxLength = 30
            End With
            objSchema.Add(pstrPrinterName)

            Dim pstrDescription As New StringValuePropertyInfo
            With pstrDescription
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(pstrDescription)

            Dim pstrHelpText As New StringValuePropertyInfo
            With pstrHelpText
                .Name = "HelpText"
                .ColumnName = "HELP_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Help Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' HelpText has the largest string limit in this schema, 2000 characters, compared
                ' with 255 for Description.
                .MaxLength = 2000
            End With
            objSchema.Add(pstrHelpText)

            Dim pdecJobPriority As New DecimalValuePropertyInfo
            With pdecJobPriority
                .Name = "JobPriority"
                .ColumnName = "JOB_PRIORITY"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Job Priority"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' JobPriority is bounded symmetrically, so negative priorities pass range checks
                ' as well as positive ones.
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(pdecJobPriority)

            Dim pstrParentApplication As New StringValuePropertyInfo
            With pstrParentApplication
                .Name = "ParentApplication"
                .ColumnName = "PARENT_APPLICATION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Application"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "APPLICATION_CODE_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 120
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(pstrParentApplication)

            Dim pblnLinkActiveFlag As New BooleanValuePropertyInfo
            With pblnLinkActiveFlag
                .Name = "LinkActiveFlag"
                .ColumnName = "LINK_ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Link Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' LinkActiveFlag, PublicFlag, PurgeJobFlag and DefaultFlag are all YES_NO Booleans
                ' that default to False.
                .DefaultValue = False
            End With
            objSchema.Add(pblnLinkActiveFlag)

            Dim pblnPublicFlag As New BooleanValuePropertyInfo
            With pblnPublicFlag
                .Name = "PublicFlag"
                .ColumnName = "PUBLIC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Public Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(pblnPublicFlag)

            Dim pblnPurgeJobFlag As New BooleanValuePropertyInfo
            With pblnPurgeJobFlag
                .Name = "PurgeJobFlag"
                .ColumnName = "PURGE_JOB_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Purge Job Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(pblnPurgeJobFlag)

            Dim pblnDefaultFlag As New BooleanValuePropertyInfo
            With pblnDefaultFlag
                .Name = "DefaultFlag"
                .ColumnName = "DEFAULT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(pblnDefaultFlag)

            Dim pstrAddedBy As New StringValuePropertyInfo
            With pstrAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                ' AddedBy and ChangedBy share the USER_ID TypeRef, the 20-character limit and
                ' forced upper case.
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(pstrAddedBy)

            Dim pdatAddedOn As New DateValuePropertyInfo
            With pdatAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default is App.ServerDateTime.Date, which has no time of day. It is read
                ' once, when InitializeSchema runs, not when each record is created.
                .DefaultValue = App.ServerDateTime.Date
            End With
            objSchema.Add(pdatAddedOn)

            Dim pstrChangedBy As New StringValuePropertyInfo
            With pstrChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(pstrChangedBy)

            Dim pdatChangedOn As New DateValuePropertyInfo
            With pdatChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                ' ChangedOn sets no DefaultValue, unlike AddedOn.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(pdatChangedOn)

            Dim plngConcurrencyId As New LongValuePropertyInfo
            With plngConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' ConcurrencyId starts at 0 and is limited to the range 0 to 999999999999. It is a
                ' Long, unlike the Decimal JobPriority.
                .DefaultValue = 0
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            objSchema.Add(plngConcurrencyId)

            'Relationship Properties

            Dim pcodSetupCode As New CodePropertyInfo
            ' SetupCode, JobQueue and ParentSetupCode are code properties. Each resolves through
            ' the application lookup named AppCodeLookup and differs only in name, column and Type
            ' parameter.
            With pcodSetupCode
                .LookupType = LookupEnums.LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "SetupCode"
                .ColumnName = "SETUP_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Setup Code"
                .IsValueType = True
                ' KeyPosition 2 pairs SetupCode with Application as the key used by Fill.
                .KeyPosition = 2
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' The Subsystem and Type parameters select which codes the lookup offers. Here
                ' that is TRS with SETUP.
                .Parameters.Add(New CodeParameter("Subsystem", "TRS", False))
                .Parameters.Add(New CodeParameter("Type", "SETUP", False))
            End With
            objSchema.Add(pcodSetupCode)

            Dim pcodJobQueue As New CodePropertyInfo
            With pcodJobQueue
                .LookupType = LookupEnums.LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "JobQueue"
                .ColumnName = "JOB_QUEUE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Job Queue"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRS", False))
                ' JobQueue uses the same lookup as SetupCode but with Type JOB_QUEUE, so its
                ' allowed codes come from a separate list.
                .Parameters.Add(New CodeParameter("Type", "JOB_QUEUE", False))
            End With
            objSchema.Add(pcodJobQueue)

            Dim pcodParentSetupCode As New CodePropertyInfo
            With pcodParentSetupCode
                .LookupType = LookupEnums.LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "ParentSetupCode"
                .ColumnName = "PARENT_SETUP_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Parent Setup Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRS", False))
                ' ParentSetupCode has no KeyPosition, so it is not part of the key even though it
                ' mirrors SetupCode.
                .Parameters.Add(New CodeParameter("Type", "PARENT_SETUP", False))
            End With
            objSchema.Add(pcodParentSetupCode)

            ' The schema takes effect only once it is added here. Properties added to objSchema
            ' after this point would be part of the same object, but none are.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Property descriptors are used in UI controls such as the PropertyGrid to provide custom property names,
        ''' default values, and other property metadata.
        ''' </summary>
        ''' <returns>Returns a PropertyDescriptorCollection for this object.</returns>
        ''' <remarks></remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Shared, so it needs no instance. It applies the same interface-to-API type mapping
            ' as InitializeClass, but to the item type rather than the collection type.
            Dim _type As Type = App.GetAPITypeForInterface(GetType(ReportingUserSetupBase))
            ' FlattenHierarchy lets a public static PropertyDescriptors inherited from a base
            ' class be found. If more than one public static overload with that name exists,
            ' GetMethod throws AmbiguousMatchException.
            Dim method As Reflection.MethodInfo = _type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            If method Is Nothing Then
                ' When the item type has no such method, the descriptors come from standard
                ' TypeDescriptor metadata for the mapped type.
                Return TypeDescriptor.GetProperties(_type)
            Else
                ' The method is invoked as static with no arguments. A method that needs
                ' parameters makes Invoke throw, and a return value of another type makes CType
                ' throw InvalidCastException.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If

        End Function

#End Region

    End Class

End Namespace
