' Provides a typed, data-bindable collection of CustomerTaxExemptInfo records on top of
' BusinessObjectCollection. InitializeClass records the interface types for the list and its items
' and resolves their concrete API types through App.GetAPITypeForInterface. InitializeSchema then
' maps each item property to a column of the CUS_TAX_EXEMPT_INFO table, and it reads _List, which
' InitializeClass sets. The public members wrap base collection calls, cast the results back to
' the typed forms and write a debug trace. Fill(id) narrows the collection's Filter to one key
' value before loading, and the Find methods run a predicate over the result of Expand().
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports [Global]

Namespace CustomerInfo
    ''' <summary>
    ''' Bindable and ListBindable expose the collection to data-binding consumers, and Serializable
    ''' goes with the SerializationInfo constructor below, which hands restored state to the base
    ''' class.
    ''' </summary>
    <Serializable>
    <Description("CustomerTaxExemptInfoList")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class CustomerTaxExemptInfoList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance; each method writes a Debug trace through it,
        ''' most of them tagged with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' collection and stores nothing here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds a named collection owned by a parent business object; InitializeClass keeps this
        ''' name because it only assigns its default when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization constructor; all restored state is handled by the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Sets the four type fields the base collection works from: _List and _Item hold the
        ''' declared list and item types, and _ListType and _ItemType hold the concrete API types
        ''' resolved from them.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Keeps a name already supplied, for example by the parent-object constructor, and
            ' falls back to the class name only when none was given.
            If (Me.Name.Length = 0) Then Me.Name = "CustomerTaxExemptInfoList"
            Me.MilerelNamespace = NamespaceEnum.CustomerInfo
            _List = GetType(CustomerTaxExemptInfoList)
            ' The concrete type comes from App's interface-to-type lookup, so the runtime list
            ' type can differ from the type declared here.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerTaxExemptInfo)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing; with Count = 3, indexes 0 to 2
        ''' return items, while 3 or -1 return Nothing, so callers must null-check.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerTaxExemptInfo
            Get
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), CustomerTaxExemptInfo)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Rejects a null predicate before any expansion, then casts each element of Expand()'s
        ''' result and returns the first match, or Nothing when none matches.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of CustomerTaxExemptInfo)) As CustomerTaxExemptInfo
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerTaxExemptInfo))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Return Expand().Cast(Of CustomerTaxExemptInfo).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Same path as Find, but gathers every match into a new List, which is empty rather than
        ''' Nothing when nothing matches.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of CustomerTaxExemptInfo)) As List(Of CustomerTaxExemptInfo)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerTaxExemptInfo))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Return Expand().Cast(Of CustomerTaxExemptInfo).Where(Function(obj) Match(obj)).ToList()
        End Function
        ''' <summary>
        ''' Each Expand overload delegates to the base and casts the result back to this type; if
        ''' the base returned a different collection type, CType would throw InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As CustomerTaxExemptInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerTaxExemptInfoList)
        End Function
        ''' <summary>
        ''' Passes the new filter to the base expansion unchanged.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerTaxExemptInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerTaxExemptInfoList)
        End Function
        ''' <summary>
        ''' The append flag is passed through untouched, and its effect is decided entirely by the
        ''' base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerTaxExemptInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerTaxExemptInfoList)
        End Function
        ''' <summary>
        ''' Loads by primary key: the filter is reset first so that only the CustomerTaxExemptId
        ''' condition is present when the base Fill runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerTaxExemptId As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerTaxExemptId As String)")
            Me.Filter.Reset()
            ' The filter key must match the schema property name CustomerTaxExemptId, which is the
            ' single key column defined in InitializeSchema.
            Me.Filter.Add("CustomerTaxExemptId", CustomerTaxExemptId)
            Me.Fill()
        End Sub
        ''' <summary>
        ''' Returns the new item's index as Count - 1; for example, a collection holding 4 items
        ''' after the add returns 3. This index is correct only if the base appends at the end.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerInfo.CustomerTaxExemptInfo) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerTaxExemptInfo)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function
        ''' <summary>
        ''' The base creates and adds the new item, and the result is cast to the typed item.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerTaxExemptInfo
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerTaxExemptInfo)
        End Function
        ''' <summary>
        ''' Removal is handled entirely by the base collection, and this overload only adds typing
        ''' and a trace.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerTaxExemptInfo)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerTaxExemptInfo)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Builds one Schema that maps each item property to a column; the default schema name
        ''' reads _List.FullName, so InitializeClass must already have set _List.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Customer Tax Exempt Info"
            End If
            ' Every property below is bound to a column of this table, and rows are addressed as a
            ' plain table, not a view or procedure.
            newSchema.TableName = "CUS_TAX_EXEMPT_INFO"
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Each property follows the same pattern: a property-info object is configured with
            ' name, column, CLR type, caption and constraints, then added to the schema in the
            ' order shown.
            Dim MasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' The maximum length is not fixed but read from the cached CUS/CUSTOMER_ID_LENGTH
                ' application parameter each time the schema is built; CInt throws if that
                ' parameter value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            newSchema.Add(MasterCustomerId)
            ' The sub customer id is required, like the master id, but capped at a fixed 5
            ' characters.
            Dim SubCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 5
            End With
            newSchema.Add(SubCustomerId)
            ' BeginDate is required, while EndDate below never sets IsRequired, so a record may be
            ' open-ended.
            Dim BeginDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With BeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType([DateTime])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(BeginDate)
            Dim EndDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With EndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType([DateTime])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(EndDate)
            ' The exemption identifier itself is required and limited to 100 non-Unicode
            ' characters.
            Dim TaxExemptId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With TaxExemptId
                .Name = "TaxExemptId"
                .ColumnName = "TAX_EXEMPT_ID"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tax Exempt Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 100
            End With
            newSchema.Add(TaxExemptId)
            ' Comments are optional and capped at 255 characters.
            Dim Comments As StringValuePropertyInfo = New StringValuePropertyInfo()
            With Comments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 255
            End With
            newSchema.Add(Comments)
            ' The creation audit pair, AddedBy and AddedOn, is required, whereas the change pair
            ' further down is optional.
            Dim AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            newSchema.Add(AddedBy)
            Dim AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType([DateTime])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
                ' App.ServerDateTime is read once, when this schema is built, and the same value
                ' then serves as the default for AddedOn.
                .DefaultValue = App.ServerDateTime
            End With
            newSchema.Add(AddedOn)
            ' ChangedBy and ChangedOn leave IsRequired unset, so new records can omit them.
            Dim ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            newSchema.Add(ChangedBy)
            Dim ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType([DateTime])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(ChangedOn)
            ' The concurrency id is required, and its default of "0" gives new records a starting
            ' value; its maximum length is 9.
            Dim ConcurrencyId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9
            End With
            newSchema.Add(ConcurrencyId)
            ' This is the only property with a KeyPosition, which makes it the sole primary-key
            ' column; it is auto-numbered, and because IsNumberGeneratedUpfront is False no number
            ' is assigned ahead of time.
            Dim CustomerTaxExemptId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With CustomerTaxExemptId
                .Name = "CustomerTaxExemptId"
                .ColumnName = "CUS_TAX_EXEMPT_ID"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Tax Exempt Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 9
            End With
            newSchema.Add(CustomerTaxExemptId)
            ' A boolean property stored through the YES_NO type reference, and it is optional.
            Dim ActiveFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType([Boolean])
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(ActiveFlag)
            ' Country is a required code property validated against the static AppCountryLookup.
            Dim CountryCode As CodePropertyInfo = New CodePropertyInfo()
            With CountryCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.[Static]
                .LookupName = "AppCountryLookup"
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Country"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(CountryCode)
            ' State is an optional code property whose static AppStateLookup depends on the
            ' country chosen.
            Dim State As CodePropertyInfo = New CodePropertyInfo()
            With State
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.[Static]
                .LookupName = "AppStateLookup"
                .Name = "State"
                .ColumnName = "STATE"
                .Type = GetType([String])
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "State"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                ' The code parameter feeds the record's CountryCode value into the state lookup,
                ' so the valid states follow the selected country.
                .Parameters.Add(New CodeParameter("CountryCode", "CountryCode", True))
            End With
            newSchema.Add(State)
            ' The finished schema is registered on the collection only after every property has
            ' been added.
            Me.Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Shadows the base shared method so it describes the item type, not the list: it resolves
        ''' the concrete item type and calls that type's public static PropertyDescriptors,
        ''' including inherited ones because of FlattenHierarchy.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objectType = App.GetAPITypeForInterface(GetType(CustomerTaxExemptInfo))
            Dim method = objectType.GetMethod("PropertyDescriptors", _
                                  System.Reflection.BindingFlags.FlattenHierarchy Or _
                                  System.Reflection.BindingFlags.Static Or _
                                  System.Reflection.BindingFlags.Public)
            ' When the item type has no such static method, the descriptors come from standard
            ' TypeDescriptor reflection over the resolved type.
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(objectType)
            Else
                ' The method is invoked with no instance and no arguments, so it must be a
                ' parameterless static method returning a PropertyDescriptorCollection, or the
                ' cast fails.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
