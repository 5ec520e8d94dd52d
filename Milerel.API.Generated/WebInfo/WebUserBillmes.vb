' Keeps a typed, data-bound collection of web user billme rows mapped to the WEB_USER_BILLME
' table. InitializeClass records the collection and item interface types and the concrete types
' that [Global].App resolves for them, and InitializeSchema later uses the collection type's full
' name as the default schema name. InitializeSchema describes twelve columns, four of them forming
' a composite key in the same order that the four-argument Fill writes into the shared Filter
' before calling the parameterless Fill. Find and FindAll run a caller's predicate over the set
' returned by Expand.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace WebInfo
    <Serializable(), Description("WebUserBillmes"), Bindable(True), ListBindable(True)> _
    Public Class WebUserBillmes
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance, so entries from all collections of this type go
        ''' to the same class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Sets the collection name only when it is empty, so a name already given through the
        ''' Name/ParentObject constructor is kept; otherwise it becomes "WebUserBillmes".
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If (Me.Name.Length = 0) Then
                Me.Name = "WebUserBillmes"
            End If
            MyBase.MilerelNamespace = NamespaceEnum.WebInfo
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold
            ' whatever concrete types the application maps them to, so the concrete classes can be
            ' swapped without changing this code.
            _List = GetType(Global.Milerel.API.Generated.WebInfo.WebUserBillmes)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(Global.Milerel.API.Generated.WebInfo.WebUserBillme)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        ''' Out-of-range indexes yield Nothing rather than an exception: with Count = 3, indexes 0
        ''' to 2 return items, while 3 or -1 return Nothing, so callers must check the result.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Int32) As WebUserBillme
            Get
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' The predicate is checked before Expand runs, so a null Match fails fast without touching
        ''' the data. Each element goes through CType to WebUserBillme. Where with FirstOrDefault
        ''' stops at the first match and returns Nothing when no element matches.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of WebUserBillme)) As WebUserBillme
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of WebUserBillme))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Dim oSet = Expand()
            Return (From obj In oSet Select CType(obj, WebUserBillme)).Where(New Func(Of WebUserBillme, Boolean)(Function(item) Match(item))).FirstOrDefault
        End Function
        ''' <summary>
        ''' Unlike Find, this walks the whole expanded set and always returns a new List; when
        ''' nothing matches the list is empty, not Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of WebUserBillme)) As System.Collections.Generic.List(Of WebUserBillme)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of WebUserBillme))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Dim oSet = Expand()
            Return (From obj In oSet Select CType(obj, WebUserBillme)).Where(New Func(Of WebUserBillme, Boolean)(Function(item) Match(item))).ToList
        End Function
        ''' <summary>
        ''' The three Expand overloads only add logging and give the base result back typed as this
        ''' collection class, which is what Find and FindAll iterate.
        ''' </summary>
        Public Shadows Function Expand() As WebUserBillmes
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function
        Public Shadows Function Expand(ByVal newFilter As Filter) As WebUserBillmes
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As WebUserBillmes
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' Loads the collection by its full composite key. Filter.Reset comes first so criteria
        ''' from an earlier Fill or filter do not stack with the new ones; the four names match the
        ''' schema properties with KeyPosition 1 to 4.
        ''' </summary>
        Public Overridable Overloads Sub Fill( _
                            ByVal OrganizationId As String _
                ,            ByVal OrganizationUnitId As String _
                ,            ByVal MasterCustomerId As String _
                ,            ByVal SubCustomerId As Int32 _
                )
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            ' The filter takes text, so the integer key is converted with CStr: a SubCustomerId of
            ' 7 is added as "7".
            Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index is computed as Count - 1 after the base Add: if the base call
        ''' appended the item to a collection that held 2 items, the result is 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As WebUserBillme) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As WebInfo.WebUserBillme)")
            MyBase.Add(Item)
            Return Count - 1
        End Function
        ''' <summary>
        ''' Hands back the item the base Add creates, so the caller can set its properties directly.
        ''' </summary>
        Public Overridable Overloads Function Add() As WebUserBillme
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function
        Public Overridable Overloads Sub Remove(ByVal Item As WebUserBillme)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As WebInfo.WebUserBillme)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Non-empty arguments override the schema name and caption; Nothing or "" fall back to
        ''' _List.FullName and "Web User Billme". The fallback reads _List, so InitializeClass must
        ''' have run first.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema = New Schema()
            If (Not String.IsNullOrEmpty(strFullName)) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Web User Billme"
            End If
            ' The schema targets a table, and each property info below maps a property Name to a
            ' ColumnName, with length or value limits, defaults and a TypeRef.
            oSchema.TableName = "WEB_USER_BILLME"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            Dim oprInfo1 = New StringValuePropertyInfo()
            With oprInfo1
                .Name = "UserId"
                .ColumnName = "USER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
                .ValidationExpression = "^.+@\w+.\w+"
            End With
            oSchema.Add(oprInfo1)
            Dim oprInfo2 = New StringValuePropertyInfo()
            With oprInfo2
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                ' KeyPosition marks the composite key order: OrganizationId 1, OrganizationUnitId
                ' 2, MasterCustomerId 3, SubCustomerId 4. UserId carries no key position.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            oSchema.Add(oprInfo2)
            Dim oprInfo3 = New StringValuePropertyInfo()
            With oprInfo3
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            oSchema.Add(oprInfo3)
            Dim oprInfo4 = New StringValuePropertyInfo()
            With oprInfo4
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length comes from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH, read each time the schema is built under a new
                ' BusinessContext. CInt turns a stored "12" into 12 and throws if the parameter
                ' value is not numeric.
                .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            oSchema.Add(oprInfo4)
            Dim oprInfo5 = New IntegerValuePropertyInfo()
            With oprInfo5
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' Sub customer ids are limited to the range 0 through 999.
                .MinValue = 0
                .MaxValue = 999
            End With
            oSchema.Add(oprInfo5)
            Dim oprInfo6 = New BooleanValuePropertyInfo()
            With oprInfo6
                .Name = "AllowBillmeFlag"
                .ColumnName = "ALLOW_BILLME_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Billme Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' New rows start with billme not allowed unless a value is set explicitly.
                .DefaultValue = False
            End With
            oSchema.Add(oprInfo6)
            Dim oprInfo7 = New StringValuePropertyInfo()
            With oprInfo7
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The default is the literal text "user_name", assigned as given.
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            oSchema.Add(oprInfo7)
            Dim oprInfo8 = New DateValuePropertyInfo()
            With oprInfo8
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' .Date strips the time part, so a server time of 14:35 gives that day at
                ' midnight. The value is fixed when the schema is built, not when each row is
                ' added.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            oSchema.Add(oprInfo8)
            Dim oprInfo9 = New StringValuePropertyInfo()
            With oprInfo9
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            oSchema.Add(oprInfo9)
            ' ChangedOn has no default, unlike AddedOn, so it stays empty until something sets it.
            Dim oprInfo10 = New DateValuePropertyInfo()
            With oprInfo10
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(oprInfo10)
            Dim oprInfo11 = New LongValuePropertyInfo()
            With oprInfo11
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                ' The upper bound is twelve nines, which fits in the Int64 column type; new rows
                ' start at 0.
                .MaxValue = 999999999999
            End With
            oSchema.Add(oprInfo11)
            Dim oprInfo12 = New CodePropertyInfo()
            With oprInfo12
                ' The override code is validated against the application code table lookup,
                ' filtered by the Subsystem "APP" and Type "BILLME_OVERRIDE" parameters.
                .LookupType = LookupEnums.LookupConfigType.AppCodeTable
                .LookupName = "AppCodeLookup"
                .Name = "BillmeOverrideCode"
                .ColumnName = "BILLME_OVERRIDE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Override"
                .IsValueType = True
                ' The field is required, and the default "NONE" gives new rows a value so the
                ' requirement is met without user input.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "BILLME_OVERRIDE", False))
                .DefaultValue = "NONE"
            End With
            oSchema.Add(oprInfo12)
            ' The finished schema is added to this collection's Schemas only after all twelve
            ' property infos are attached.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Resolves the concrete item type first, so descriptors reflect the mapped class and not
        ''' the interface. FlattenHierarchy lets a public shared PropertyDescriptors declared on a
        ''' base class be found; if none exists, TypeDescriptor.GetProperties supplies the type's
        ''' ordinary properties.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(WebUserBillme))
            Dim method As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If (method Is Nothing) Then
                Return ComponentModel.TypeDescriptor.GetProperties(oType)
            Else
                ' Both Invoke arguments are Nothing because the method is shared and takes no
                ' parameters; the Object result is returned as the descriptor collection.
                Return method.Invoke(Nothing, Nothing)
            End If
        End Function
    End Class
End Namespace
