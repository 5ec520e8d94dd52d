' Provides a typed collection of application document business objects stored in the APP_DOCUMENT
' table, built on BusinessObjectCollection. The constructors only pass through to the base class,
' while InitializeClass records the list and item types and InitializeSchema describes the
' columns, the key and the document type code lookup. Find and FindAll first call Expand, then
' cast each element and apply the caller's predicate. Fill(DocumentFileName) resets the shared
' Filter and sets the key value before running the base Fill. The typed Add, Remove and Expand
' members wrap the base members and cast between BusinessObject and ApplicationDocument.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary>
    ''' Serializable goes with the SerializationInfo constructor below, and the Description and
    ''' bindable attributes are component-model metadata for data binding.
    ''' </summary>
    <Serializable(), _
    Description("ApplicationDocuments"), _
    Bindable(True), ListBindable(True)> _
    Public Class ApplicationDocuments
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single logger is created once for the class and shared by every instance.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            'Default constructor
            'nothing special - calls base class
        End Sub

        Public Sub New(ByVal UserId As String, _
                ByVal OrgId As String, _
                ByVal OrgUnitId As String)
            'nothing special - calls base class
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            'nothing special - calls base class
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: rebuilding the state from info is left entirely to the base
        ''' class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            'nothing special - calls base class
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' _List and _Item hold the declared types, and _ListType and _ItemType hold the
        ''' implementing types that App maps them to. InitializeSchema falls back to _List.FullName
        ''' when it gets no name, so _List must already be set whenever that fallback is used.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is assigned only when none was given, so a non-empty Name is kept.
            If Name.Length = 0 Then Name = "ApplicationDocuments"
            MilerelNamespace = NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationDocuments)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationDocument)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Object Model"
        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. For example, with Count = 3,
        ''' both index 3 and index -1 fail the test and give Nothing, while 0 to 2 return items.
        ''' </summary>
        Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationDocument
            Get
                If nIndex >= 0 And nIndex < Count Then
                    ' CType throws InvalidCastException if the stored element is not an
                    ' ApplicationDocument.
                    Return CType(MyBase.Item(nIndex), ApplicationDocument)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first matching item in order, or Nothing if none matches. A Nothing
        ''' predicate throws before Expand is called.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ApplicationDocument)) As ApplicationDocument
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationDocument))")
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over this instance's
            ' items as they stand.
            Dim items = Expand()
            ' The query is lazy, so FirstOrDefault stops at the first match and the predicate is
            ' not called on later items.
            Return items.Select(Function(obj) CType(obj, ApplicationDocument)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Returns a new list that is empty, not Nothing, when no item matches. The result holds
        ''' the matches in the order Expand returned them.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationDocument)) As List(Of ApplicationDocument)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationDocument))")
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' As in Find, the predicate is applied to the expanded collection.
            Dim items = Expand()
            Return items.Select(Function(obj) CType(obj, ApplicationDocument)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand so that callers get the typed collection. The cast throws
        ''' if the base returns a collection of another type.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationDocuments
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, ApplicationDocuments)
        End Function

        ''' <summary>
        ''' The filter is handed to the base Expand unchanged, and only the result is cast.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationDocuments
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ApplicationDocuments)
        End Function

        ''' <summary>
        ''' The append flag is passed through, and its meaning is defined by the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationDocuments
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ApplicationDocuments)
        End Function

        ''' <summary>
        ''' Fills by the primary search group
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal DocumentFileName As String)
            ' Filter.Reset runs first so that conditions from an earlier fill are not combined
            ' with this one. DocumentFileName is the property given KeyPosition 1 in the schema.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal DocumentFileName As String)")
            Filter.Reset()
            Filter.Add("DocumentFileName", DocumentFileName)
            ' The parameterless base Fill runs with the single DocumentFileName condition just
            ' set.
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index assumes the base Add appends at the end. For example, adding to a
        ''' collection of 2 items makes Count 3 and returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ApplicationDocument) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationDocument)")
            ' The item is widened to BusinessObject so that the base Add overload is called rather
            ' than this method.
            MyBase.Add(CType(Item, BusinessObject))
            Return Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new element, and the cast throws if it is not an
        ''' ApplicationDocument.
        ''' </summary>
        Public Overridable Shadows Function Add() As ApplicationDocument
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add, ApplicationDocument)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationDocument)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationDocument)")
            ' The item is widened to BusinessObject so that the base Remove overload is called.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

#End Region

#Region "Schema Initialization"
        ''' <summary>
        ''' The optional arguments override the schema name and item caption. Nothing or an empty
        ''' string falls back to _List.FullName and "Application Document". The method builds one
        ''' Schema and registers it in Schemas.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            'Setup class level properties
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Application Document"
            End If
            ' UsePrimarySearchGroup is the setting that the Fill(DocumentFileName) summary refers
            ' to.
            objSchema.TableName = "APP_DOCUMENT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            'Now add property information for each property
            Dim Property_ActiveFlag As New BooleanValuePropertyInfo()
            ' Each block maps a property Name to a ColumnName, and TypeRef names the column's data
            ' type. Here ActiveFlag is a Boolean stored in ACTIVE_FLAG with type YES_NO, and it is
            ' not marked required.
            With Property_ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(Property_ActiveFlag)
            Dim Property_AddedBy As New StringValuePropertyInfo()
            ' AddedBy is required and capped at 20 characters. AddedOn below has no IsRequired.
            With Property_AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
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
            objSchema.Add(Property_AddedBy)
            Dim Property_AddedOn As New DateValuePropertyInfo()
            With Property_AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(Property_AddedOn)
            Dim Property_ChangedBy As New StringValuePropertyInfo()
            ' ChangedBy shares AddedBy's USER_ID type and 20-character limit but is not marked
            ' required.
            With Property_ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(Property_ChangedBy)
            Dim Property_ChangedOn As New DateValuePropertyInfo()
            With Property_ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(Property_ChangedOn)
            Dim Property_CompanyNumber As New StringValuePropertyInfo()
            ' CompanyNumber is required and limited to 5 characters.
            With Property_CompanyNumber
                .Name = "CompanyNumber"
                .ColumnName = "COMPANY_NUMBER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Company"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMPANY_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5
            End With
            objSchema.Add(Property_CompanyNumber)
            Dim Property_ConcurrencyId As New LongValuePropertyInfo()
            ' ConcurrencyId is a Long bounded by MinValue 0 and MaxValue 999999999999 in the
            ' schema.
            With Property_ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(Property_ConcurrencyId)
            Dim Property_Description As New StringValuePropertyInfo()
            ' Description is required, with at most 50 characters.
            With Property_Description
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 50
            End With
            objSchema.Add(Property_Description)
            Dim Property_DocumentFileName As New StringValuePropertyInfo()
            ' DocumentFileName is the only property given a KeyPosition, so it alone forms the
            ' key. It is required, limited to 40 characters, and is the column that
            ' Fill(DocumentFileName) filters on.
            With Property_DocumentFileName
                .Name = "DocumentFileName"
                .ColumnName = "DOCUMENT_FILE_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Document File Name"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            objSchema.Add(Property_DocumentFileName)
            Dim Property_PersonalizationFlag As New BooleanValuePropertyInfo()
            ' PersonalizationFlag uses the same YES_NO Boolean mapping as ActiveFlag.
            With Property_PersonalizationFlag
                .Name = "PersonalizationFlag"
                .ColumnName = "PERSONALIZATION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Personalize"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(Property_PersonalizationFlag)
            Dim Property_DocumentTypeCode As New CodePropertyInfo()
            ' DocumentTypeCode is a Code property whose allowed values come from the AppCodeLookup
            ' data table. The two CodeParameters narrow the lookup to Subsystem APP and Type
            ' DOCUMENT_TYPE, and the block sets no IsNumberGeneratedUpfront.
            With Property_DocumentTypeCode
                .LookupType = LookupEnums.LookupConfigType.DataTable
                .LookupName = "AppCodeLookup"
                .Name = "DocumentTypeCode"
                .ColumnName = "DOCUMENT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Document Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DOCUMENT_TYPE", False))
            End With
            ' The schema is added to Schemas only after all its properties are attached.
            objSchema.Add(Property_DocumentTypeCode)
            'Add Schema to Schema colleciton
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

        ''' <summary>
        ''' Resolves the implementing type for ApplicationDocument and looks for a public static
        ''' PropertyDescriptors method on it, including inherited statics through FlattenHierarchy.
        ''' If one is found it is invoked with no instance and no arguments. Otherwise the
        ''' descriptors come from TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Shadows Shared Function PropertyDescriptors() As PropertyDescriptorCollection ' Return a PropertyDescriptors collection
            'FOR INTERNAL USE ONLY
            Dim Property_ActiveFlag As Reflection.MethodInfo
            Dim TempType As Type = App.GetAPITypeForInterface(GetType(ApplicationDocument))
            ' Property_ActiveFlag holds this MethodInfo, not a schema property. GetMethod by name
            ' alone throws AmbiguousMatchException if several matching overloads exist.
            Property_ActiveFlag = TempType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If Property_ActiveFlag Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(TempType)
            Else
                ' CType throws if the invoked method returns something other than a
                ' PropertyDescriptorCollection.
                Return CType(Property_ActiveFlag.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
