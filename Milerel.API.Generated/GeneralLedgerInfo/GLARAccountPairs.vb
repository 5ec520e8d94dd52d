' A typed collection of GLARAccountPair business objects stored in the FGL_AR_ACCOUNT_PAIR table,
' built on BusinessObjectCollection. InitializeClass records the list and item types, and
' InitializeSchema reads _List when it names the schema, so InitializeClass must run first. Fill
' turns the five key values into filter entries and then calls the base Fill. Find and FindAll
' test each item of the collection that Expand returns. The Shadows wrappers hand back base
' results as this class's types, and Option Strict Off lets those conversions happen at run time.
Option Strict Off

Imports System
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports TIMSS

Namespace GeneralLedgerInfo

    ''' <summary>
    ''' The attributes let designers and data binding treat the class as a bindable list. The
    ''' Serializable attribute goes with the serialization constructor below.
    ''' </summary>
    <Serializable()>
    <Description("GLARAccountPairs")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class GLARAccountPairs
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' The logger is shared by all instances and records entry and exit of the methods for
        ''' tracing.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit through to the base collection
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        ''' Creates the collection under a named parent business object. InitializeClass below
        ''' replaces the name only when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' This is the standard constructor that .NET serialization calls to rebuild a serialized
        ''' collection. All restoring is left to the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                       ByVal context As Global.System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub

#End Region

#Region "Protected Methods"

        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' A name that is already set is kept. The default is used only when the name is empty.
            If Me.Name.Length = 0 Then Me.Name = "GLARAccountPairs"

            Me.MilerelNamespace = Enumerations.NamespaceEnum.GeneralLedgerInfo

            ' _List holds the collection type and _ListType holds whatever type
            ' App.GetAPITypeForInterface maps it to. InitializeSchema later uses _List.FullName as
            ' the default schema name.
            _List = GetType(GLARAccountPairs)
            _ListType = App.GetAPITypeForInterface(_List)

            ' The item type is resolved the same way, and _Item and _ItemType are kept as a pair
            ' next to the list types.
            _Item = GetType(GLARAccountPair)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

#Region "Public Properties"

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As GLARAccountPair
            Get
                ' An out-of-range index returns Nothing instead of throwing. With Count = 3,
                ' indexes 0 to 2 return items, while 3 or -1 return Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), GLARAccountPair)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Returns the first item of Expand() for which Match is True, or Nothing when no item
        ''' matches. The search runs over the expanded collection, not only over the items already
        ''' held.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of GLARAccountPair)) As GLARAccountPair

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLARAccountPair))")

            ' The null check comes before Expand, so a missing predicate fails before any
            ' expansion work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Return Expand().Cast(Of GLARAccountPair)().Where(Function(obj) (Match(obj))).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Like Find, but it collects every match into a new List. The list is empty when nothing
        ''' matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of GLARAccountPair)) As List(Of GLARAccountPair)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLARAccountPair))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Return Expand().Cast(Of GLARAccountPair)().Where(Function(obj) (Match(obj))).ToList()

        End Function

        ''' <summary>
        ''' Shadows the base Expand so callers get a GLARAccountPairs. If the base returns another
        ''' collection type, the implicit conversion fails at run time with InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As GLARAccountPairs

            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Return MyBase.Expand()

        End Function

        ''' <summary>
        ''' Passes the filter through to the base Expand and returns the result typed as this
        ''' collection.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As GLARAccountPairs

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return MyBase.Expand(newFilter)

        End Function

        ''' <summary>
        ''' The append flag is passed to the base unchanged. How existing items are treated is left
        ''' to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLARAccountPairs

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return MyBase.Expand(newFilter, append)

        End Function

        ''' <summary>
        ''' Loads the rows that match one full key. The five arguments match KeyPosition 1 to 5 in
        ''' InitializeSchema: organization, organization unit, subsystem, AR account and prepayment
        ''' account.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String, ByVal ARAccount As String, ByVal PPLAccount As String)

            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String," & _
                                                                     "ByVal OrganizationUnitId As String," & _
                                                                     "ByVal Subsystem As String," & _
                                                                     "ByVal ARAccount As String," & _
                                                                     "ByVal PPLAccount As String)")

            ' Clears any earlier criteria first, so that criteria from a previous Fill are not
            ' mixed with the new key values.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("Subsystem", Subsystem)
            Filter.Add("ARAccount", ARAccount)
            Filter.Add("PPLAccount", PPLAccount)

            ' The parameterless Fill then loads using the filter built just above.
            Fill()

        End Sub

        ''' <summary>
        ''' The base Add is reached through a cast to BusinessObject. The returned index is Count -
        ''' 1 taken after the add, so with two items already held it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As GeneralLedgerInfo.GLARAccountPair) As Integer

            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLARAccountPair)")

            MyBase.Add(CType(Item, BusinessObject))

            Return Me.Count - 1

        End Function

        Public Overridable Overloads Function Add() As GeneralLedgerInfo.GLARAccountPair

            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The new item comes from the base Add and is converted to GLARAccountPair on return.
            Return MyBase.Add()

        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As GeneralLedgerInfo.GLARAccountPair)

            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLARAccountPair)")

            ' The cast to BusinessObject selects the base Remove overload instead of calling this
            ' one again.
            MyBase.Remove(CType(Item, BusinessObject))

        End Sub

#End Region

#Region "Schema"
        ''' <summary>
        ''' Builds the single schema for this collection and adds it to Schemas. A non-empty
        ''' strFullName or strItemCaption overrides the defaults. An empty or missing name falls
        ''' back to _List.FullName, which InitializeClass must already have set.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim schemaGLARAccountPair As New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                schemaGLARAccountPair.Name = strFullName
            Else
                schemaGLARAccountPair.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schemaGLARAccountPair.ItemCaption = strItemCaption
            Else
                schemaGLARAccountPair.ItemCaption = "GL AR Account Pair"
            End If
            ' Maps the schema to a database table, not to another database object type, and turns
            ' on the primary search group.
            schemaGLARAccountPair.TableName = "FGL_AR_ACCOUNT_PAIR"
            schemaGLARAccountPair.UsePrimarySearchGroup = True
            schemaGLARAccountPair.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' AddedBy and ChangedBy hold user IDs of at most 20 characters. Only AddedBy is
            ' required.
            Dim propAddedBy As New StringValuePropertyInfo With
            {
                .Name = "AddedBy", .ColumnName = "ADDOPER", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Added by", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = Enumerations.AccessModifiers.Public, .MaxLength = 20
            }
            schemaGLARAccountPair.Add(propAddedBy)

            Dim propAddedOn As New DateValuePropertyInfo With
            {
                .Name = "AddedOn", .ColumnName = "ADDDATE", .Type = GetType(System.DateTime), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Added on", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = Enumerations.AccessModifiers.Public
            }
            schemaGLARAccountPair.Add(propAddedOn)

            ' AR_ACCOUNT is key part 4. Unlike the organization fields, it sets no MaxLength here.
            Dim propARAccount As New StringValuePropertyInfo With
            {
                .Name = "ARAccount", .ColumnName = "AR_ACCOUNT", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "AR Account", .IsValueType = True, .IsRequired = True, .KeyPosition = 4, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ACCOUNT_NO", .AccessModifier = Enumerations.AccessModifiers.Public
            }
            schemaGLARAccountPair.Add(propARAccount)

            Dim propChangedBy As New StringValuePropertyInfo With
            {
                .Name = "ChangedBy", .ColumnName = "MODOPER", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Modified by", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = Enumerations.AccessModifiers.Public, .MaxLength = 20
            }
            schemaGLARAccountPair.Add(propChangedBy)

            Dim propChangedOn As New DateValuePropertyInfo With
            {
                .Name = "ChangedOn", .ColumnName = "MODDATE", .Type = GetType(System.DateTime), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Modified on", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = Enumerations.AccessModifiers.Public
            }
            schemaGLARAccountPair.Add(propChangedOn)

            ' The concurrency column is a 64-bit value limited to the range 0 through 999999999999
            ' (twelve nines).
            Dim propConcurrencyId As New LongValuePropertyInfo With
            {
                .Name = "ConcurrencyId", .ColumnName = "CONCURRENCY_ID", .Type = GetType(System.Int64), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Concurrency ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = Enumerations.AccessModifiers.Public, .MinValue = 0L, .MaxValue = 999999999999L
            }
            schemaGLARAccountPair.Add(propConcurrencyId)

            ' ORG_ID is key part 1 and is limited to 8 characters. Fill sets it first.
            Dim propOrganizationId As New StringValuePropertyInfo With
            {
                .Name = "OrganizationId", .ColumnName = "ORG_ID", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Organization", .IsValueType = True, .IsRequired = True, .KeyPosition = 1, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORG", .AccessModifier = Enumerations.AccessModifiers.Public, .MaxLength = 8
            }
            schemaGLARAccountPair.Add(propOrganizationId)

            ' ORG_UNIT_ID is key part 2, and it is the only property here marked as available for
            ' advanced search.
            Dim propOrganizationUnitId As New StringValuePropertyInfo With
            {
                .Name = "OrganizationUnitId", .ColumnName = "ORG_UNIT_ID", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Org Unit", .IsValueType = True, .IsRequired = True, .KeyPosition = 2, .IsAvailableforAdvancedSearch = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORG", .AccessModifier = Enumerations.AccessModifiers.Public, .MaxLength = 8
            }
            schemaGLARAccountPair.Add(propOrganizationUnitId)

            ' PPL_ACCOUNT, captioned Prepayment Account, is key part 5 and the last value that
            ' Fill adds to the filter.
            Dim propPPLAccount As New StringValuePropertyInfo With
            {
                .Name = "PPLAccount", .ColumnName = "PPL_ACCOUNT", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Prepayment Account", .IsValueType = True, .IsRequired = True, .KeyPosition = 5, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ACCOUNT_NO", .AccessModifier = Enumerations.AccessModifiers.Public
            }
            schemaGLARAccountPair.Add(propPPLAccount)

            Dim propPurpose As New StringValuePropertyInfo With
            {
                .Name = "Purpose", .ColumnName = "PURPOSE", .Type = GetType(System.String), .PropertyType = Enumerations.PropertyTypeEnum.Value, .Caption = "Purpose", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COMMENTS_SHORT", .AccessModifier = Enumerations.AccessModifiers.Public, .MaxLength = 100
            }
            schemaGLARAccountPair.Add(propPurpose)

            ' CompanyNumber is a required code value checked against the FglCompanyLookup app
            ' lookup. It is not part of the key.
            Dim propCompanyNumber As New CodePropertyInfo With
            {
                .LookupType = LookupEnums.LookupConfigType.AppLookup,
                .LookupName = "FglCompanyLookup",
                .Name = "CompanyNumber",
                .ColumnName = "COMPANY_NUMBER",
                .Type = GetType(System.String),
                .PropertyType = Enumerations.PropertyTypeEnum.Code,
                .Caption = "Company",
                .IsValueType = True,
                .IsRequired = True,
                .Unicode = False,
                .TypeRef = "COMPANY_NUMBER",
                .AccessModifier = Enumerations.AccessModifiers.Public
            }
            ' The lookup's ORG_ID parameter is tied to the OrganizationId property, so the company
            ' choices depend on the row's organization.
            propCompanyNumber.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            schemaGLARAccountPair.Add(propCompanyNumber)

            ' Subsystem is key part 3 and is validated through the AppSubsystemProductLookup app
            ' lookup.
            Dim propSubsystem As New CodePropertyInfo With
            {
                .LookupType = LookupEnums.LookupConfigType.AppLookup,
                .LookupName = "AppSubsystemProductLookup",
                .Name = "Subsystem",
                .ColumnName = "SUBSYSTEM",
                .Type = GetType(System.String),
                .PropertyType = Enumerations.PropertyTypeEnum.Code,
                .Caption = "Subsystem",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 3,
                .Unicode = False,
                .TypeRef = "SUBSYSTEM_CODE",
                .AccessModifier = Enumerations.AccessModifiers.Public
            }
            ' Subsystem is marked read-only on update, so it can be set only when a row is
            ' created. No other key property here carries this flag.
            propSubsystem.IsReadOnly.OnUpdate = True
            ' PRODUCT_FLAG is given the literal "Y" instead of a property name. Its third argument
            ' is False, where the ORG_ID parameter uses True.
            propSubsystem.Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
            schemaGLARAccountPair.Add(propSubsystem)

            Me.Schemas.Add(schemaGLARAccountPair)

            _logger.Debug("Exiting InitializeSchema")

        End Sub
#End Region

#Region "Static methods - For WCF"
        ''' <summary>
        ''' Gives callers the item type's property descriptors without needing an instance. The
        ''' method is resolved on the mapped API type, not on GLARAccountPair itself.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection

            ' Get the API type of GLARAccountPair
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(GLARAccountPair))

            ' Call the Property Descriptors routine.  Look up the method on the API type and call it with a null object
            Dim method = apiType.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the API type exposes no public static PropertyDescriptors method, including
            ' inherited ones found through FlattenHierarchy, the descriptors come from
            ' TypeDescriptor instead.
            If method Is Nothing Then
                Return Global.System.ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' The method is static, so it is invoked with no target and no arguments.
                ' DirectCast throws if it returns anything other than a
                ' PropertyDescriptorCollection.
                Return DirectCast(method.Invoke(Nothing, Nothing), Global.System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function

#End Region

    End Class

End Namespace
