#Region "Imports Statements"

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

#End Region

Namespace ApplicationInfo
    <Serializable(),
     System.ComponentModel.Description("ApplicationStandardLetters"),
     System.ComponentModel.Bindable(True),
     System.ComponentModel.ListBindable(True)>
    Public Class ApplicationStandardLetters
        Inherits BusinessObjectCollection

#Region "SUB NEW"

        ''' <summary>
        ''' One logger is shared by every instance of this collection.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Milerel template generated code.
        ''' </summary>
        ''' <remarks>This constructor should not be used for XAF applications</remarks>
        Public Sub New()

            MyBase.New()
        End Sub

        ''' <summary>
        ''' Milerel template generated code.
        ''' </summary>
        ''' <param name="UserId"></param>
        ''' <param name="OrgId"></param>
        ''' <param name="OrgUnitId"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal UserId As String,
            ByVal OrgId As String,
            ByVal OrgUnitId As String)

            ' These three identifiers are handed to the base unchanged.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Milerel template generated code.
        ''' </summary>
        ''' <param name="Name">Relationship Name</param>
        ''' <param name="ParentObject">Object to add the collection to</param>
        ''' <remarks> </remarks>
        Public Sub New(ByVal Name As String,
            ByVal ParentObject As BusinessObject)

            ' The collection is created as the named relationship of ParentObject.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This constructor passes serialized state to the base. Runtime deserialization looks for
        ''' a constructor with exactly this signature.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                       ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "InitializeClass"

        ''' <summary>
        ''' Milerel template generated code.
        ''' Sets the namespaces for the collection object that inherits from a BusinessObjectCollection-derived class.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            'IMPORTANT:  Set the containing object instance name (plural) here
            'Our method is to set the plural name as the object name, singular name for child items
            If Name.Length = 0 Then Name = "ApplicationStandardLetters" 'plural name

            'Individual BusinessObject collections inherit the BusinessObject settings
            'The following are optional settings to change the default behavior inherited from the BusinessObject derived class
            MilerelNamespace = NamespaceEnum.Milerel

            ' InitializeSchema falls back to _List.FullName when no full name is passed, so _List
            ' has to be set before the schema is built.
            _List = GetType(ApplicationStandardLetters)
            ' _ListType and _ItemType come from the [Global].App lookup rather than being these
            ' types directly, so the concrete types used at run time may differ from the ones
            ' named in this file.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationStandardLetter)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            'NOTE:  Entity collection relationships are defined in the respective BO, not the collection.
            'This is because we need to be able to derive an object's default relationships from the schema

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Find"

        ''' <summary>
        ''' Milerel template generated code.
        ''' Returns the child BusinessObject at the given index, or Nothing if the index is out of range.
        ''' </summary>
        ''' <param name="nIndex">Index of the entry to be retrieved.</param>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationStandardLetter
            Get
                ' An out-of-range index returns Nothing instead of throwing, so callers must check
                ' for Nothing. With 3 items, indices 0 to 2 return letters, while -1 or 3 return
                ' Nothing.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationStandardLetter)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Milerel template generated code.
        ''' Returns a child BusinessObject in the collection whose property values match conditions defined by the supplied predicate method. The first instance found is returned.
        ''' </summary>
        ''' <param name="Match">Delegate method that defines the conditions of the element to search for. The matching element in the filtered list is passed as an argument. 
        ''' Enables programming languages to refer to a function without having to call it.</param>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of ApplicationStandardLetter)) As ApplicationStandardLetter
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationStandardLetter))")
            ' The Nothing check comes before Expand, so a missing predicate fails at once and does
            ' not trigger a load first.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim theList As ApplicationStandardLetters = Expand()
            ' The search runs over the list Expand returns, not only over items already held, so
            ' calling Find can load entities. The first match in list order wins, and Nothing is
            ' returned when no item matches.
            Return (From bo As BusinessObject In theList Select p = DirectCast(bo, ApplicationStandardLetter) Where Match(p)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Milerel template generated code.
        ''' Returns a list of all child BusinessObjects in the collection whose property values match conditions defined by the supplied predicate method.
        ''' If no elements are matched in the list, an empty list is returned.
        ''' </summary>
        ''' <param name="Match">Delegate method that defines the conditions of the element to search for. Satisfying BusinessObjects in the filtered list are passed as arguments.
        ''' Enables programming languages to refer to a function without having to call it.</param>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of ApplicationStandardLetter)) As List(Of ApplicationStandardLetter)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationStandardLetter))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim theList As ApplicationStandardLetters = Expand()
            ' ToList builds a new List, so adding to it or removing from it leaves this collection
            ' unchanged. When nothing matches, the result is an empty list, never Nothing.
            Return (From bo As BusinessObject In theList Select p = DirectCast(bo, ApplicationStandardLetter) Where Match(p)).ToList()
        End Function

#End Region

#Region "Expand"

        ''' <summary>
        ''' Milerel template generated code.
        ''' Populates the collection with existing entities.
        ''' </summary>
        Public Overloads Function Expand() As ApplicationStandardLetters
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast relies on the base Expand returning this collection type; any other type
            ' throws InvalidCastException.
            Return DirectCast(MyBase.Expand, ApplicationStandardLetters)
        End Function

        ''' <summary>
        ''' Milerel template generated code.
        ''' Populates the collection with existing entities.
        ''' </summary>
        ''' <param name="newFilter">Allows you to define a BusinessObject-specific search filter as a starting point for expanding the collection</param>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationStandardLetters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The same cast rule applies here; the filter is passed through unchanged.
            Return DirectCast(MyBase.Expand(newFilter), ApplicationStandardLetters)
        End Function

        ''' <summary>
        ''' Milerel template generated code.
        ''' Populates the collection with existing entities or adds to an existing collection.
        ''' </summary>
        ''' <param name="newFilter">Allows you to define a BusinessObject-specific search filter as a starting point for expanding the collection.</param>
        ''' <param name="append">A value of True indicates that expanded entities should be appended to the existing collection. A value of False indicates that a normal expansion should occur, where the existing list may be emptied.</param>
        Public Overloads Function Expand(ByVal newFilter As Filter,
                                         ByVal append As Boolean) As ApplicationStandardLetters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' With append False the existing list may be emptied before loading, so items added
            ' but not yet saved can be lost from the list.
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationStandardLetters)
        End Function

#End Region

#Region "Fill Collection Child Relationships"


#End Region

#Region "Fill Other Relationships"

        ''' <summary>
        ''' Milerel template generated code.
        ''' Builds the filter needed to populate the collection object with existing entities using a BusinessObject key.
        ''' </summary>
        ''' <param name="LetterId"></param>
        ''' <param name="OrganizationId"></param>
        ''' <param name="OrganizationUnitId"></param>
        Public Overridable Overloads Sub Fill(ByVal LetterId As String,
            ByVal OrganizationId As String,
            ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal LetterId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' The filter is reset first so that conditions left from an earlier fill are not
            ' combined with this key.
            Filter.Reset()
            'complex key - fill by primary key
            Filter.Add("LetterId", LetterId)
            ' The three filter terms are the composite key in schema order: LetterId is
            ' KeyPosition 1, OrganizationId 2 and OrganizationUnitId 3.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' The fill runs with only the key filter just built, so at most the letters matching
            ' all three values are loaded.
            Call Fill()
            Return
        End Sub

#End Region

#Region "Add"

        ''' <summary>
        ''' Milerel template generated code.
        ''' Adds an overloaded entity to the collection of Application Standard Letter child objects.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationStandardLetter) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationStandardLetter)")
            MyBase.Add(Item)
            ' The index is taken as Count - 1, which assumes the base Add appends at the end. For
            ' example, a collection that held 4 letters returns 4.
            Return Count - 1 'index position of entity in collection
        End Function

        ''' <summary>
        ''' Milerel template generated code.
        ''' Adds an Application Standard Letter entity to the collection of Application Standard Letter child objects.
        ''' </summary>
        Public Overridable Overloads Function Add() As ApplicationStandardLetter
            _logger.Debug(BusinessContext, "Executing Add()")
            ' DirectCast throws InvalidCastException if the base Add returns an object that is not
            ' an ApplicationStandardLetter.
            Return DirectCast(MyBase.Add(), ApplicationStandardLetter)
        End Function

#End Region

#Region "Remove"

        ''' <summary>
        ''' Milerel template generated code.
        ''' Remove the child object and removes the parent/child relationship.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationStandardLetter)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationStandardLetter)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "InitializeSchema"

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",
                                                 Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")
            Dim s As Schema = New Schema

            ' A Nothing or empty argument both fall back to the default, so passing "" is the same
            ' as omitting the argument.
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName 'plural name
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Application Standard Letter"
            End If

            ' Every property below maps to a column of this table.
            s.TableName = "APP_STANDARD_LETTER"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            'IBO_EXACT_TYPE.CP_BO.LOB code (BO Item Properties) for object type: Application Standard Letter 

            Dim ActiveFlag As New BooleanValuePropertyInfo

            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is Active?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' New letters start inactive until ActiveFlag is set to True.
                .DefaultValue = False
            End With
            s.Add(ActiveFlag)

            Dim AddedBy As New StringValuePropertyInfo

            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required and limited to 20 characters, the same limit as ChangedBy;
                ' ChangedBy itself is not required.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(AddedBy)

            Dim AddedOn As New DateValuePropertyInfo

            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(AddedOn)

            Dim ChangedBy As New StringValuePropertyInfo

            With ChangedBy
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
            s.Add(ChangedBy)

            Dim ChangedOn As New DateValuePropertyInfo

            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(ChangedOn)

            Dim ConcurrencyId As New LongValuePropertyInfo

            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID No"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' The range runs from 0 to 999,999,999,999, which is 12 digits. That exceeds
                ' Int32's maximum of 2,147,483,647, which is why the type is Int64.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(ConcurrencyId)

            Dim FileName As New StringValuePropertyInfo

            With FileName
                .Name = "FileName"
                .ColumnName = "FILE_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Name"
                .IsValueType = True
                ' FileName is required and capped at 40 characters.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            s.Add(FileName)

            Dim LetterDescription As New StringValuePropertyInfo

            With LetterDescription
                .Name = "LetterDescription"
                .ColumnName = "LETTER_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                ' Only LetterDescription, the three key columns, PersonalizedFlag and
                ' LetterTypeCode are offered for advanced search.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                ' LetterDescription allows up to 255 characters, the longest of the string columns
                ' here.
                .MaxLength = 255
            End With
            s.Add(LetterDescription)

            Dim LetterId As New StringValuePropertyInfo

            With LetterId
                .Name = "LetterId"
                .ColumnName = "LETTER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Letter ID"
                .IsValueType = True
                .IsRequired = True
                ' The three key columns can be set when a letter is inserted but not changed on
                ' update, because changing them would point the record at a different key.
                .IsReadOnly.OnUpdate = True
                ' LetterId is the first part of the composite key; Fill adds its filter terms in
                ' the same key order.
                .KeyPosition = 1
                ' LetterId is the only property given a PropertySequenceNumber.
                .PropertySequenceNumber = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' MinLength 0 places no lower bound on the length of the value; the upper bound is
                ' 24 characters.
                .MinLength = 0
                .MaxLength = 24
            End With
            s.Add(LetterId)

            Dim OrganizationId As New StringValuePropertyInfo

            With OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                ' OrganizationId is key part 2. It shares TypeRef "ORG" and the 8-character limit
                ' with OrganizationUnitId.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            s.Add(OrganizationId)

            Dim OrganizationUnitId As New StringValuePropertyInfo

            With OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            s.Add(OrganizationUnitId)

            Dim PersonalizedFlag As New BooleanValuePropertyInfo

            With PersonalizedFlag
                .Name = "PersonalizedFlag"
                .ColumnName = "PERSONALIZED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is Personalized?"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(PersonalizedFlag)

            Dim UpdateLastUsedAcsFlag As New BooleanValuePropertyInfo

            With UpdateLastUsedAcsFlag
                .Name = "UpdateLastUsedAcsFlag"
                .ColumnName = "UPDATE_LAST_USED_ACS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "UpdateLastUsedAcsFlag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(UpdateLastUsedAcsFlag)

            Dim LetterTypeCode As New CodePropertyInfo

            With LetterTypeCode
                ' LetterTypeCode looks up a code list, while Subsystem and ViewName look up
                ' tables.
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "LetterTypeCode"
                .ColumnName = "LETTER_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Letter Type"
                .IsValueType = True
                .IsRequired = True
                ' Letter type, subsystem and view name are also fixed after insert, alongside the
                ' key columns.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "LETTER_TYPE", False))
            End With
            s.Add(LetterTypeCode)

            Dim Subsystem As New CodePropertyInfo

            With Subsystem
                .LookupType = LookupEnums.LookupConfigType.Table
                .LookupName = "AppSubsystemLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = AccessModifiers.Public
                ' A new letter starts in subsystem "APP" unless another value is set.
                .DefaultValue = "APP"
            End With
            s.Add(Subsystem)

            Dim ViewName As New CodePropertyInfo

            With ViewName
                .LookupType = LookupEnums.LookupConfigType.Table
                .LookupName = "AppMetaViewListLookup"
                .Name = "ViewName"
                .ColumnName = "VIEW_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "View Name"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "TABLE_VIEW_NAME"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("APPLICATION", "MRM004", False))
            End With
            s.Add(ViewName)

            ' The schema is added to Schemas only once every property is in it. Each call builds a
            ' new Schema and adds another entry.
            Schemas.Add(s)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region "PropertyDescriptors"

        ''' <summary>
        ''' Milerel template generated code.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            'Overloads Function is Shared so we need to dig into Type and invoke to call the instance method
            'needed to support inheritance
            Dim pdcType = [Global].App.GetAPITypeForInterface(GetType(ApplicationStandardLetter))
            ' Static with FlattenHierarchy lets a public shared PropertyDescriptors declared on a
            ' base class of the resolved type be found; without FlattenHierarchy only one declared
            ' on that type itself would match. GetMethod by name alone throws if more than one
            ' public static overload of that name is visible.
            Dim mi As Reflection.MethodInfo = pdcType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static _
                                                                     Or Reflection.BindingFlags.Public _
                                                                     Or Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved type has no such method, the descriptors come from TypeDescriptor
            ' for that type instead.
            If mi Is Nothing Then
                'even though should not occur, if missing then just return typed for object
                Return System.ComponentModel.TypeDescriptor.GetProperties(pdcType)
            Else
                'new implementation, the create PropertyDescriptorCollections for each BO supporting inheritance
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class 'class ApplicationStandardLetters


End Namespace 'end namespace
