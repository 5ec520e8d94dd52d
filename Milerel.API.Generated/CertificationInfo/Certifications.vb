' Defines a typed collection of Certification records stored in the CRT_CERTIFICATION table, built
' on the core BusinessObjectCollection. InitializeClass records the list and item types and their
' mapped API types. InitializeSchema builds one schema that maps each property to its column, with
' OrganizationId, OrganizationUnitId and CertificationCode as key positions one to three, and it
' falls back to the list type's full name set by InitializeClass. Callers load rows through Fill,
' which puts those three key values on the filter. They query loaded rows through Find and
' FindAll, which both walk the result of Expand. The other members shadow base members to give
' Certification-typed signatures, log each call and pass it to the base class.
Imports Milerel.API.Core
Imports TIMSS.Components.DependencyInjection
Imports Milerel.Logging

Imports TIMSS.Enumerations

Namespace CertificationInfo
''' <summary>
''' Serializable goes with the SerializationInfo constructor below. The Description, Bindable and
''' ListBindable attributes describe the class to System.ComponentModel, so designers and binding
''' code can treat it as a bindable list named Certifications.
''' </summary>
<Serializable>
<System.ComponentModel.Description("Certifications")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class Certifications
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance. Most of the Debug entries written below are tagged
    ''' with the instance's BusinessContext; InitializeClass and InitializeSchema log without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    'Default Constructor 
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base
    ''' constructor; nothing here stores or checks them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the collection under a name and a parent business object; the base constructor
    ''' receives both unchanged.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor for the Serializable pattern; the base class restores state from
    ''' info and context.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the type metadata the base collection works with. _List and _Item hold the declared
    ''' list and item types, while _ListType and _ItemType hold whatever App.GetAPITypeForInterface
    ''' maps each of them to.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Name is replaced only when it is empty, so a non-empty name already on the instance is
        ' kept.
        If Name.Length = 0 Then Name = "Certifications"
        ' Tags the collection with the CertificationInfo namespace value, the same namespace the
        ' class is declared in.
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CertificationInfo
        ' _List must be set before InitializeSchema runs without a full name argument, because
        ' that method reads _List.FullName as its fallback schema name.
        _List = GetType(Certifications)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(Certification)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub


    'Item Property
    Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Certification
        Get
            ' Both bounds are checked and Nothing is returned instead of an exception. With Count
            ' 3, indexes 0 to 2 reach the base indexer while -1 or 3 give Nothing, so callers must
            ' test the result.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

    'Find Method
    Public Shadows Function Find(ByVal Match As Predicate(Of Certification)) As Certification
        ' A null predicate is rejected before any work, so Expand never runs for that call.
        ' FirstOrDefault stops at the first element Match accepts and returns Nothing when none
        ' does. The enumeration order of the expanded collection decides which of several matches
        ' comes back.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of Certification))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Expand here binds to the shadowed overload in this class, so every Find also writes the
        ' Expand debug entry before the query runs.
        Return (From obj In Expand() Where Match(obj) Select DirectCast(obj, Certification)).FirstOrDefault()
    End Function

    'FindAll Method
    Public Shadows Function FindAll(ByVal Match As Predicate(Of Certification)) As List(Of Certification)
        ' Uses the same null check and source as Find, but collects every matching element. With
        ' no match the result is an empty List rather than Nothing. The list is a new object, so
        ' adding to or removing from it does not change this collection's membership.
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of Certification))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        Return (From obj In Expand() Where Match(obj) Select DirectCast(obj, Certification)).ToList()
    End Function

    'Expand Method
    Public Shadows Function Expand() As Certifications
        ' Each Expand overload only logs and delegates. Shadowing lets the result be typed as
        ' Certifications instead of the base collection type.
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function
    ''' <summary>
    ''' newFilter is passed through unchanged; how it is applied is decided by the base overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As Certifications
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function
    ''' <summary>
    ''' Passes both the filter and the append switch to the base overload of the same shape, adding
    ''' only the log entry.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, append As Boolean) As Certifications
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function

    'Fill Method
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, OrganizationUnitId As String, CertificationCode As String)
        ' Loads by the three key properties. The filter is reset and given OrganizationId,
        ' OrganizationUnitId and CertificationCode, and only then is the parameterless Fill
        ' invoked, so those criteria are in place before it runs. The method is Overridable, so a
        ' subclass can build the criteria differently.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String)")
        Filter.Reset()
        ' The filter keys are the property Names declared in InitializeSchema, not their column
        ' names such as ORG_ID.
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("CertificationCode", CertificationCode)
        Fill()
    End Sub


    'Add Method
    Public Overridable Shadows Function Add(ByVal Item As Certification) As Integer
        ' Returns the new item's position as the count after adding minus one. For example, a
        ' collection of 4 that gains an item reports 4.
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.Certification)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Hands back the item the base Add produces, typed as Certification, so the caller can fill in
    ''' its properties.
    ''' </summary>
    Public Overridable Shadows Function Add() As Certification
        _logger.Debug(BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function

    'Remove Method
    Public Overridable Shadows Sub Remove(ByVal Item As Certification)
        ' Removal goes straight to the base collection; nothing here checks first that Item
        ' belongs to this collection.
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.Certification)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the one schema this collection registers. Each block sets a property's name, column,
    ''' .NET type, caption, storage type reference and limits, and then adds it to schemaDef in the
    ''' order shown. The finished schema goes into Schemas only at the end.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim schemaDef As New Milerel.API.Core.Schema
        ' String.IsNullOrEmpty treats Nothing and an empty string alike. The default parameter
        ' value and an explicit empty argument both fall back to _List.FullName, and the caption
        ' falls back to Certification.
        If Not String.IsNullOrEmpty(strFullName) Then schemaDef.Name = strFullName Else schemaDef.Name = _List.FullName
        If Not String.IsNullOrEmpty(strItemCaption) Then schemaDef.ItemCaption = strItemCaption Else schemaDef.ItemCaption = "Certification"
        ' The table name, UsePrimarySearchGroup and the Table object type are set once for the
        ' whole schema; the per-property settings follow.
        schemaDef.TableName = "CRT_CERTIFICATION"
        schemaDef.UsePrimarySearchGroup = True
        schemaDef.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
        ' KeyPosition 1 makes OrganizationId the first part of a three-part key with
        ' OrganizationUnitId and CertificationCode. It allows 0 to 8000 characters under the
        ' varchar type reference and carries the UpperCase capitalization rule.
        Dim propOrganizationId As New Milerel.API.Core.StringValuePropertyInfo()
        With propOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propOrganizationId)
        ' Second key part. Apart from its name, column, caption and KeyPosition 2, its settings
        ' match OrganizationId.
        Dim propOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo()
        With propOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propOrganizationUnitId)
        ' Third key part and the only property here marked IsRequired. The read-only restriction
        ' is set through IsReadOnly.OnUpdate, so it is tied to updates. It is also the only
        ' property flagged for advanced search. Its 24-character limit comes with the CODE_CODE
        ' type reference instead of varchar.
        Dim propCertificationCode As New Milerel.API.Core.StringValuePropertyInfo()
        With propCertificationCode
            .Name = "CertificationCode"
            .ColumnName = "CERTIFICATION_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Certification Code"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True

            .KeyPosition = 3
            .IsAvailableForAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propCertificationCode)
        ' Limited to 50 characters under MEDIUM_DESCRIPTION. It has no key position, so it is an
        ' ordinary value column.
        Dim propDescription As New Milerel.API.Core.StringValuePropertyInfo()
        With propDescription
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propDescription)
        ' Date properties use DateValuePropertyInfo and set no length or capitalization.
        ' EffectiveDate is the first of several plain datetime columns with no default value.
        Dim propEffectiveDate As New Milerel.API.Core.DateValuePropertyInfo()
        With propEffectiveDate
            .Name = "EffectiveDate"
            .ColumnName = "EFFECTIVE_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Effective Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schemaDef.Add(propEffectiveDate)
        ' The decimal bounds are eighteen nines either side of zero, so any value from
        ' -999999999999999999 to 999999999999999999 falls within the schema range.
        Dim propMinimumGpa As New Milerel.API.Core.DecimalValuePropertyInfo()
        With propMinimumGpa
            .Name = "MinimumGpa"
            .ColumnName = "MINIMUM_GPA"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Minimum Gpa"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999999999D
            .MaxValue = 999999999999999999D
        End With
        schemaDef.Add(propMinimumGpa)
        ' AddedBy and ChangedBy share the USER_ID type reference and a 20-character limit, and map
        ' to the ADDOPER and MODOPER columns.
        Dim propAddedBy As New Milerel.API.Core.StringValuePropertyInfo()
        With propAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propAddedBy)
        ' DefaultValue is read from App.ServerDateTime once, when this schema is built, and .Date
        ' drops the time part. A schema built at 15:40 stores midnight of that day as the default
        ' for as long as this schema object is used.
        Dim propAddedOn As New Milerel.API.Core.DateValuePropertyInfo()
        With propAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = App.ServerDateTime.Date

        End With
        schemaDef.Add(propAddedOn)
        Dim propChangedBy As New Milerel.API.Core.StringValuePropertyInfo()
        With propChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propChangedBy)
        ' ChangedOn gets no default value, unlike AddedOn.
        Dim propChangedOn As New Milerel.API.Core.DateValuePropertyInfo()
        With propChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schemaDef.Add(propChangedOn)
        ' A 64-bit property with default 0 and a range of 0 to 999999999999 (twelve nines), so a
        ' negative value falls outside the schema limits.
        Dim propConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo()
        With propConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schemaDef.Add(propConcurrencyId)
        ' Integer month counts use IntegerValuePropertyInfo with bounds of nine nines either way,
        ' -999999999 to 999999999, which fits inside Int32. ExpirationOptionMonths and GraceMonths
        ' repeat the same bounds.
        Dim propCompletionOptionMonths As New Milerel.API.Core.IntegerValuePropertyInfo()
        With propCompletionOptionMonths
            .Name = "CompletionOptionMonths"
            .ColumnName = "COMPLETION_OPTION_MONTHS"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Completion Option Months"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999
            .MaxValue = 999999999
        End With
        schemaDef.Add(propCompletionOptionMonths)
        Dim propExpirationOptionMonths As New Milerel.API.Core.IntegerValuePropertyInfo()
        With propExpirationOptionMonths
            .Name = "ExpirationOptionMonths"
            .ColumnName = "EXPIRATION_OPTION_MONTHS"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration Option Months"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999
            .MaxValue = 999999999
        End With
        schemaDef.Add(propExpirationOptionMonths)
        ' Stored as a string, not a date. It has the same 8000-character varchar limit and
        ' upper-case rule as the organization key fields.
        Dim propExpirationCutoffMonthDay As New Milerel.API.Core.StringValuePropertyInfo()
        With propExpirationCutoffMonthDay
            .Name = "ExpirationCutoffMonthDay"
            .ColumnName = "EXPIRATION_CUTOFF_MONTH_DAY"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration Cutoff Month Day"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propExpirationCutoffMonthDay)
        Dim propExpirationOptionDate As New Milerel.API.Core.DateValuePropertyInfo()
        With propExpirationOptionDate
            .Name = "ExpirationOptionDate"
            .ColumnName = "EXPIRATION_OPTION_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration Option Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schemaDef.Add(propExpirationOptionDate)

        ' Boolean flags use BooleanValuePropertyInfo with the YES_NO type reference. This flag and
        ' the next three set no DefaultValue, unlike AllowWebRegistrationFlag and MembersOnlyFlag,
        ' which default to False.
        Dim propCreateRecertProgramFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propCreateRecertProgramFlag
            .Name = "CreateRecertProgramFlag"
            .ColumnName = "CREATE_RECERT_PROGRAM_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Create Recert Program Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        schemaDef.Add(propCreateRecertProgramFlag)
        Dim propMarkCompletionManuallyFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propMarkCompletionManuallyFlag
            .Name = "MarkCompletionManuallyFlag"
            .ColumnName = "MARK_COMPLETION_MANUALLY_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Mark Completion Manually Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        schemaDef.Add(propMarkCompletionManuallyFlag)
        Dim propProductRequiredFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propProductRequiredFlag
            .Name = "ProductRequiredFlag"
            .ColumnName = "PRODUCT_REQUIRED_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Required Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        schemaDef.Add(propProductRequiredFlag)
        Dim propApplicationProcessFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propApplicationProcessFlag
            .Name = "ApplicationProcessFlag"
            .ColumnName = "APPLICATION_PROCESS_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Application Process Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        schemaDef.Add(propApplicationProcessFlag)
        ' Both product fields use the PRODUCT_CODE type reference with a 24-character limit, the
        ' same length as CertificationCode.
        Dim propRequiredParentProduct As New Milerel.API.Core.StringValuePropertyInfo()
        With propRequiredParentProduct
            .Name = "RequiredParentProduct"
            .ColumnName = "REQUIRED_PARENT_PRODUCT"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Required Parent Product"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propRequiredParentProduct)
        Dim propRequiredProductCode As New Milerel.API.Core.StringValuePropertyInfo()
        With propRequiredProductCode
            .Name = "RequiredProductCode"
            .ColumnName = "REQUIRED_PRODUCT_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Required Product Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propRequiredProductCode)
        Dim propGraceMonths As New Milerel.API.Core.IntegerValuePropertyInfo()
        With propGraceMonths
            .Name = "GraceMonths"
            .ColumnName = "GRACE_MONTHS"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Grace Months"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999
            .MaxValue = 999999999
        End With
        schemaDef.Add(propGraceMonths)
        ' A plain datetime with no default and no link in the schema to the month counts or
        ' GraceMonths above.
        Dim propEnrollmentExpirationDate As New Milerel.API.Core.DateValuePropertyInfo()
        With propEnrollmentExpirationDate
            .Name = "EnrollmentExpirationDate"
            .ColumnName = "ENROLLMENT_EXPIRATION_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Enrollment Expiration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schemaDef.Add(propEnrollmentExpirationDate)
        ' Sets no DefaultValue, like the first four flags.
        Dim propUpdateCredentialsFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propUpdateCredentialsFlag
            .Name = "UpdateCredentialsFlag"
            .ColumnName = "UPDATE_CREDENTIALS_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Update Credentials Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        schemaDef.Add(propUpdateCredentialsFlag)
        ' Defaults to False, and MembersOnlyFlag below does the same; these are the only two flags
        ' with a default.
        Dim propAllowWebRegistrationFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propAllowWebRegistrationFlag
            .Name = "AllowWebRegistrationFlag"
            .ColumnName = "ALLOW_WEB_REGISTRATION_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Allow Web Registration Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        schemaDef.Add(propAllowWebRegistrationFlag)
        Dim propMembersOnlyFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
        With propMembersOnlyFlag
            .Name = "MembersOnlyFlag"
            .ColumnName = "MEMBERS_ONLY_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Members Only Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        schemaDef.Add(propMembersOnlyFlag)
        ' The schema places no rule tying WebStartDate to WebEndDate. Each is an independent
        ' datetime with no default.
        Dim propWebStartDate As New Milerel.API.Core.DateValuePropertyInfo()
        With propWebStartDate
            .Name = "WebStartDate"
            .ColumnName = "WEB_START_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Web Start Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schemaDef.Add(propWebStartDate)
        Dim propWebEndDate As New Milerel.API.Core.DateValuePropertyInfo()
        With propWebEndDate
            .Name = "WebEndDate"
            .ColumnName = "WEB_END_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Web End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schemaDef.Add(propWebEndDate)
        ' File name fields allow up to 40 characters under the FILE_NAME type reference and carry
        ' the upper-case rule like the other string properties.
        Dim propSmallImageFile As New Milerel.API.Core.StringValuePropertyInfo()
        With propSmallImageFile
            .Name = "SmallImageFile"
            .ColumnName = "SMALL_IMAGE_FILE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Small Image File"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 40
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propSmallImageFile)
        Dim propLargeImageFile As New Milerel.API.Core.StringValuePropertyInfo()
        With propLargeImageFile
            .Name = "LargeImageFile"
            .ColumnName = "LARGE_IMAGE_FILE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Large Image File"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 40
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propLargeImageFile)
        ' Shares the 8000-character varchar limit of the organization fields. Like every
        ' StringValuePropertyInfo in this schema, it is set to UpperCase capitalization.
        Dim propWebText As New Milerel.API.Core.StringValuePropertyInfo()
        With propWebText
            .Name = "WebText"
            .ColumnName = "WEB_TEXT"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Web Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schemaDef.Add(propWebText)
        ' Code properties use CodePropertyInfo and PropertyTypeEnum.Code instead of Value, and
        ' each names a lookup. Here AppCodeLookup gets two fixed parameters, Subsystem CRT and
        ' Type CERTIFICATION_TYPE, each with False as the third CodeParameter argument. No length
        ' limit or capitalization is set on these properties.
        Dim propCertificationTypeCode As New Milerel.API.Core.CodePropertyInfo()
        With propCertificationTypeCode
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "CertificationTypeCode"
            .ColumnName = "CERTIFICATION_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Certification Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CERTIFICATION_TYPE", False))
        End With
        schemaDef.Add(propCertificationTypeCode)
        ' Uses Subsystem CUS rather than CRT, paired with Type CUSTOMER_TYPE.
        Dim propCustomerTypeCode As New Milerel.API.Core.CodePropertyInfo()
        With propCustomerTypeCode
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "CustomerTypeCode"
            .ColumnName = "CUSTOMER_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Customer Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CUSTOMER_TYPE", False))
        End With
        schemaDef.Add(propCustomerTypeCode)
        ' Uses Subsystem CUS with Type CREDENTIALS. ReplacesCredential further down uses the same
        ' Type under Subsystem CRT.
        Dim propCredential As New Milerel.API.Core.CodePropertyInfo()
        With propCredential
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "Credential"
            .ColumnName = "CREDENTIAL"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Credential"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CREDENTIALS", False))
        End With
        schemaDef.Add(propCredential)
        ' Category values come from AppCodeLookup with Type PROG_CATEGORY under Subsystem CRT.
        Dim propCategoryCode As New Milerel.API.Core.CodePropertyInfo()
        With propCategoryCode
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "CategoryCode"
            .ColumnName = "CATEGORY_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Category Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PROG_CATEGORY", False))
        End With
        schemaDef.Add(propCategoryCode)
        ' The completion and expiration options each get a code here (COMP_OPTIONS and
        ' EXPR_OPTIONS), alongside the month counts defined earlier as separate integer
        ' properties.
        Dim propCompletionOptionCode As New Milerel.API.Core.CodePropertyInfo()
        With propCompletionOptionCode
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "CompletionOptionCode"
            .ColumnName = "COMPLETION_OPTION_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Completion Option Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "COMP_OPTIONS", False))
        End With
        schemaDef.Add(propCompletionOptionCode)
        Dim propExpirationOptionCode As New Milerel.API.Core.CodePropertyInfo()
        With propExpirationOptionCode
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "ExpirationOptionCode"
            .ColumnName = "EXPIRATION_OPTION_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Expiration Option Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "EXPR_OPTIONS", False))
        End With
        schemaDef.Add(propExpirationOptionCode)
        ' The only code property whose TypeRef is varchar rather than CODE_CODE. Its lookup still
        ' takes Subsystem CRT and Type CRT_END_MASK.
        Dim propExpirationDateMask As New Milerel.API.Core.CodePropertyInfo()
        With propExpirationDateMask
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "ExpirationDateMask"
            .ColumnName = "EXPIRATION_DATE_MASK"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Expiration Date Mask"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CRT_END_MASK", False))

        End With
        schemaDef.Add(propExpirationDateMask)
        ' The only code property that uses CertificationCodeLookup. Its three parameters pass True
        ' as the third CodeParameter argument and give the key property names as both name and
        ' value, where every other lookup here passes False with literal values.
        Dim propRecertificationProgram As New Milerel.API.Core.CodePropertyInfo()
        With propRecertificationProgram
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "CertificationCodeLookup"
            .Name = "RecertificationProgram"
            .ColumnName = "RECERTIFICATION_PROGRAM"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Recertification Program"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("CertificationCode", "CertificationCode", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("OrganizationId", "OrganizationId", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))

        End With
        schemaDef.Add(propRecertificationProgram)
        Dim propReplacesCredential As New Milerel.API.Core.CodePropertyInfo()
        With propReplacesCredential
            .LookupType = LookupEnums.LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "ReplacesCredential"
            .ColumnName = "REPLACES_CREDENTIAL"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Replaces Credential"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CREDENTIALS", False))
        End With
        schemaDef.Add(propReplacesCredential)

        ' schemaDef is registered only after all its properties have been added. Each call of this
        ' method adds one more schema to Schemas.
        MyBase.Schemas.Add(schemaDef)

        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Shared helper that returns property descriptors for the mapped Certification type without
    ''' needing an instance. It maps the item type through App.GetAPITypeForInterface, then looks by
    ''' reflection for a public static PropertyDescriptors method; FlattenHierarchy lets a static
    ''' method inherited from a base type count. Without one, TypeDescriptor.GetProperties describes
    ''' the mapped type instead.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim apiType As Type = App.GetAPITypeForInterface(GetType(Certification))
        ' GetMethod with only a name throws AmbiguousMatchException if the mapped type exposes
        ' more than one public static overload by that name.
        Dim methodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If methodInfo Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
        Else
            ' The method is invoked with no target, because it is static, and with no arguments.
            ' Invoke returns Object, so the result is converted to PropertyDescriptorCollection on
            ' return.
            Return methodInfo.Invoke(Nothing, Nothing)
        End If

    End Function
End Class 'Certifications
End Namespace
