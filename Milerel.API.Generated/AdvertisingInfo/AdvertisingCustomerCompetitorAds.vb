' Keeps a typed collection of competitor-ad records for advertising customers on top of the
' general BusinessObjectCollection base. InitializeClass names the collection and records the list
' and item types, both declared and as resolved by App.GetAPITypeForInterface. InitializeSchema
' maps each item property to a column of ADV_CUSTOMER_COMPETITOR_AD, with its key, length, range
' and default rules, and registers that map in Schemas. Find, FindAll and Fill(id) query through
' the base Expand and Filter members, while the typed Expand, Add and Remove wrappers log each
' call and forward it to the base.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS

Namespace AdvertisingInfo
''' <summary>
''' """Advertising Customer Competitor Ads"""
''' </summary>
<Serializable(), System.ComponentModel.Description("AdvertisingCustomerCompetitorAds"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
Public Class AdvertisingCustomerCompetitorAds
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance of this class, and each public member writes a debug
    ''' line to it on entry.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The constructors add no logic of their own and pass their arguments straight to the matching
    ''' base constructor.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.new(UserId, OrgId, OrgUnitId)
    End Sub
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.new(Name, ParentObject)
    End Sub
#If Not SILVERLIGHT Then
    ''' <summary>
    ''' Serialization constructor; the conditional compile leaves it out of Silverlight builds,
    ''' where this form of runtime serialization is not used.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End If

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name set before this point is kept; the class name is used only when Name is still
        ' empty.
        If Me.Name.Length = 0 Then Me.Name = "AdvertisingCustomerCompetitorAds"
        MilerelNamespace = Enumerations.NamespaceEnum.AdvertisingInfo

        ' _List and _Item hold the declared collection and item types, and _ListType and _ItemType
        ' hold whatever App.GetAPITypeForInterface maps each of them to.
        _List = GetType(AdvertisingCustomerCompetitorAds)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(AdvertisingCustomerCompetitorAd)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing; with Count = 3, indexes 0 to 2
    ''' return items while -1 or 3 return Nothing, so callers must check for Nothing.
    ''' </summary>
    Default ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingCustomerCompetitorAd
        Get
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' The null check runs before Expand, so a missing predicate fails at once. Each expanded
    ''' element is cast to the item type and tested in order, and the first match is returned, or
    ''' Nothing when none matches.
    ''' </summary>
    Public Function Find(ByVal [Match] As System.Predicate(Of AdvertisingCustomerCompetitorAd)) As AdvertisingCustomerCompetitorAd
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingCustomerCompetitorAd))")
        If [Match] Is Nothing Then Throw New ArgumentNullException("Match")
        Return Expand().Select(Of AdvertisingCustomerCompetitorAd)(Function(obj) CType(obj, AdvertisingCustomerCompetitorAd)).Where(Function(obj) [Match](obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like Find but gathers every match into a new List, which is empty when nothing
    ''' matches; adding or removing entries in that list leaves the collection unchanged.
    ''' </summary>
    Public Overloads Function FindAll(ByVal [Match] As System.Predicate(Of AdvertisingCustomerCompetitorAd)) As List(Of AdvertisingCustomerCompetitorAd)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingCustomerCompetitorAd))")
        If [Match] Is Nothing Then Throw New ArgumentNullException("Match")
        Return Expand().Select(Of AdvertisingCustomerCompetitorAd)(Function(obj) CType(obj, AdvertisingCustomerCompetitorAd)).Where(Function(obj) [Match](obj)).ToList
    End Function

    ''' <summary>
    ''' Shadows hides the base Expand so callers get this collection type back without casting; Find
    ''' and FindAll both iterate over the result of this overload.
    ''' </summary>
    Public Shadows Function Expand() As AdvertisingCustomerCompetitorAds
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' Passes the filter to the base Expand and returns the result as this collection type.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingCustomerCompetitorAds
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' Passes both the filter and the append flag to the base Expand unchanged; this wrapper only
    ''' adds logging and the typed return.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingCustomerCompetitorAds
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
    ''' <summary>
    ''' Loads records by primary key. Reset runs before Add, so the key is the only criterion set in
    ''' this method before the parameterless Fill runs the load.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal AdvertisingCustomerCompetitorAdId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal AdvertisingCustomerCompetitorAdId As Long)")
        Filter.Reset()
        Filter.Add("AdvertisingCustomerCompetitorAdId", AdvertisingCustomerCompetitorAdId)
        Fill()
    End Sub

    ''' <summary>
    ''' Reports the new item's index as Count - 1, the last position; with 2 items before the call
    ''' it returns 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As AdvertisingCustomerCompetitorAd) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingCustomerCompetitorAd)")
        MyBase.Add(Item)
        Return Me.Count() - 1
    End Function

    ''' <summary>
    ''' The base Add creates the new item and this overload only casts it to the item type, so
    ''' callers can set its properties directly.
    ''' </summary>
    Public Overridable Overloads Function Add() As AdvertisingCustomerCompetitorAd
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), AdvertisingCustomerCompetitorAd)
    End Function

    ''' <summary>
    ''' Forwards to the base Remove; this wrapper only narrows the parameter to the item type.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingCustomerCompetitorAd)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingCustomerCompetitorAd)")
        MyBase.Remove(Item)
    End Sub
    ''' <summary>
    ''' Builds one Schema per call and adds it to Schemas. Each optional argument overrides the
    ''' default name or caption only when it is not empty.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim oSchema As New Schema
        ' With strFullName omitted or "", the name falls back to _List.FullName, so
        ' InitializeClass must already have assigned _List before this runs.
        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            oSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Advertising Customer Competitor Ad"
        End If

        ' All property definitions below bind to this table, and UsePrimarySearchGroup is switched
        ' on for the schema.
        oSchema.TableName = "ADV_CUSTOMER_COMPETITOR_AD"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' The primary key is auto-numbered, required and read-only on update, and KeyPosition 1
        ' makes it the first and only key column in this schema. Because IsNumberGeneratedUpfront
        ' is False, no number is set on the client up front. Its range of ±999999999999999999 fits
        ' within Long.
        Dim AdvertisingCustomerCompetitorAdId = New LongValuePropertyInfo
        
        With AdvertisingCustomerCompetitorAdId
            .Name = "AdvertisingCustomerCompetitorAdId"
            .ColumnName = "ADV_CUSTOMER_COMPETITOR_AD_ID"
            .Type = GetType (Long)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Advertising Customer Competitor Ad Id"
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition  = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinValue = -999999999999999999
            .MaxValue = 999999999999999999
        End With
        oSchema.Add(AdvertisingCustomerCompetitorAdId)
        
        
        Dim MasterCustomerId = New StringValuePropertyInfo
        
        With MasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            ' The maximum length is not fixed here but read from the cached CUS/CUSTOMER_ID_LENGTH
            ' application parameter when the schema is built, using a new BusinessContext. CInt
            ' throws if that value is not numeric, and a later change to the parameter does not
            ' alter a schema already built.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(MasterCustomerId)
        
        
        ' The sub-customer number allows 0 to 999; unlike the key it is not marked required.
        Dim SubCustomerId = New IntegerValuePropertyInfo
        
        With SubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType (Integer)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinValue = 0
            .MaxValue = 999
        End With
        oSchema.Add(SubCustomerId)
        
        
        ' Required, read-only once saved and offered in advanced search; codes longer than 24
        ' characters are outside its allowed length.
        Dim CompetitorJournalCode = New StringValuePropertyInfo
        
        With CompetitorJournalCode
            .Name = "CompetitorJournalCode"
            .ColumnName = "COMPETETOR_JOURNAL_CODE"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Competitor Journal Code"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(CompetitorJournalCode)
        
        
        ' A date with no default, unlike AddedOn below.
        Dim JournalIssueDate = New DateValuePropertyInfo
        
        With JournalIssueDate
            .Name = "JournalIssueDate"
            .ColumnName = "JOURNAL_ISSUE_DATE"
            .Type = GetType (DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Journal Issue Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public 
        End With
        oSchema.Add(JournalIssueDate)
        
        
        ' The three free-text descriptions that follow each allow up to 8000 non-Unicode
        ' characters, while Comments is much shorter.
        Dim AdTypeSizeDescription = New StringValuePropertyInfo
        
        With AdTypeSizeDescription
            .Name = "AdTypeSizeDescription"
            .ColumnName = "AD_TYPE_SIZE_DESCR"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Type Size Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(AdTypeSizeDescription)
        
        
        Dim PremiumPositionDescription = New StringValuePropertyInfo
        
        With PremiumPositionDescription
            .Name = "PremiumPositionDescription"
            .ColumnName = "PREMIUM_POSITION_DESCR"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Premium Position Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(PremiumPositionDescription)
        
        
        Dim AdPage = New StringValuePropertyInfo
        
        With AdPage
            .Name = "AdPage"
            .ColumnName = "AD_PAGE"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Page"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(AdPage)
        
        
        ' Comments are capped at 100 characters, the short comment type named in TypeRef.
        Dim Comments = New StringValuePropertyInfo
        
        With Comments
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_SHORT"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 100
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(Comments)
        
        
        ' The user names for the audit fields are stored in ADDOPER and MODOPER, each up to 20
        ' characters.
        Dim AddedBy = New StringValuePropertyInfo
        
        With AddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(AddedBy)
        
        
        Dim AddedOn = New DateValuePropertyInfo
        
        With AddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType (DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            ' The default is evaluated when this line runs, taking only the date part of the
            ' server time; a server time of 14:37 yields midnight of that same day as the default.
            .DefaultValue = App.ServerDateTime.Date
        End With
        oSchema.Add(AddedOn)
        
        
        Dim ChangedBy = New StringValuePropertyInfo
        
        With ChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType (String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        oSchema.Add(ChangedBy)
        
        
        ' ChangedOn sets no default, so a change date comes only from values assigned elsewhere.
        Dim ChangedOn = New DateValuePropertyInfo
        
        With ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType (DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public 
        End With
        oSchema.Add(ChangedOn)
        
        
        ' The concurrency counter starts at 0 and is limited to 0 through 999999999999.
        Dim ConcurrencyId = New LongValuePropertyInfo
        
        With ConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType (Long)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public 
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        oSchema.Add(ConcurrencyId)
        
        
        ' The schema takes effect only once it is in Schemas; every property defined above is
        ' reachable only through this object.
        Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the item type used at run time and looks for a public static PropertyDescriptors
    ''' method on it, with FlattenHierarchy so that one inherited from a base type also counts. When
    ''' such a method exists it is invoked with no instance and no arguments and its result is
    ''' returned; otherwise the type's own properties are read through TypeDescriptor.GetProperties.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim bizType As Type = App.GetAPITypeForInterface(GetType(AdvertisingCustomerCompetitorAd))
        Dim method = bizType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(bizType)
        Else
            Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
