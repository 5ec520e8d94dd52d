' Holds a typed list of CustomerRelatedDocument business objects on top of
' BusinessObjectCollection, narrowing the base class's untyped indexer, Add, Remove and Expand
' results to the item type. InitializeClass records the list and item types and the types that
' [Global].App maps them to. InitializeSchema builds a Schema that ties each item property to a
' CUS_RELATED_DOC column, with its caption, limits and code lookups. Find and FindAll both call
' Expand first and then filter the returned items in memory. Fill(id) resets the collection's
' Filter and adds one key condition before calling the parameterless Fill.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below, and Bindable and
    ''' ListBindable mark the collection for list data binding.
    ''' </summary>
    <Serializable(),
     System.ComponentModel.Description("CustomerRelatedDocuments"),
     System.ComponentModel.Bindable(True),
     System.ComponentModel.ListBindable(True)>
    Public Class CustomerRelatedDocuments
        Inherits BusinessObjectCollection


        ''' <summary>
        ''' One logger is shared by all instances, and nearly every member writes a debug entry
        ''' through it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching base constructor; setup
        ''' specific to this list lives in the InitializeClass and InitializeSchema overrides.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A name given here survives InitializeClass, which only assigns the default name when
        ''' Name is empty, so New("Docs", parent) keeps "Docs".
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub


        ''' <summary>
        ''' Deserialization constructor required by the Serializable pattern; the base class
        ''' restores the state from info.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub


        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then Me.Name = "CustomerRelatedDocuments"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item keep the declared types, while _ListType and _ItemType keep whatever
            ' types [Global].App resolves for them. InitializeSchema falls back to _List.FullName,
            ' so it depends on _List being set here.
            Me._List = GetType(CustomerRelatedDocuments)
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(CustomerRelatedDocument)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub


        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. With Count 3, indexes 0 to 2
        ''' return items, while 3 or -1 return Nothing, so callers must check the result.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerRelatedDocument
            Get
                If ((nIndex >= 0) And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex), CustomerRelatedDocument)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' A Nothing predicate throws before any data is touched. Each expanded element is cast
        ''' with DirectCast, so an element of another type would raise InvalidCastException. The
        ''' result is the first match in list order, or Nothing when nothing matches.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of CustomerRelatedDocument)) As CustomerRelatedDocument
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerRelatedDocument))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over the items currently
            ' held in Me.
            Dim list As CustomerRelatedDocuments = Me.Expand
            Return list.Select(Of CustomerRelatedDocument)(Function(obj) DirectCast(obj, CustomerRelatedDocument)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Uses the same null check, Expand and cast as Find, but collects every match into a new
        ''' List. When nothing matches, the List is empty rather than Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerRelatedDocument)) As List(Of CustomerRelatedDocument)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerRelatedDocument))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            Dim list As CustomerRelatedDocuments = Me.Expand
            Return list.Select(Of CustomerRelatedDocument)(Function(obj) DirectCast(obj, CustomerRelatedDocument)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand so callers get the typed collection back; the DirectCast
        ''' throws if the base returns a different collection type.
        ''' </summary>
        Public Shadows Function Expand() As CustomerRelatedDocuments
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), CustomerRelatedDocuments)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerRelatedDocuments
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), CustomerRelatedDocuments)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged; only the return type differs from the base
        ''' overload.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerRelatedDocuments
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerRelatedDocuments)
        End Function


        ''' <summary>
        ''' The order of steps matters. Reset drops any earlier conditions so that only this key
        ''' limits the load, then the id is added as text (CStr turns 42 into "42"), and only then
        ''' does the parameterless Fill run against the filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerRelatedDocumentId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerRelatedDocumentId As Long)")
            Me.Filter.Reset()

            Me.Filter.Add("CustomerRelatedDocumentId", CStr(CustomerRelatedDocumentId))

            Me.Fill()
        End Sub


        ''' <summary>
        ''' The returned index is Count - 1 after the base Add, so adding to a list of two items
        ''' returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerRelatedDocument) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerRelatedDocument)")
            MyBase.Add(DirectCast(Item, BusinessObject))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base class creates the new element, and it is cast to the item type here.
        ''' </summary>
        Public Overridable Shadows Function Add() As CustomerRelatedDocument
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), CustomerRelatedDocument)
        End Function


        ''' <summary>
        ''' Widens the typed item to BusinessObject and lets the base class remove it.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerRelatedDocument)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerRelatedDocument)")
            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub


        ''' <summary>
        ''' A non-empty strFullName or strItemCaption overrides the schema name or item caption. An
        ''' empty string or Nothing falls back to _List.FullName and "Customer Related Document".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim s As New Schema()

            If (Not String.IsNullOrEmpty(strFullName)) Then
                s.Name = strFullName
            Else
                s.Name = Me._List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Customer Related Document"
            End If

            ' Every property below is mapped onto this table, and the schema is added to Schemas
            ' only after all of them are built.
            s.TableName = "CUS_RELATED_DOC"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim p As LongValuePropertyInfo
            p = New LongValuePropertyInfo()
            With p
                .Name = "CustomerRelatedDocumentId"
                .ColumnName = "CUS_RELATED_DOC_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Document ID"
                ' The key is auto-numbered and not generated upfront, holds KeyPosition 1, is
                ' read-only on update and is limited to the range 0 to 999999999999.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(p)

            Dim p1 As StringValuePropertyInfo
            p1 = New StringValuePropertyInfo()
            With p1
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The maximum length is read at schema-build time from the cached CUS /
                ' CUSTOMER_ID_LENGTH application parameter, using a fresh BusinessContext rather
                ' than this collection's context. CType throws if the cached value cannot convert
                ' to Integer.
                .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            s.Add(p1)

            Dim p2 As IntegerValuePropertyInfo
            p2 = New IntegerValuePropertyInfo()
            With p2
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Sub IDs are limited to 0 through 999.
                .MaxValue = 999
            End With
            s.Add(p2)

            Dim p3 As StringValuePropertyInfo
            p3 = New StringValuePropertyInfo()
            With p3
                .Name = "RelatedDocumentDescription"
                .ColumnName = "RELATED_DOC_DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Document Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 255
            End With
            s.Add(p3)

            Dim p4 As StringValuePropertyInfo
            p4 = New StringValuePropertyInfo()
            With p4
                .Name = "RelatedDocumentPath"
                .ColumnName = "RELATED_DOC_PATH"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Document Path"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The path, date and year properties use plain database type names as TypeRef,
                ' while the other properties use domain names such as LONG_DESCRIPTION.
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 255
            End With
            s.Add(p4)

            Dim p5 As DateValuePropertyInfo
            p5 = New DateValuePropertyInfo()
            With p5
                .Name = "RelatedDocumentDate"
                .ColumnName = "RELATED_DOC_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Document Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(p5)

            Dim p6 As IntegerValuePropertyInfo
            p6 = New IntegerValuePropertyInfo()
            With p6
                ' The year is optional, unlike the description, path and date, and is bounded to
                ' 1900 through 2100.
                .Name = "RelatedDocumentYear"
                .ColumnName = "RELATED_DOC_YEAR"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Document Year"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 1900
                .MaxValue = 2100
            End With
            s.Add(p6)

            Dim p7 As StringValuePropertyInfo
            p7 = New StringValuePropertyInfo()
            With p7
                ' Of the four audit properties (ADDOPER, ADDDATE, MODOPER, MODDATE), only AddedBy
                ' is marked required; both user columns allow 20 characters.
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(p7)

            Dim p8 As DateValuePropertyInfo
            p8 = New DateValuePropertyInfo()
            With p8
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(p8)

            Dim p9 As StringValuePropertyInfo
            p9 = New StringValuePropertyInfo()
            With p9
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(p9)

            Dim p10 As DateValuePropertyInfo
            p10 = New DateValuePropertyInfo()
            With p10
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(p10)

            Dim p11 As LongValuePropertyInfo
            p11 = New LongValuePropertyInfo()
            With p11
                ' ConcurrencyId is neither required nor read-only in this schema and has the same
                ' 0 to 999999999999 range as the key.
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(p11)

            Dim p12 As StringValuePropertyInfo
            p12 = New StringValuePropertyInfo()
            With p12
                ' The comments property maps to COMMENTS and shares the LONG_DESCRIPTION type and
                ' 255-character limit with the description, but it is optional.
                .Name = "RelatedDocumentComments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 255
            End With
            s.Add(p12)

            Dim p13 As CodePropertyInfo
            p13 = New CodePropertyInfo()
            With p13
                ' The document code is a required Code property whose lookup is fixed to the CUS
                ' subsystem and the CUSTOMER_DOCS type.
                .LookupType = LookupEnums.LookupConfigType.None
                .LookupName = "AppCodeLookup"
                .Name = "RelatedDocumentCode"
                .ColumnName = "RELATED_DOC_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Related Document"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_DOCS", False))
            End With
            s.Add(p13)

            Dim p14 As CodePropertyInfo
            p14 = New CodePropertyInfo()
            With p14
                .LookupType = LookupEnums.LookupConfigType.None
                .LookupName = "AppSubcodeLookup"
                .Name = "RelatedDocumentSubcode"
                .ColumnName = "RELATED_DOC_SUBCODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Sub-Document"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Unlike the fixed CUS and CUSTOMER_DOCS parameters, the Code parameter names
                ' another property of this schema, RelatedDocumentCode, and is flagged True, so
                ' the subcode lookup is keyed by the chosen document code. The subcode itself is
                ' optional.
                .Parameters.Add(New CodeParameter("Code", "RelatedDocumentCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_DOCS", False))
            End With
            s.Add(p14)

            Dim p15 As BooleanValuePropertyInfo
            p15 = New BooleanValuePropertyInfo()
            With p15
                ' IsFileUploadRequired is the only property here with no ColumnName set, and it
                ' defaults to False.
                .Name = "IsFileUploadRequired"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is File Upload Required"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(p15)
            ' All sixteen properties have been added to s by this point.
            Me.Schemas.Add(s)

            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Looks for a public static PropertyDescriptors method on the resolved item type, with
        ''' FlattenHierarchy so inherited static methods also match. If one is found, it is invoked
        ''' with no instance and no arguments. Otherwise the component model's descriptors for that
        ''' type are returned.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim itemType As System.Type = [Global].App.GetAPITypeForInterface(GetType(CustomerRelatedDocument))
            Dim method As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
            If method Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' The DirectCast throws if the item type's PropertyDescriptors method returns
                ' something other than a PropertyDescriptorCollection.
                Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
