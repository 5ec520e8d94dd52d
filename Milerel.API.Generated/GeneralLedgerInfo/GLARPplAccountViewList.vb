' Defines a bindable, serializable collection of GLARPplAccountView items whose schema maps to the
' database view FGL_AR_PPL_ACCOUNT_VW. InitializeClass names the list and records the list and
' item types resolved through [Global].App. InitializeSchema describes each view column as a
' property info and registers the finished schema with the collection. Typed wrappers over the
' base collection (indexer, Add, Remove, Fill, Expand) cast base results to the item or list type.
' Find and FindAll search the result of Expand rather than the list as it stands, and
' PropertyDescriptors lets the resolved item type supply its own descriptors through reflection.
Namespace GeneralLedgerInfo

    ''' ----------------------------------------------------------------------------------------------------
    '''! <summary>
    '''  General Ledger Info GL A/R Ppl Account View List
    ''' Implements methods to manage GLARPplAccountView members as a list
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------------------

    <Serializable(), _
    System.ComponentModel.Description("GLARPplAccountViewList"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)> _
    Public Class GLARPplAccountViewList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One shared logger for the class, so every instance writes through the same logger. Most
        ''' public members log on entry, which makes the order of collection calls traceable in
        ''' debug output.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Parameterless constructor; all setup is left to the base class, which is where
        ''' InitializeClass and InitializeSchema are expected to be driven from.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the list for a given user, organization and organization unit; the three values
        ''' are handed to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the list as a named child of a parent business object, so the list can belong to
        ''' another object's graph.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable pattern; it passes the
        ''' serialized state straight to the base so the base restores the contents.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "InitializeClass"
        ''' <summary>
        ''' Sets the identity and type information the base collection relies on; it runs before
        ''' InitializeSchema, which reads _List.FullName as the default schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")
            ' A name supplied through the named constructor is kept; only an empty name falls back
            ' to the class name.
            If (Me.Name.Length() = 0) Then
                Me.Name = "GLARPplAccountViewList"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo

            ' _List and _Item keep the declared types, while _ListType and _ItemType keep whatever
            ' types [Global].App.GetAPITypeForInterface returns for them, which may be derived
            ' types rather than these exact classes.
            _List = GetType(GLARPplAccountViewList)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(GLARPplAccountView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

        ''' <summary>
        ''' Typed indexer that shadows the base one and returns Nothing for an out-of-range index
        ''' instead of throwing. With Count = 3, index 2 returns the third item, while 3 or -1
        ''' return Nothing. Callers must therefore check for Nothing rather than catch an exception.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As GLARPplAccountView
            Get
                ' Uses And rather than AndAlso, so both comparisons are always evaluated; the
                ' result is the same because neither side has side effects.
                If ((nIndex >= 0) And (nIndex < Me.Count)) Then
                    Return DirectCast(MyBase.Item(nIndex), GLARPplAccountView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item matching the predicate, or Nothing when no item matches. A null
        ''' predicate is rejected up front with ArgumentNullException so the failure is not deferred
        ''' into the query.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of GLARPplAccountView)) As GLARPplAccountView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLARPplAccountView))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")


            ' The search runs over the list returned by Expand, not over the items currently held,
            ' so the result depends on what Expand yields.
            Dim expandedList As GLARPplAccountViewList = Me.Expand()

            ' Each element is cast with DirectCast, so an element that is not a GLARPplAccountView
            ' raises InvalidCastException. FirstOrDefault stops at the first match, so later
            ' matches are never passed to the predicate.
            Return expandedList.Select(Of GLARPplAccountView)(Function(obj) DirectCast(obj, GLARPplAccountView)) _
                       .Where(Function(obj) Match(obj _
                                        )).FirstOrDefault _
                                          ()
        End Function

        ''' <summary>
        ''' Same search as Find but collects every match into a new List; when nothing matches, the
        ''' result is an empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of GLARPplAccountView)) As List(Of GLARPplAccountView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLARPplAccountView))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")


            ' As in Find, the predicate is applied to the expanded list rather than to the items
            ' already loaded.
            Dim expandedList As GLARPplAccountViewList = Me.Expand()

            ' ToList materializes the query immediately, so the returned list is not affected by
            ' later changes to this collection.
            Return expandedList.Select(Of GLARPplAccountView)(Function(obj) DirectCast(obj, GLARPplAccountView)) _
                           .Where(Function(obj) Match(obj _
                                            )).ToList _
                                              ()
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Expand; the base result is returned as this list type so
        ''' callers such as Find and FindAll can use it without a cast.
        ''' </summary>
        Public Overloads Function Expand() As GLARPplAccountViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand
        End Function

        ''' <summary>
        ''' Typed wrapper that passes the given filter to the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As GLARPplAccountViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Typed wrapper that passes both the filter and the append flag to the base Expand, which
        ''' decides how append affects the result.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As GLARPplAccountViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads the list through the base Fill after resetting the filter, so any filter set on
        ''' this list before calling Fill is reset first. Use an Expand overload when a filter must
        ''' take part.
        ''' </summary>
        Public Overridable Overloads Sub Fill()
            _logger.Debug(Me.BusinessContext, "Executing Fill()")
            Me.Filter.Reset()
            MyBase.Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing item and returns Count - 1, which is the new item's index when the base
        ''' add appends it. Starting with 4 items, Count becomes 5 after the add and 4 is returned.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As GLARPplAccountView) As Integer
            ' The logged text is only diagnostic output; changing it does not affect behavior.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLARPplAccountView)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
        ''' Asks the base collection to create and add a new item, then casts it to
        ''' GLARPplAccountView; InvalidCastException results if the base returns any other type.
        ''' </summary>
        Public Overridable Overloads Function Add() As GLARPplAccountView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), GLARPplAccountView)
        End Function

        ''' <summary>
        ''' Typed wrapper that removes the given item through the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As GLARPplAccountView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLARPplAccountView)")
            MyBase.Remove(Item)
        End Sub

#Region "InitializeSchema"
        ''' <summary>
        ''' Builds the single schema describing the view's columns and adds it to Schemas. Each
        ''' property info maps a .NET property name to a view column and carries its type, caption,
        ''' length limits, required flag and a TypeRef name.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            '------------------------------------------------------------------------------------------------
            'Initialize GeneralLedgerInfo.GLARPplAccountViewList
            '------------------------------------------------------------------------------------------------

            Dim ObjectSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()
            ' An empty or Nothing strFullName falls back to _List.FullName, so InitializeClass
            ' must already have set _List.
            If Not String.IsNullOrEmpty(strFullName) Then
                ObjectSchema.Name = strFullName
            Else
                ObjectSchema.Name = _List.FullName
            End If
            ' Likewise, an empty or Nothing caption falls back to the fixed item caption.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                ObjectSchema.ItemCaption = strItemCaption
            Else
                ObjectSchema.ItemCaption = "GL AR Ppl Account View"
            End If
            ObjectSchema.TableName = "FGL_AR_PPL_ACCOUNT_VW"
            ObjectSchema.UsePrimarySearchGroup = True
            ' The schema is marked as a database view rather than a table.
            ObjectSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

            'PropertyInfo for Active Flag
            '--------------------------------------------------------------------------------------------
            Dim ActiveFlagPI As New Milerel.API.Core.BooleanValuePropertyInfo()
            ' Boolean column whose DefaultValue is True, so new items start as active unless
            ' changed.
            With ActiveFlagPI
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = True
            End With
            ObjectSchema.Add(ActiveFlagPI)

            'PropertyInfo for AR Account
            '--------------------------------------------------------------------------------------------
            Dim ArAccountPI As New Milerel.API.Core.StringValuePropertyInfo()
            ' Required account string of at most 32 characters; it shares the ACCOUNT_NO TypeRef
            ' with PplAccount.
            With ArAccountPI
                .Name = "ARAccount"
                .ColumnName = "AR_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "AR Account"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 32
            End With
            ObjectSchema.Add(ArAccountPI)

            'PropertyInfo for AR Account Class Description
            '--------------------------------------------------------------------------------------------
            Dim ArAccountClassDescriptionPI As New Milerel.API.Core.StringValuePropertyInfo()
            ' The varchar description columns get MaxLength 8000 and are not required, so empty
            ' values are allowed.
            With ArAccountClassDescriptionPI
                .Name = "ARAccountClassDescription"
                .ColumnName = "AR_ACCOUNT_CLASS_DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "AR Account Class Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(ArAccountClassDescriptionPI)

            'PropertyInfo for AR Account Description
            '--------------------------------------------------------------------------------------------
            Dim ArAccountDescriptionPI As New Milerel.API.Core.StringValuePropertyInfo()
            With ArAccountDescriptionPI
                .Name = "ARAccountDescription"
                .ColumnName = "AR_ACCOUNT_DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "AR Account Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(ArAccountDescriptionPI)

            'PropertyInfo for AR Company Number
            '--------------------------------------------------------------------------------------------
            Dim ArCompanyNumberPI As New Milerel.API.Core.StringValuePropertyInfo()
            With ArCompanyNumberPI
                .Name = "ARCompanyNumber"
                .ColumnName = "AR_COMPANY_NUMBER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "AR Company Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(ArCompanyNumberPI)

            'PropertyInfo for OrganizationId
            '--------------------------------------------------------------------------------------------
            Dim org_idPI As New Milerel.API.Core.StringValuePropertyInfo()
            ' OrganizationId and OrganizationUnitId are both required, at most 8 characters, and
            ' share the ORG TypeRef.
            With org_idPI
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            ObjectSchema.Add(org_idPI)

            'PropertyInfo for OrganizationUnitId
            '--------------------------------------------------------------------------------------------
            Dim org_unit_idPI As New Milerel.API.Core.StringValuePropertyInfo()
            With org_unit_idPI
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            ObjectSchema.Add(org_unit_idPI)

            'PropertyInfo for PplAccount
            '--------------------------------------------------------------------------------------------
            Dim PplAccountPI As New Milerel.API.Core.StringValuePropertyInfo()
            ' Second required account column, with the same 32-character limit and TypeRef as
            ' ARAccount.
            With PplAccountPI
                .Name = "PplAccount"
                .ColumnName = "PPL_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prepayment Account"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 32
            End With
            ObjectSchema.Add(PplAccountPI)

            'PropertyInfo for PplAccountClass
            '--------------------------------------------------------------------------------------------
            Dim PplAccountClassPI As New Milerel.API.Core.StringValuePropertyInfo()
            With PplAccountClassPI
                .Name = "PplAccountClass"
                .ColumnName = "PPL_ACCOUNT_CLASS"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prepayment Account Class"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(PplAccountClassPI)

            'PropertyInfo for PplAccountClassDescription
            '--------------------------------------------------------------------------------------------
            Dim PplAccountClassDescriptionPI As New Milerel.API.Core.StringValuePropertyInfo()
            With PplAccountClassDescriptionPI
                .Name = "PplAccountClassDescription"
                .ColumnName = "PPL_ACCOUNT_CLASS_DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prepayment Account Class Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(PplAccountClassDescriptionPI)

            'PropertyInfo for PplAccountDescription
            '--------------------------------------------------------------------------------------------
            Dim PplAccountDescriptionPI As New Milerel.API.Core.StringValuePropertyInfo()
            With PplAccountDescriptionPI
                .Name = "PplAccountDescription"
                .ColumnName = "PPL_ACCOUNT_DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prepayment Account Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(PplAccountDescriptionPI)

            'PropertyInfo for PplCompanyNumber
            '--------------------------------------------------------------------------------------------
            Dim PplCompanyNumberPI As New Milerel.API.Core.StringValuePropertyInfo()
            With PplCompanyNumberPI
                .Name = "PplCompanyNumber"
                .ColumnName = "PPL_COMPANY_NUMBER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prepayment Company Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            ObjectSchema.Add(PplCompanyNumberPI)

            'PropertyInfo for Purpose
            '--------------------------------------------------------------------------------------------
            Dim PurposePI As New Milerel.API.Core.StringValuePropertyInfo()
            ' Optional free-text column limited to 100 characters.
            With PurposePI
                .Name = "Purpose"
                .ColumnName = "PURPOSE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Purpose"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            ObjectSchema.Add(PurposePI)

            'PropertyInfo for Subsystem
            '--------------------------------------------------------------------------------------------
            Dim SubsystemPI As New Milerel.API.Core.StringValuePropertyInfo()
            ' Required code column with the smallest limit in the schema, 4 characters.
            With SubsystemPI
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 4
            End With
            ObjectSchema.Add(SubsystemPI)

            'PropertyInfo for AccountClassCode
            '--------------------------------------------------------------------------------------------
            Dim AccountClassCodePI As New Milerel.API.Core.CodePropertyInfo()
            ' Code property rather than a plain value: its values are looked up through
            ' AppCodeLookup. The two parameters pass Subsystem FGL and Type ACCOUNT_CLASS to that
            ' lookup, which narrows the codes to those pairs.
            With AccountClassCodePI
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "AccountClassCode"
                .ColumnName = "ACCOUNT_CLASS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Account Class Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FGL", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ACCOUNT_CLASS", False))
            End With
            ObjectSchema.Add(AccountClassCodePI)

            ' The schema is registered only after every property info has been added, so it enters
            ' the collection complete.
            Me.Schemas.Add(ObjectSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region "PropertyDescriptors"
        ''' <summary>
        ''' Shared entry point for data binding. It first resolves the item type through
        ''' [Global].App, which may be a derived type. If that type exposes a public static
        ''' PropertyDescriptors method, including one inherited through FlattenHierarchy, that
        ''' method's result is returned. Otherwise the descriptors come from
        ''' TypeDescriptor.GetProperties on the resolved type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            'determine the type...if it is a derived entity, then it is an "entity extended by customers"
            Dim customEntityType As Type = [Global].App.GetAPITypeForInterface(GetType(GLARPplAccountView))
            'then it is attempted that the business developer might have overridden the current method with the same name in that derived entity
            Dim overrideMethod As System.Reflection.MethodInfo = customEntityType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static _
                                                                                                                 Or System.Reflection.BindingFlags.Public _
                                                                                                                 Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When no such method exists on the resolved type, the standard component-model
            ' properties of that type are returned.
            If (overrideMethod Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(customEntityType)
            Else
                ' Invoke is called with no target and no arguments, so only a shared,
                ' parameterless method can be used; a method with parameters would raise
                ' TargetParameterCountException. The Object result is converted to
                ' PropertyDescriptorCollection on return.
                Return overrideMethod.Invoke(Nothing, Nothing)
            End If
        End Function
#End Region

    End Class

End Namespace
