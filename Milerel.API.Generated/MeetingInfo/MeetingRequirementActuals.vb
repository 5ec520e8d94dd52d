' Exposes a typed, data-bindable collection of meeting requirement actual records and builds the
' schema that maps each of their properties to a column of one database table. InitializeClass
' records the collection and item interface types and resolves their concrete types through
' App.GetAPITypeForInterface. InitializeSchema reads _List, so it depends on InitializeClass
' having set it, and it adds a single Schema listing columns, limits, code lookups and one product
' relationship. Fill(id) narrows the inherited Filter to one key before loading. Find and FindAll
' run their predicate over the result of Expand(), with each element cast to the item type.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace MeetingInfo
''' <summary>
''' The collection can be serialized, and component-model data binding can treat it as a bindable
''' list.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("MeetingRequirementActuals")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class MeetingRequirementActuals
	Inherits BusinessObjectCollection
	
	''' <summary>
	''' A single shared logger for the class that every member uses to trace entry, exit and
	''' execution at debug level.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
	Public Sub New()
		MyBase.New()		
	End Sub	
	
	''' <summary>
	''' Hands the three identifier strings to the base constructor unchanged; this class keeps no
	''' copy of them.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)		
	End Sub
	
    ''' <summary>
    ''' Creates a collection under a named parent business object; both arguments go straight to the
    ''' base.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
	
    ''' <summary>
    ''' Deserialization constructor that goes with the Serializable attribute, so the runtime can
    ''' rebuild an instance from SerializationInfo.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)		
	End Sub
		
	''' <summary>
	''' A name that is already set is kept, and only an empty name is replaced with the class name.
	''' The four type fields must be set before InitializeSchema runs, because the schema falls back
	''' to _List.FullName for its name.
	''' </summary>
	Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Name.Length = 0 Then Name = "MeetingRequirementActuals"


        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo
        ' Each concrete type is looked up from the interface type set on the line before it, so
        ' every pair must stay in this order.
        _List = GetType(MeetingRequirementActuals)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(MeetingRequirementActual)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub	
	
	''' <summary>
	''' An index out of range returns Nothing instead of throwing. For example, with Count = 3,
	''' indexes 0 to 2 return items, and 3 or -1 return Nothing.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRequirementActual
        Get
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), MeetingRequirementActual)
			Else
                Return Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' A null predicate throws ArgumentNullException before anything is expanded. Otherwise the
	''' items from Expand() are tested in order, and the first match is returned, or Nothing if none
	''' match.
	''' </summary>
	Public Shadows Function Find(ByVal Match As Predicate(Of MeetingRequirementActual)) As MeetingRequirementActual
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingRequirementActual))")
        If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
        ' CType throws InvalidCastException if an element of the expanded collection is not a
        ' MeetingRequirementActual. FirstOrDefault stops evaluating the predicate at the first
        ' hit.
        Return Expand().Select(Of MeetingRequirementActual)(Function(ByVal obj As BusinessObject) CType(obj, MeetingRequirementActual)).Where(Function(item) Match(item)).FirstOrDefault
	End Function
	
	''' <summary>
	''' Works like Find but collects every match into a new List, in the order Expand() yields them.
	''' The result is an empty list, not Nothing, when nothing matches.
	''' </summary>
	Public Shadows Function FindAll(ByVal Match As Predicate(Of MeetingRequirementActual)) As List(Of MeetingRequirementActual)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRequirementActual))")
        If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
        Return Expand().Select(Of MeetingRequirementActual)(Function(ByVal obj As BusinessObject) CType(obj, MeetingRequirementActual)).Where(Function(item) Match(item)).ToList
	End Function

	''' <summary>
	''' Shadows the base Expand so callers get the result typed as this collection. The work and the
	''' result come entirely from the base call.
	''' </summary>
	Public Shadows Function Expand() As MeetingRequirementActuals
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand
	End Function
	
	''' <summary>
	''' Passes the filter through to the base Expand and returns the result typed as this
	''' collection.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingRequirementActuals
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
	End Function
	
	''' <summary>
	''' The append flag goes to the base unchanged together with the filter.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingRequirementActuals
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
	End Function
	
    ''' <summary>
    ''' Filter.Reset must run before Add, because otherwise conditions left over from earlier loads
    ''' would be combined with the key condition. The parameterless Fill then loads using only
    ''' MeetingRequirementActualId, the property that the schema marks as key position 1.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MeetingRequirementActualId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal MeetingRequirementActualId As Long)")
        Filter.Reset()
        Filter.Add("MeetingRequirementActualId", MeetingRequirementActualId)
		Fill
	End Sub
	
    ''' <summary>
    ''' Returns Count - 1 after the base add, which is the new item's index if the base appends at
    ''' the end. For example, with 4 items before the call, Count becomes 5 and the method returns
    ''' 4.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As MeetingRequirementActual) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRequirementActual)")
        MyBase.Add(Item)
        Return Count - 1
	End Function
	
    ''' <summary>
    ''' The base creates and adds the new item, and it is returned typed as MeetingRequirementActual
    ''' so callers can set its properties.
    ''' </summary>
    Public Overridable Shadows Function Add() As MeetingRequirementActual
        _logger.Debug(BusinessContext, "Executing Add()")
        Return MyBase.Add
	End Function
	
	''' <summary>
	''' Removal is done entirely by the base; this overload only adds the typed signature and the
	''' trace.
	''' </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As MeetingRequirementActual)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRequirementActual)")
        MyBase.Remove(Item)
	End Sub
	
    ''' <summary>
    ''' Builds one Schema for the table and appends it to Schemas. Name and caption come from the
    ''' optional arguments, and an empty string or Nothing falls back to _List.FullName and the
    ''' fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim S As Schema = New Schema()

        If Not String.IsNullOrEmpty(strFullName) Then
            S.Name = strFullName
        Else
            S.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            S.ItemCaption = strItemCaption
        Else
            S.ItemCaption = "Meeting Requirement Actual"
        End If


        ' All the column names below refer to this table, and DatabaseObjectType marks it as a
        ' table rather than another kind of database object.
        S.TableName = "MTG_REQUIREMENT_ACTUAL"


        S.UsePrimarySearchGroup = True
        S.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

        ' Each property block follows the same pattern: Name is the API property, ColumnName is
        ' its column, Type is the CLR type, and TypeRef is a shared domain name. Only some blocks
        ' set IsRequired, and AddedBy is the only required audit field.
        Dim P As StringValuePropertyInfo = New StringValuePropertyInfo()
        With P
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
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
        S.Add(P)

        ' The audit dates are not marked required, unlike StartDate and EndDate below.
        Dim P38 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With P38
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        S.Add(P38)

        ' ChangedBy has the same 20-character limit and USER_ID domain as AddedBy, but it is
        ' optional.
        Dim P2 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With P2
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        S.Add(P2)

        Dim P39 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With P39
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        S.Add(P39)

        ' Comments allows up to 2000 characters and is optional.
        Dim P20 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With P20
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 2000
        End With
        S.Add(P20)

        ' ConcurrencyId is bounded to 0 through 999999999999, which is twelve nines, the same
        ' range used by the two ID columns below.
        Dim P53 As LongValuePropertyInfo = New LongValuePropertyInfo()
        With P53
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999L
        End With
        S.Add(P53)

        ' Cost is required and defaults to 0. Its range is symmetric, from -9999999999.99 to
        ' 9999999999.99, with two decimal places.
        Dim P47 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        With P47
            .Name = "Cost"
            .ColumnName = "COST"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cost"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRICE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -9999999999.99D
            .MaxValue = 9999999999.99D
        End With
        S.Add(P47)

        ' EndDate and StartDate are both required. No rule here checks that one comes before the
        ' other.
        Dim P14 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With P14
            .Name = "EndDate"
            .ColumnName = "END_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        S.Add(P14)

        ' KeyPosition = 1 makes this the key property of the schema, and Fill(id) filters on its
        ' name. Because IsReadOnly.OnUpdate is True, the key cannot be changed once a record
        ' exists.
        Dim P4 As LongValuePropertyInfo = New LongValuePropertyInfo()
        With P4
            .Name = "MeetingRequirementActualId"
            .ColumnName = "MTG_REQUIREMENT_ACTUAL_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Meeting Requirement Actual ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999L
        End With
        S.Add(P4)

        ' ProductId is required, read-only on update, and the value that the ProductInfo
        ' relationship at the end of the schema matches on.
        Dim P35 As LongValuePropertyInfo = New LongValuePropertyInfo()
        With P35
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999L
        End With
        S.Add(P35)

        Dim P6 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With P6
            .Name = "StaffMasterCustomer"
            .ColumnName = "STAFF_MAST_CUST"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Staff ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The maximum length is not fixed: it is read from a cached application parameter each
            ' time the schema is built, using a new BusinessContext. The CType to Integer throws
            ' if that parameter value cannot be converted.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        End With
        S.Add(P6)

        ' StaffName allows up to 80 characters and is optional.
        Dim P7 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With P7
            .Name = "StaffName"
            .ColumnName = "STAFF_NAME"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Staff"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FULL_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 80
        End With
        S.Add(P7)

        ' The staff sub ID is an Int32 limited to -999 through 999, and it is optional like the
        ' staff ID above it.
        Dim P8 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With P8
            .Name = "StaffSubCustomer"
            .ColumnName = "STAFF_SUB_CUST"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        S.Add(P8)

        Dim P23 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With P23
            .Name = "StartDate"
            .ColumnName = "START_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Begin Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        S.Add(P23)

        ' UsedQuantity is required and defaults to 1. Its range of 0 to 9999999999 allows zero but
        ' not negative values.
        Dim P18 As LongValuePropertyInfo = New LongValuePropertyInfo()
        With P18
            .Name = "UsedQuantity"
            .ColumnName = "USED_QTY"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Used Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = 0
            .MaxValue = 9999999999L
        End With
        S.Add(P18)

        ' The vendor ID gets its length limit from the same cached parameter as the staff ID, so
        ' both change together.
        Dim P9 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With P9
            .Name = "VendorMasterCustomer"
            .ColumnName = "VENDOR_MAST_CUST"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Vendor ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        End With
        S.Add(P9)

        ' The vendor sub ID uses the same -999 through 999 range as the staff sub ID.
        Dim P10 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With P10
            .Name = "VendorSubCustomer"
            .ColumnName = "VENDOR_SUB_CUST"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        S.Add(P10)

        ' The currency must pass an application-value lookup, not an app-code lookup like the
        ' requirement codes below.
        Dim P48 As CodePropertyInfo = New CodePropertyInfo()
        With P48
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ApplicationValue
            .LookupName = "CurrencyCodeLookup"
            .Name = "CurrencyCode"
            .ColumnName = "CURRENCY_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Currency"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CURRENCY"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        S.Add(P48)

        ' The requirement code lookup is narrowed by two fixed parameter values, each flagged
        ' False. The code is required and cannot be changed on update.
        Dim P22 As CodePropertyInfo = New CodePropertyInfo()
        With P22
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "RequirementCode"
            .ColumnName = "REQUIREMENT_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Requirement"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "REQUIREMENT", False))
        End With
        S.Add(P22)

        ' The status code uses the same lookup and subsystem as the requirement code but a
        ' different Type value. Unlike the requirement code, it stays editable on update.
        Dim P32 As CodePropertyInfo = New CodePropertyInfo()
        With P32
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "RequirementStatusCode"
            .ColumnName = "REQUIREMENT_STATUS_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Requirement Status"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "REQUIREMENT_STATUS", False))
        End With
        S.Add(P32)

        ' The Code parameter holds the name RequirementCode and is the only parameter flagged
        ' True; the Subsystem and Type parameters are literal values flagged False. The subcode is
        ' optional and read-only on update.
        Dim P5 As CodePropertyInfo = New CodePropertyInfo()
        With P5
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppSubcodeLookup"
            .Name = "RequirementSubcode"
            .ColumnName = "REQUIREMENT_SUBCODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Sub-Requirement"
            .IsValueType = True
            .IsReadOnly.OnUpdate = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Code", "RequirementCode", True))
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "REQUIREMENT", False))
        End With
        S.Add(P5)

        ' The product relationship is typed OneToMany, but MinOccurs 0 and MaxOccurs 1 allow at
        ' most one related product. The related product is matched by ProductId on both sides,
        ' with the DoNotCopy propagation flag.
        Dim P34 As ListPropertyInfo = New ListPropertyInfo()
        With P34
            .Name = "ProductInfo"
            .Type = GetType(ProductInfo.Product)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
            .Caption = "Product Info"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
        End With
        S.Add(P34)

        ' The schema is added only after every property is in it, so Schemas never holds a partly
        ' built schema from this method.
        Me.Schemas.Add(S)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
	
	''' <summary>
	''' Resolves the concrete item type and looks for a public static PropertyDescriptors method on
	''' it, including inherited ones because of FlattenHierarchy. If one exists, it is invoked with
	''' no instance and no arguments. Otherwise TypeDescriptor.GetProperties reflects the type's
	''' properties directly.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim t As Type = App.GetAPITypeForInterface(GetType(MeetingRequirementActual))
        Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
        If mi Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
		Else
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function	
End Class
End Namespace
