' Keeps a typed collection of customer social score records on top of BusinessObjectCollection and
' describes how they map to the CUS_SOCIAL_SCORE table. InitializeClass records the collection and
' item types and resolves their concrete API types through App. InitializeSchema then builds the
' column metadata and registers it in Schemas. Most other members log a Debug entry, call the
' matching base member and cast the result back to CustomerSocialScores or CustomerSocialScore, so
' callers do not need casts. Find and FindAll call Expand first and filter what it returns with
' LINQ. Fill by id resets the filter before handing off to the parameterless Fill.
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace CustomerInfo

''' <summary>
''' Serializable and the binding attributes let the collection be serialized and bound as a list,
''' and the serialization constructor below pairs with Serializable.
''' </summary>
<Serializable(), _
 Description("CustomerSocialScores"), _
 Bindable(True), _
 ListBindable(True)> _
Public Class CustomerSocialScores
  Inherits BusinessObjectCollection

#Region " Class Members "

  ''' <summary>
  ''' One logger is shared by all instances, and every wrapper below logs before it delegates, so
  ''' turning on debug logging traces each call through this collection.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Each constructor only forwards to the matching base constructor. The setup for this type lives
  ''' in the InitializeClass and InitializeSchema overrides rather than here.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub

  Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub

  ''' <summary>
  ''' Used when the collection is rebuilt from serialized data. It passes the info and context
  ''' straight to the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
  End Sub

#End Region

#Region " Initialization "

  ''' <summary>
  ''' Sets the default name only when the current name is empty, so a name that was already assigned
  ''' is kept.
  ''' </summary>
  Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")

    If Me.Name.Length = 0 Then Me.Name = "CustomerSocialScores"
    MyBase.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo

    ' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever
    ' App.GetAPITypeForInterface returns for them. InitializeSchema reads _List.FullName when no
    ' schema name is passed, so _List must be set before that happens.
    _List = GetType(CustomerSocialScores)
    _ListType = App.GetAPITypeForInterface(_List)
    _Item = GetType(CustomerSocialScore)
    _ItemType = App.GetAPITypeForInterface(_Item)

    _logger.Debug("Exiting InitializeClass()")
  End Sub

#End Region

#Region " Strongly Typed Item and Item by numeric index "
  ''' <summary>
  ''' Retrieve the item at the specified numeric index value.
  ''' </summary>
  ''' <remarks>The index value must be greater than or equal to 0 and less than the value retrieved from the Count property.</remarks>
  Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerSocialScore
    Get
      ' Out-of-range indexes return Nothing instead of throwing, and that includes negative ones
      ' and any index on an empty collection. For example, with Count 3, index 3 returns Nothing
      ' and index 2 returns the last item, so callers must check the result.
      If nIndex >= 0 And nIndex < Me.Count Then
        Return CType(MyBase.Item(nIndex), CustomerSocialScore)
      Else
        Return Nothing
      End If
    End Get
  End Property

#End Region

#Region " Find and Find All "
  ''' <summary>
  ''' Find a single object within the current collection based on the specified predicate.
  ''' </summary>
  ''' <remarks>The first CustomerSocialScore object that satifies the callback specified by argument Match will be returned.</remarks>
  Public Function Find(ByVal Match As Predicate(Of CustomerSocialScore)) As CustomerSocialScore
    ' The predicate runs over the collection that Expand returns, not over Me directly. Each
    ' element is cast to CustomerSocialScore before matching, so an element of another type would
    ' raise InvalidCastException. The first match is returned, or Nothing when none matches.
    _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerSocialScore))")
    ' A null predicate is rejected up front. Without this check the lambda would fail with
    ' NullReferenceException on the first element, and would not fail at all on an empty
    ' collection.
    If Match Is Nothing Then Throw New ArgumentNullException("Match")

    Dim Temp As CustomerSocialScores = Me.Expand
    Return Temp.Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, CustomerSocialScore)).Where(Function(obj) Match(obj)).FirstOrDefault
  End Function
  ''' <summary>
  ''' Find a group of objects within the current collection based on the specified predicate.
  ''' </summary>
  Public Function FindAll(ByVal Match As Predicate(Of CustomerSocialScore)) As List(Of CustomerSocialScore)
    _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSocialScore))")
    If Match Is Nothing Then Throw New ArgumentNullException("Match")

    Dim Temp As CustomerSocialScores = Me.Expand
    ' Same pipeline as Find, but every match goes into a new List. An empty collection or no
    ' matches gives an empty list, never Nothing.
    Return Temp.Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, CustomerSocialScore)).Where(Function(obj) Match(obj)).ToList
  End Function
#End Region

#Region " Expand "
  ''' <summary>
  ''' The three Expand overloads shadow the base versions only to cast the base result to
  ''' CustomerSocialScores. The cast throws if the base returns a collection of another type.
  ''' </summary>
  Public Shadows Function Expand() As CustomerSocialScores
    _logger.Debug(Me.BusinessContext, "Executing Expand()")
    Expand = CType(MyBase.Expand(), CustomerSocialScores)
  End Function

  Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerSocialScores
    _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
    Expand = CType(MyBase.Expand(newFilter), CustomerSocialScores)
  End Function

  ''' <summary>
  ''' append is passed through unchanged, so its effect on items already present is decided entirely
  ''' by the base Expand.
  ''' </summary>
  Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerSocialScores
    _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Expand = CType(MyBase.Expand(newFilter, append), CustomerSocialScores)
  End Function
#End Region

#Region " Fill "

  ''' <summary>
  ''' Loads by key. The filter is cleared first so conditions left from an earlier fill do not
  ''' narrow the result, then the id is added as a string condition before the base Fill runs. For
  ''' example, Fill(42) leaves the filter with the single entry CustomerSocialScoreId = "42".
  ''' </summary>
  Public Overridable Overloads Sub Fill(ByVal CustomerSocialScoreId As Long)
    _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerSocialScoreId As Long)")
    Me.Filter.Reset()
    Me.Filter.Add("CustomerSocialScoreId", CStr(CustomerSocialScoreId))
    Fill()
  End Sub

#End Region

#Region " Add and Remove "

  ''' <summary>
  ''' The returned index is Count - 1, read after the base Add, which is the last position. For
  ''' example, with two items already present it returns 2, and on an empty collection it returns 0.
  ''' </summary>
  Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerSocialScore) As Integer
    _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSocialScore)")
    MyBase.Add(Item)
    Return Me.Count - 1
  End Function

  ''' <summary>
  ''' The base creates the new item, and this overload only casts it to CustomerSocialScore.
  ''' </summary>
  Public Overridable Shadows Function Add() As CustomerSocialScore
    _logger.Debug(Me.BusinessContext, "Executing Add()")
    Return CType(MyBase.Add(), CustomerSocialScore)
  End Function

  ''' <summary>
  ''' Narrows the base Remove to the item type; removal itself is left to the base.
  ''' </summary>
  Public Overridable Shadows Sub Remove(ByVal Item As CustomerInfo.CustomerSocialScore)
    _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSocialScore)")
    MyBase.Remove(Item)
  End Sub

#End Region

#Region " Schema "

  ''' <summary>
  ''' Builds one Schema for the CUS_SOCIAL_SCORE table. An empty or Nothing strFullName falls back
  ''' to _List.FullName, and an empty or Nothing strItemCaption falls back to the fixed caption.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")

    Dim schema As New Schema
    If Not String.IsNullOrEmpty(strFullName) Then
      schema.Name = strFullName
    Else
      schema.Name = _List.FullName
    End If
    If Not String.IsNullOrEmpty(strItemCaption) Then
      schema.ItemCaption = strItemCaption
    Else
      schema.ItemCaption = "Customer Social Score"
    End If
    schema.TableName = "CUS_SOCIAL_SCORE"
    schema.UsePrimarySearchGroup = True
    schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

    '  Property Definitions
    Dim propCustomerSocialScoreId As New LongValuePropertyInfo
    ' The key column. KeyPosition 1 makes it the first key part, it is auto-numbered with the
    ' number generated up front, and its range is 0 through 999999999999.
    With propCustomerSocialScoreId
      .Name = "CustomerSocialScoreId"
      .ColumnName = "CUS_SOCIAL_SCORE_ID"
      .Type = GetType(Long)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Customer Social Score Id"
      .IsAutoNumbered = True
      .IsValueType = True
      .IsRequired = True
      .KeyPosition = 1
      .IsNumberGeneratedUpfront = True
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    schema.Add(propCustomerSocialScoreId)

    Dim propMasterCustomerId As New StringValuePropertyInfo
    With propMasterCustomerId
      .Name = "MasterCustomerId"
      .ColumnName = "MASTER_CUSTOMER_ID"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Master Customer Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CUSTOMER_ID"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      ' The maximum length comes from the cached CUS application parameter CUSTOMER_ID_LENGTH,
      ' read with a new BusinessContext each time the schema is built. CInt throws if the stored
      ' value cannot be converted, and that stops schema setup.
      .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
      .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
    End With
    schema.Add(propMasterCustomerId)

    ' Both customer id parts are required, and the sub id is limited to 0 through 999.
    Dim propSubCustomerId As New IntegerValuePropertyInfo
    With propSubCustomerId
      .Name = "SubCustomerId"
      .ColumnName = "SUB_CUSTOMER_ID"
      .Type = GetType(Integer)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Sub Customer Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999
    End With
    schema.Add(propSubCustomerId)

    Dim propSocialScoreDescription As New StringValuePropertyInfo
    With propSocialScoreDescription
      .Name = "SocialScoreDescription"
      .ColumnName = "SOCIAL_SCORE_DESCR"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Social Score Description"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "LONG_DESCRIPTION"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      ' The description is optional, unlike the id columns above, and is capped at 255 characters.
      .MaxLength = 255
    End With
    schema.Add(propSocialScoreDescription)

    Dim propSocialScore As New DecimalValuePropertyInfo
    With propSocialScore
      .Name = "SocialScore"
      .ColumnName = "SOCIAL_SCORE"
      .Type = GetType(Decimal)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Community Score"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "decimal"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      ' Required decimal that defaults to 0 and is bounded to plus or minus 99999.99. For example,
      ' 99999.99 is accepted while 100000 and -100000.5 fall outside the range.
      .DefaultValue = 0
      .MinValue = -99999.99D
      .MaxValue = 99999.99D
    End With
    schema.Add(propSocialScore)

    Dim propComments As New StringValuePropertyInfo
    With propComments
      .Name = "Comments"
      .ColumnName = "COMMENTS"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Comments"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "COMMENTS_MEDIUM"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 255
    End With
    schema.Add(propComments)

    Dim propCreatedOperator As New StringValuePropertyInfo
    With propCreatedOperator
      ' The added and changed operator columns share the USER_ID type ref, a 20-character limit
      ' and upper-case capitalization.
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 20
      .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
    End With
    schema.Add(propCreatedOperator)

    Dim propCreatedDate As New DateValuePropertyInfo
    With propCreatedDate
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(Date)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      ' The default is the server date with the time dropped, evaluated once when this line runs.
      ' A schema built before midnight therefore keeps the earlier date as its default afterwards.
      .DefaultValue = App.ServerDateTime.Date
    End With
    schema.Add(propCreatedDate)

    Dim propModifiedOperator As New StringValuePropertyInfo
    With propModifiedOperator
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 20
      .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
    End With
    schema.Add(propModifiedOperator)

    Dim propModifiedDate As New DateValuePropertyInfo
    With propModifiedDate
      ' Unlike AddedOn, ChangedOn gets no default value.
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(Date)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(propModifiedDate)

    Dim propConcurrencyId As New LongValuePropertyInfo
    With propConcurrencyId
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(Long)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      ' Defaults to 0 and uses the same 0 through 999999999999 range as the key, but it is not
      ' marked required.
      .DefaultValue = 0
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    schema.Add(propConcurrencyId)

    Dim EmployerMasterCustomerId As New StringValuePropertyInfo
    With EmployerMasterCustomerId
      .Name = "EmployerMasterCustomerId"
      .ColumnName = "EMPLOYER_MASTER_CUSTOMER_ID"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Employer Master Customer Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CUSTOMER_ID"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      ' Takes its maximum length from the same CUSTOMER_ID_LENGTH parameter as MasterCustomerId.
      ' Neither employer column is marked required.
      .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
      .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
    End With
    schema.Add(EmployerMasterCustomerId)

    Dim EmployerSubCustomerId As New IntegerValuePropertyInfo
    With EmployerSubCustomerId
      .Name = "EmployerSubCustomerId"
      .ColumnName = "EMPLOYER_SUB_CUSTOMER_ID"
      .Type = GetType(Integer)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Employer Sub Customer Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999
    End With
    schema.Add(EmployerSubCustomerId)

    ' Required code column resolved through the cached application lookup AppCodeLookup, with
    ' fixed Subsystem CUS and Type SOCIAL_SCORE_TYPE parameters.
    Dim SocialScoreTypeCode As New CodePropertyInfo
    With SocialScoreTypeCode
      .LookupType = LookupEnums.LookupConfigType.CachedApplicationLookup
      .LookupName = "AppCodeLookup"
      .Name = "SocialScoreTypeCode"
      .ColumnName = "SOCIAL_SCORE_TYPE_CODE"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Community Score Type Code"
      .IsValueType = True
      .IsRequired = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
      .Parameters.Add(New CodeParameter("Type", "SOCIAL_SCORE_TYPE", False))
    End With
    schema.Add(SocialScoreTypeCode)

    Dim SocialScoreTypeSubcode As New CodePropertyInfo
    With SocialScoreTypeSubcode
      .LookupType = LookupEnums.LookupConfigType.CachedApplicationLookup
      .LookupName = "AppSubcodeLookup"
      .Name = "SocialScoreTypeSubcode"
      .ColumnName = "SOCIAL_SCORE_TYPE_SUBCODE"
      .Type = GetType(String)
      .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Social Score Type Subcode"
      .IsValueType = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
      ' The subcode adds a Code parameter whose value is the property name SocialScoreTypeCode,
      ' and it is the only parameter here passed True as the third argument. The subcode itself is
      ' not required.
      .Parameters.Add(New CodeParameter("Code", "SocialScoreTypeCode", True))
      .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
      .Parameters.Add(New CodeParameter("Type", "SOCIAL_SCORE_TYPE", False))
    End With
    schema.Add(SocialScoreTypeSubcode)

    ' Everything above only builds a local object, and none of it reaches the collection until
    ' this Add.
    Me.Schemas.Add(schema)

    _logger.Debug("Exiting InitializeSchema")
  End Sub

#End Region

#Region " UI Support Methods "

#Region " Property Descriptors "

  ''' <summary>
  ''' Shared, so it works without an instance. It resolves the concrete item type through App and
  ''' looks for a public static PropertyDescriptors method, including inherited ones via
  ''' FlattenHierarchy. If none exists, it falls back to TypeDescriptor.GetProperties for that type.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim obj_type As Type = App.GetAPITypeForInterface(GetType(CustomerSocialScore))
    Dim method As Reflection.MethodInfo = obj_type.GetMethod("PropertyDescriptors",
      Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
    If method Is Nothing Then
      Return System.ComponentModel.TypeDescriptor.GetProperties(obj_type)
    Else
      ' Invoke is called with no target and no arguments, which fits a static parameterless
      ' method. A method that needs arguments makes Invoke throw, and a result of another type
      ' fails the cast.
      Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End If
  End Function

#End Region

#End Region

End Class

End Namespace
