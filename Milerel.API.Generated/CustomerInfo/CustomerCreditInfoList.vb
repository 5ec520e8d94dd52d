' Keeps a typed collection of customer credit records on top of a general business-object
' collection, bound to the CUS_CREDIT_INFO table. InitializeClass stores the list and item types,
' and InitializeSchema reads them while it builds the property-to-column schema. Fill sets a
' four-part key filter and then loads. Find, FindAll and the Expand overloads wrap base calls and
' cast their results to this class or to CustomerCreditInfo. PropertyDescriptors resolves the
' concrete item type at run time, so data binding can describe items without an instance.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Common.Serialization.Json
Imports Common.Serialization
Imports Milerel.Logging

Namespace CustomerInfo	

#Region "CustomerCreditInfoList Object"

	''' <summary>
	''' Marked serializable and list-bindable, so binding tools treat an instance as a list of items
	''' rather than one object.
	''' </summary>
	<System.Serializable(), Description("CustomerCreditInfoList"), Bindable(True), ListBindable(True)> _
	Public Class CustomerCreditInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance of the class; only InitializeClass and InitializeSchema log
        ''' without a BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Leaves all setup to the base class's parameterless constructor.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base, which owns
        ''' those values.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Used when the list hangs under a parent business object; the name given here is kept by
        ''' InitializeClass because that method only fills in an empty name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization constructor that hands the stored state to the base, so a serialized
        ''' list can be rebuilt as this type.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the name, namespace and the four type fields. InitializeSchema reads _List when no
        ''' schema name is given, so this must run before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            '	Overrides the base procedure
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced; a name already set, for example through the parent
            ' constructor, stays as it is.
            If Name.Length = 0 Then
                Name = "CustomerCreditInfoList"
            End If
            MilerelNamespace = NamespaceEnum.CustomerInfo
            _List = GetType(CustomerCreditInfoList)
            ' The concrete API type is looked up for each declared type, so _ListType and
            ' _ItemType can differ from _List and _Item.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerCreditInfo)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer and gives Nothing instead of throwing for a bad index. With
        ''' Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerCreditInfo
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), CustomerCreditInfo)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item the predicate accepts, or Nothing if none matches. A null
        ''' predicate is rejected before any work is done.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of CustomerCreditInfo)) As CustomerCreditInfo
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerCreditInfo))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the list that Expand() returns, not directly over Me.
            Dim List As CustomerCreditInfoList = Expand()
            ' DirectCast throws InvalidCastException if an element is not a CustomerCreditInfo.
            ' The Predicate is wrapped in a Func so LINQ's Where can take it.
            Return (From o In List
                    Select DirectCast(o, CustomerCreditInfo)
                    ).Where(New Func(Of CustomerCreditInfo, Boolean)(AddressOf Match.Invoke)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find, but it collects every match into a new List. When nothing matches,
        ''' the result is an empty list, not Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerCreditInfo)) As List(Of CustomerCreditInfo)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCreditInfo))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim List As CustomerCreditInfoList = Expand()
            Return (From o In List
                    Select DirectCast(o, CustomerCreditInfo)
                    ).Where(New Func(Of CustomerCreditInfo, Boolean)(AddressOf Match.Invoke)).ToList()
        End Function

        ''' <summary>
        ''' The Expand overloads pass through to the base. Each DirectCast requires the base result
        ''' to be a CustomerCreditInfoList, otherwise it throws InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As CustomerCreditInfoList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), CustomerCreditInfoList)
        End Function
        Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerCreditInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), CustomerCreditInfoList)
        End Function
        ''' <summary>
        ''' The append flag goes to the base unchanged; this class does not read it.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerCreditInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerCreditInfoList)
        End Function

        ''' <summary>
        ''' Loads the records for one customer and organization unit. The four filter names match
        ''' the four key properties the schema declares at KeyPosition 1 to 4.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' Clears earlier criteria first, so a second Fill call does not add its keys to the
            ' first call's keys.
            Filter.Reset()
            Filter.Add("MasterCustomerId", MasterCustomerId)
            Filter.Add("SubCustomerId", SubCustomerId)
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' The parameterless Fill runs with the filter that was just set, so the filter has to
            ' be complete before this call.
            Fill()
        End Sub

        ''' <summary>
        ''' Returns the new item's index, worked out as Count - 1 after the base Add. If the list
        ''' held 2 items, the item lands at index 2 and 2 is returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerCreditInfo) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCreditInfo)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function
        ''' <summary>
        ''' The base creates the new item. The cast gives it back as a CustomerCreditInfo so callers
        ''' can set its fields directly.
        ''' </summary>
        Public Overridable Shadows Function Add() As CustomerInfo.CustomerCreditInfo
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), CustomerInfo.CustomerCreditInfo)
        End Function
        ''' <summary>
        ''' Typed pass-through so callers can only remove credit records.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerCreditInfo)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCreditInfo)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Builds one schema that maps each property to its column, caption, type reference and
        ''' limits, then appends it to Schemas. Each call appends another schema.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As New Schema
            ' String.IsNullOrEmpty treats Nothing and an empty string alike, so both fall back to
            ' the defaults.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' Defaults to the full type name stored in _List by InitializeClass.
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Customer Credit Info"
            End If
            ' The table name, the primary search group setting and the Table object type apply to
            ' the schema as a whole, not to any single property.
            oSchema.TableName = "CUS_CREDIT_INFO"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Inside each nested With, the dot refers to the property object. After its End With,
            ' Call .Add refers to oSchema again, so each property is added to this schema in
            ' declaration order.
            With oSchema

                ' MasterCustomerId is key part 1. Its MaxLength is not fixed: each time the schema
                ' is built it is read from the cached CUS/CUSTOMER_ID_LENGTH application
                ' parameter, using a new BusinessContext.
                Dim oMasterCustomerId As New StringValuePropertyInfo
                With oMasterCustomerId
                    .Name = "MasterCustomerId"
                    .ColumnName = "MASTER_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Payor ID"
                    .IsValueType = True
                    .IsRequired = True
                    .KeyPosition = 1
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CUSTOMER_ID"
                    .AccessModifier = AccessModifiers.Public
                    ' ParameterValue is assigned directly, so the cached value must convert to the
                    ' MaxLength type or the schema build fails here.
                    .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
                End With
                Call .Add(oMasterCustomerId)

                ' SubCustomerId is key part 2, an integer limited to the range 0 to 999.
                Dim oSubCustomerId As New IntegerValuePropertyInfo
                With oSubCustomerId
                    .Name = "SubCustomerId"
                    .ColumnName = "SUB_CUSTOMER_ID"
                    .Type = GetType(Integer)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Sub ID"
                    .IsValueType = True
                    .IsRequired = True
                    .KeyPosition = 2
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "SUB_SEQUENCE"
                    .AccessModifier = AccessModifiers.Public
                    .MinValue = 0
                    .MaxValue = 999
                End With
                Call .Add(oSubCustomerId)

                ' OrganizationId and OrganizationUnitId are key parts 3 and 4. Both are limited to
                ' 8 characters and share the ORG type reference.
                Dim oORGID As New StringValuePropertyInfo
                With oORGID
                    .Name = "OrganizationId"
                    .ColumnName = "ORG_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Organization"
                    .IsValueType = True
                    .IsRequired = True
                    .KeyPosition = 3
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "ORG"
                    .AccessModifier = AccessModifiers.Public
                    .MaxLength = 8
                End With
                Call .Add(oORGID)

                Dim oORGUNITID As New StringValuePropertyInfo
                With oORGUNITID
                    .Name = "OrganizationUnitId"
                    .ColumnName = "ORG_UNIT_ID"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Org Unit"
                    .IsValueType = True
                    .IsRequired = True
                    .KeyPosition = 4
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "ORG"
                    .AccessModifier = AccessModifiers.Public
                    .MaxLength = 8
                End With
                Call .Add(oORGUNITID)

                ' CreditLimit is required and must lie between 0 and 9999999999999.99, that is up
                ' to 13 whole digits and 2 decimal places.
                Dim oCreditLimit As New DecimalValuePropertyInfo
                With oCreditLimit
                    .Name = "CreditLimit"
                    .ColumnName = "CREDIT_LIMIT"
                    .Type = GetType(Decimal)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Credit Limit"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "AMOUNT"
                    .AccessModifier = AccessModifiers.Public
                    .MinValue = 0D
                    .MaxValue = 9999999999999.99D
                End With
                Call .Add(oCreditLimit)

                ' CreditComments sets no IsRequired, unlike the key fields, and is limited to 120
                ' characters.
                Dim oCreditComments As New StringValuePropertyInfo
                With oCreditComments
                    .Name = "CreditComments"
                    .ColumnName = "CREDIT_COMMENTS"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "Comments"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "varchar"
                    .AccessModifier = AccessModifiers.Public
                    .MaxLength = 120
                End With
                Call .Add(oCreditComments)

                ' A Boolean property stored in PO_REQUIRED_FLAG; the schema gives it no default
                ' value.
                Dim oPORequired As New BooleanValuePropertyInfo
                With oPORequired
                    .Name = "PORequiredFlag"
                    .ColumnName = "PO_REQUIRED_FLAG"
                    .Type = GetType(Boolean)
                    .PropertyType = PropertyTypeEnum.Value
                    .Caption = "PO Required"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "YES_NO"
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oPORequired)

                ' The next four properties use the ADDOPER, ADDDATE, MODOPER and MODDATE columns.
                ' Of these, only AddedBy is marked required, and both user fields allow 20
                ' characters.
                Dim oAddedBy As New StringValuePropertyInfo
                With oAddedBy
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
                Call .Add(oAddedBy)

                Dim oAddedOn As New DateValuePropertyInfo
                With oAddedOn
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
                Call .Add(oAddedOn)

                Dim oChangedBy As New StringValuePropertyInfo
                With oChangedBy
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
                Call .Add(oChangedBy)

                Dim oChangedOn As New DateValuePropertyInfo
                With oChangedOn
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
                Call .Add(oChangedOn)

                ' A Long property limited to the range 0 to 999999999999 (12 digits). It is not
                ' marked required.
                Dim oConcurrencyId As New LongValuePropertyInfo
                With oConcurrencyId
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
                    .MinValue = 0L
                    .MaxValue = 999999999999L
                End With
                Call .Add(oConcurrencyId)

                ' A code property whose values come from AppCodeLookup with Subsystem CUS and Type
                ' CREDIT_TERMS. It is required and has no default value.
                Dim oCreditTermsCode As New CodePropertyInfo
                With oCreditTermsCode
                    .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppCodeLookup"
                    .Name = "CreditTermsCode"
                    .ColumnName = "CREDIT_TERMS_CODE"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Code
                    .Caption = "Credit Terms"
                    .IsValueType = True
                    .IsRequired = True
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = AccessModifiers.Public
                    .Parameters.Add(New CodeParameter("Subsystem", "CUS"))
                    .Parameters.Add(New CodeParameter("Type", "CREDIT_TERMS"))
                End With
                Call .Add(oCreditTermsCode)

                ' Uses the same lookup with Type CREDIT_STATUS, is required, and defaults to "OK".
                ' It is the only property here with a DefaultValue.
                Dim oCreditStatusCode As New CodePropertyInfo
                With oCreditStatusCode
                    .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppCodeLookup"
                    .Name = "CreditStatusCode"
                    .ColumnName = "CREDIT_STATUS_CODE"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Code
                    .Caption = "Credit Status"
                    .IsValueType = True
                    .IsRequired = True
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = AccessModifiers.Public
                    .Parameters.Add(New CodeParameter("Subsystem", "CUS"))
                    .Parameters.Add(New CodeParameter("Type", "CREDIT_STATUS"))
                    .DefaultValue = "OK"
                End With
                Call .Add(oCreditStatusCode)

                ' From here on, the properties set no ColumnName, Caption or TypeRef, so this
                ' schema binds none of them to a table column. Their values must be supplied
                ' outside this mapping.
                Dim oDRATATIXAllActiveOrderBalance As New DecimalValuePropertyInfo
                With oDRATATIXAllActiveOrderBalance
                    .Name = "DRATATIXAllActiveOrderBalance"
                    .Type = GetType(Decimal)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oDRATATIXAllActiveOrderBalance)

                ' String companion of the decimal property above. The schema only declares the
                ' name and type; it does not define how the text is formatted.
                Dim oAllActiveOrderBalanceInCurrencyFormat As New StringValuePropertyInfo
                With oAllActiveOrderBalanceInCurrencyFormat
                    .Name = "DRATATIXAllActiveOrderBalanceInCurrencyFormat"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oAllActiveOrderBalanceInCurrencyFormat)

                ' Decimal and string pair laid out the same way as the previous pair, also with no
                ' column.
                Dim oDRATATIXMasterAccountActiveOrderBalance As New DecimalValuePropertyInfo
                With oDRATATIXMasterAccountActiveOrderBalance
                    .Name = "DRATATIXMasterAccountActiveOrderBalance"
                    .Type = GetType(Decimal)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oDRATATIXMasterAccountActiveOrderBalance)
                Dim oDRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat As New StringValuePropertyInfo
                With oDRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat
                    .Name = "DRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oDRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat)

                ' Third decimal and string pair, also with no column.
                Dim oDRATATIXSubAccountActiveOrderBalance As New DecimalValuePropertyInfo
                With oDRATATIXSubAccountActiveOrderBalance
                    .Name = "DRATATIXSubAccountActiveOrderBalance"
                    .Type = GetType(Decimal)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oDRATATIXSubAccountActiveOrderBalance)
                Dim oDRATATIXSubAccountActiveOrderBalanceInCurrencyFormat As New StringValuePropertyInfo
                With oDRATATIXSubAccountActiveOrderBalanceInCurrencyFormat
                    .Name = "DRATATIXSubAccountActiveOrderBalanceInCurrencyFormat"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oDRATATIXSubAccountActiveOrderBalanceInCurrencyFormat)

                ' String companion of CreditLimit. Unlike CreditLimit, it has no column, so it is
                ' not loaded from CREDIT_LIMIT by this schema.
                Dim oCreditLimitInCurrencyFormat As New StringValuePropertyInfo
                With oCreditLimitInCurrencyFormat
                    .Name = "CreditLimitInCurrencyFormat"
                    .Type = GetType(String)
                    .PropertyType = PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                Call .Add(oCreditLimitInCurrencyFormat)

            End With
            ' The schema is added only after all its properties are in place.
            Call Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Gives binding tools the item's property descriptors without needing an instance. The
        ''' interface is resolved to its concrete API type first.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim PropertiesType As Type = App.GetAPITypeForInterface(GetType(CustomerCreditInfo))
            ' FlattenHierarchy lets a public shared PropertyDescriptors declared on a base class
            ' of the concrete type be found as well.
            Dim method As Reflection.MethodInfo = PropertiesType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' With no such method, the standard TypeDescriptor descriptors of the concrete
                ' type are used.
                Return TypeDescriptor.GetProperties(PropertiesType)
            Else
                ' The method is shared and takes no arguments, so it is invoked with no target and
                ' no parameters. The CType throws if the method returns another type.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class

#End Region

End Namespace
