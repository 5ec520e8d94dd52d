' Defines a typed, data-bindable collection of CustomerActivityView items backed by the
' CUS_ACTIVITY_VW database view, built on the BusinessObjectCollection base. InitializeClass
' records the list and item interface types and resolves their API types through [Global].App.
' InitializeSchema then builds one Schema describing the view's columns, code lookups and related
' lists, and Fill(Long) filters on one of those properties by its Name. The typed members
' (indexer, Find, FindAll, Expand, Add, Remove, Fill) each log, delegate to the base collection
' and cast results back to the view types. InitializeSchema reads _List when given no name, so
' InitializeClass must run before it.
Imports Milerel.API.Core
Imports Milerel.API.Core.Schema
Imports TIMSS.Shared
Imports Milerel.Logging
Imports APIcore = Milerel.API.Core
Imports Milerel.API.Core.LookupEnums

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable works with the SerializationInfo constructor below to let instances be
    ''' serialized. Bindable and ListBindable mark the class and its list for designer data binding.
    ''' Description supplies the display text CustomerActivityViewList, which is also the default
    ''' Name set in InitializeClass.
    ''' </summary>
    <Serializable, _
    System.ComponentModel.Description("CustomerActivityViewList"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)> _
    Public Class CustomerActivityViewList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One Shared logger serves every instance, and GetCurrentClassLogger names it after this
        ''' class, so all Debug traces below can be filtered by class. The public members pass
        ''' BusinessContext with their entries; InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Creates the list with no user, organization or parent supplied. This class adds nothing
        ''' of its own here, so any setup comes from the base constructor and the overrides below.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub
        ''' <summary>
        ''' Passes the user and the organization and organization-unit pair straight to the base;
        ''' this class keeps none of them in fields of its own.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub
        ''' <summary>
        ''' Builds the list under a name and a parent object. A non-empty Name that is already set
        ''' when InitializeClass runs is kept there rather than replaced by the default.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub
        ''' <summary>
        ''' Has the (SerializationInfo, StreamingContext) signature that .NET serialization uses to
        ''' rebuild ISerializable objects. The base does the work, and this overload must keep that
        ''' exact signature for that path to find it.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub
#Region " Object Initialization "
        ''' <summary>
        ''' Sets the identity the base collection works with: the default Name, the namespace value,
        ''' and the list and item types. Each type is stored both in interface form (_List, _Item)
        ''' and as the API type [Global].App maps it to (_ListType, _ItemType). InitializeSchema
        ''' falls back to _List.FullName, so this method must have run before InitializeSchema is
        ''' called without a name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty Name is replaced, so a name set before this runs survives. For
            ' example, a Name of "FollowUps" stays as it is, while "" becomes
            ' CustomerActivityViewList.
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerActivityViewList"
            End If
            ' Tags the collection with the CustomerInfo namespace value, matching the namespace
            ' this class is declared in.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List holds this class itself as the declared list type; InitializeSchema uses its
            ' FullName as the default schema name.
            _List = GetType(CustomerActivityViewList)
            ' The API type is resolved through [Global].App rather than taken directly. The
            ' concrete type in _ListType is therefore whatever the application maps
            ' CustomerActivityViewList to, which need not be this class.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' _Item and _ItemType follow the same two-step pattern for the element type.
            ' PropertyDescriptors repeats the same mapping of CustomerActivityView on its own, so
            ' both places resolve to the same concrete item type.
            _Item = GetType(CustomerActivityView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region
#Region " Data Schema "
        ''' <summary>
        ''' Returns the property descriptors of the concrete item type. It is Shared, so it can be
        ''' called with no list or item instance. The item interface is mapped to its API type
        ''' first, so the descriptors describe that mapped type, not CustomerActivityView as
        ''' declared.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerActivityView))
            ' Looks for a public Shared PropertyDescriptors method on the mapped item type;
            ' FlattenHierarchy lets a Shared method declared on a base class of that type count as
            ' well. If more than one public Shared overload of that name exists, GetMethod raises
            ' AmbiguousMatchException.
            Dim m As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' Fallback when the item type has no such method: TypeDescriptor.GetProperties returns
            ' the type's public properties, including any supplied by descriptor providers
            ' attached to it.
            If m Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            End If
            ' Invoke gets Nothing as its target because the method is Shared, and Nothing as its
            ' arguments, so the method found must take no parameters. A result that is not a
            ' PropertyDescriptorCollection makes DirectCast throw InvalidCastException.
            Return DirectCast(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
#End Region
#Region " Public Properties "
        ''' <summary>
        ''' Typed default indexer. An out-of-range index returns Nothing instead of throwing, so
        ''' callers must check the result. With Count = 3, indexes 0 to 2 return items, while -1 or
        ''' 3 return Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerActivityView
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType converts the stored element to CustomerActivityView and throws
                    ' InvalidCastException if the base list holds an element of another type at
                    ' that position.
                    Return CType(MyBase.Item(nIndex), CustomerActivityView)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region
#Region " Public Methods "
        ''' <summary>
        ''' Returns the first item for which Match is True, or Nothing when none matches or the list
        ''' is empty. It iterates the list returned by Me.Expand(), the typed overload below, rather
        ''' than Me directly, so each call runs the expansion again and searches what it returns.
        ''' </summary>
        Public Function [Find](ByVal Match As Predicate(Of CustomerActivityView)) As CustomerActivityView

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerActivityView))")

            ' The null check runs before Expand, so a missing predicate fails at once with
            ' ArgumentNullException and no expansion takes place.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' FirstOrDefault stops at the first match, so Match is not called on later items.
            ' Items are tested in the order the expanded list yields them, and an exception thrown
            ' by the predicate propagates out of Find.
            Return (From i As CustomerActivityView In Me.Expand() Where Match(i)).FirstOrDefault

        End Function

        ''' <summary>
        ''' Runs the same search as Find but collects every match into a new List, in expansion
        ''' order. No match gives an empty List, never Nothing. The List is separate from this
        ''' collection, so adding to or removing from it leaves the collection unchanged.
        ''' </summary>
        Public Function [FindAll](ByVal Match As Predicate(Of CustomerActivityView)) As List(Of CustomerActivityView)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerActivityView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' ToList calls Match once per expanded item. For example, a list of 5 items with 2
            ' matches gives a result with Count 2.
            Return (From i As CustomerActivityView In Me.Expand() Where Match(i)).ToList

        End Function
        ''' <summary>
        ''' Typed wrappers over the base Expand: each logs, calls the base overload with the same
        ''' arguments and casts the result to CustomerActivityViewList. They are declared Overloads,
        ''' not Overrides, so a call made through a BusinessObjectCollection variable reaches the
        ''' base method directly and skips this logging and cast.
        ''' </summary>
        Public Overloads Function [Expand]() As CustomerActivityViewList

            _logger.Debug(BusinessContext, "Executing Expand()")

            ' DirectCast performs no conversion. If the base returns any other collection type,
            ' this line throws InvalidCastException rather than handing back a wrongly typed list.
            Return DirectCast(MyBase.Expand, CustomerActivityViewList)

        End Function
        ''' <summary>
        ''' Passes newFilter through unchanged; this class adds no conditions of its own to it.
        ''' </summary>
        Public Overloads Function [Expand](ByVal newFilter As Filter) As CustomerActivityViewList

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return DirectCast(MyBase.Expand(newFilter), CustomerActivityViewList)

        End Function
        ''' <summary>
        ''' The append flag goes to the base as it is; this class neither reads nor changes it.
        ''' </summary>
        Public Overloads Function [Expand](ByVal newFilter As Filter, ByVal append As Boolean) As CustomerActivityViewList

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return DirectCast(MyBase.Expand(newFilter, append), CustomerActivityViewList)

        End Function
        ''' <summary>
        ''' Loads the collection for a single activity by resetting Filter, adding one condition on
        ''' CustomerActivityId and running the parameterless Fill. The condition name must equal the
        ''' Name given to the key property in InitializeSchema. For example, Fill(1001) filters on
        ''' the property mapped to CUS_ACTIVITY_ID with the value 1001.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerActivityId As Long)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerActivityId As Long)")

            ' Reset comes first so that conditions left on Filter by earlier calls are not carried
            ' into this load.
            Filter.Reset()
            Filter.Add("CustomerActivityId", CustomerActivityId)
            ' The parameterless Fill runs only after the filter is set, so the load sees the new
            ' condition; swapping these steps would load with the previous filter.
            Me.Fill()

        End Sub
#End Region
#Region " Collection Management "
        ''' <summary>
        ''' Adds an existing item and returns MyBase.Count - 1, read after the add. With 4 items
        ''' before the call, Count becomes 5 and the method returns 4.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerActivityView) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerActivityView)")

            MyBase.Add(Item)
            Return (MyBase.Count - 1)

        End Function
        ''' <summary>
        ''' Asks the base to create and add a new item, then returns it typed. DirectCast throws
        ''' InvalidCastException if the base produces something that is not a CustomerActivityView.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerActivityView

            _logger.Debug(BusinessContext, "Executing Add()")

            Return DirectCast(MyBase.Add(), CustomerActivityView)

        End Function
        ''' <summary>
        ''' Typed removal. A Nothing item stays Nothing through the CType and is handed to the base
        ''' as Nothing.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CustomerActivityView)

            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerActivityView)")

            ' CType upcasts the item to BusinessObject so that the call binds to the base overload
            ' taking a BusinessObject.
            MyBase.Remove(CType(Item, BusinessObject))

        End Sub

#End Region

#Region " Schema Initialization "
        ''' <summary>
        ''' Builds the single Schema for this list. The two optional arguments override the schema
        ''' name and the item caption; "" or Nothing falls back to _List.FullName and "Customer
        ''' Activity View". Each property object is configured and then added, and the finished
        ''' schema is registered in Schemas only at the end.
        ''' </summary>
        Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As Schema = New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' This fallback dereferences _List, which in this class is assigned only by
                ' InitializeClass; if _List has not been set, this line throws
                ' NullReferenceException.
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Customer Activity View"
            End If
            ' Every ColumnName below refers to this view, whose object type is set to View two
            ' lines down, so a property maps correctly only while CUS_ACTIVITY_VW has that column.
            oSchema.TableName = "CUS_ACTIVITY_VW"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
#Region " oSchema Property Definitions"

            '	Add any object-specific logic here. Do not make modifications below this line.
            Dim oCustomerActivityId As LongValuePropertyInfo = New LongValuePropertyInfo()

            ' Activity ID is the key: it is required and is the only property in this schema given
            ' a KeyPosition. Its range is 0 to twelve nines (999999999999), which needs Long,
            ' because Integer stops at 2147483647. Fill(Long) filters on this property's Name.
            With oCustomerActivityId
                .Name = "CustomerActivityId"
                .ColumnName = "CUS_ACTIVITY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Activity ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                ' PropertySequenceNumber orders the identifying properties: MasterCustomerId is 1,
                ' SubCustomerId 2, this ID 3 and Subsystem 4. They are the only four properties
                ' here that set it.
                .PropertySequenceNumber = 3
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            oSchema.Add(oCustomerActivityId)

            Dim oOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' Organization and organization unit are required strings of at most 8 characters. The
            ' StaffUserId, Fund, Campaign and Appeal lookups name these two properties as
            ' parameter values, and LetterInfo joins on them, so their Name strings must stay in
            ' step with those references.
            With oOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 8
            End With
            oSchema.Add(oOrganizationId)


            Dim oOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' Shares TypeRef ORG and the 8-character limit with OrganizationId. It is also the
            ' property whose LetterInfo relationship pair carries False as its third argument.
            With oOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 8
            End With
            oSchema.Add(oOrganizationUnitId)


            Dim oMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' Master customer ID is not marked required, unlike the organization columns. It heads
            ' the PropertySequenceNumber order and is one of the two columns that the Customer and
            ' Communications lists join on.
            With oMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .PropertySequenceNumber = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                ' The maximum length is not a literal. It is read from the cached CUS application
                ' parameter CUSTOMER_ID_LENGTH, with a new BusinessContext, each time the schema
                ' is built. All seven CUSTOMER_ID properties in this schema use the same lookup,
                ' so changing that parameter changes all their limits together.
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue

            End With
            oSchema.Add(oMasterCustomerId)

            Dim oSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()

            ' Sub customer ID is the second half of the customer key alongside MasterCustomerId.
            ' Its allowed values run from 0 to 999, so a four-digit value such as 1000 is outside
            ' the declared range.
            With oSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .PropertySequenceNumber = 2
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999

            End With
            oSchema.Add(oSubCustomerId)

            Dim oOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' Order number is a string of at most 10 characters rather than a number, so any
            ' leading zeros in stored values are kept.
            With oOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 10
            End With
            oSchema.Add(oOrderNumber)

            Dim oOrderLineNumber As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()

            ' Order line number shares TypeRef SUB_SEQUENCE with the sub customer IDs, but its
            ' range starts at -999 rather than 0, so negative line numbers down to -999 fall
            ' within the declared bounds.
            With oOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = -999
                .MaxValue = 999

            End With
            oSchema.Add(oOrderLineNumber)

            Dim oLetterId As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' LetterId is one of the three LetterInfo join columns. MinLength 0 permits an empty
            ' string, and values up to 24 characters fit.
            With oLetterId
                .Name = "LetterId"
                .ColumnName = "LETTER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Standard Letter ID"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(oLetterId)


            Dim oActivityDate As DateValuePropertyInfo = New DateValuePropertyInfo

            ' Activity date is required and searchable. It sets no MinValue or MaxValue, so no
            ' Date is outside declared bounds.
            With oActivityDate
                .Name = "ActivityDate"
                .ColumnName = "ACTIVITY_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Date"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With

            oSchema.Add(oActivityDate)

            Dim oActivityText As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' ActivityText and Resolution both use TypeRef varchar(max) and set no MaxLength,
            ' unlike the fixed-width text columns around them.
            With oActivityText
                .Name = "ActivityText"
                .ColumnName = "ACTIVITY_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Activity Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar(max)"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With

            oSchema.Add(oActivityText)


            Dim oAddressLabel As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' The address label allows up to 800 characters, ten times the 80 used by the name
            ' columns.
            With oAddressLabel
                .Name = "AddressLabel"
                .ColumnName = "ADDRESS_LABEL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address Label"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 800
            End With
            oSchema.Add(oAddressLabel)

            Dim oPersonContacted As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' PersonContacted is free text of up to 80 characters. The PersonContactedCustomer
            ' list further down joins through the Reference customer columns, not through this
            ' value.
            With oPersonContacted
                .Name = "PersonContacted"
                .ColumnName = "PERSON_CONTACTED"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Person Contacted"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 80
            End With

            oSchema.Add(oPersonContacted)

            Dim oResolvedFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()

            ' ResolvedFlag defaults to False. ResolvedDate, declared further down, is a separate
            ' date with no bounds or default, and nothing in this schema ties the two together.
            With oResolvedFlag
                .Name = "ResolvedFlag"
                .ColumnName = "RESOLVED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resolved"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .DefaultValue = (False)
            End With

            oSchema.Add(oResolvedFlag)


            Dim oReferenceMasterCustomer As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' Reference customer is a second master and sub pair. Both PersonContactedCustomer and
            ' ReferenceCustomer join to Customers through ReferenceMasterCustomer and
            ' ReferenceSubCustomer.
            With oReferenceMasterCustomer
                .Name = "ReferenceMasterCustomer"
                .ColumnName = "REFERENCE_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Referenced Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With

            oSchema.Add(oReferenceMasterCustomer)

            Dim oReferenceSubCustomer As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()

            ' Unlike SubCustomerId, this sub ID accepts values from -999 to 999.
            With oReferenceSubCustomer
                .Name = "ReferenceSubCustomer"
                .ColumnName = "REFERENCE_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = -999
                .MaxValue = 999
            End With

            oSchema.Add(oReferenceSubCustomer)

            Dim oFollowupDate As New DateValuePropertyInfo
            ' FollowupDate and FollowupActionDate are independent dates with no bounds or
            ' defaults; nothing in this schema orders one relative to the other.
            With oFollowupDate
                .Name = "FollowupDate"
                .ColumnName = "FOLLOWUP_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Follow-up"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oFollowupDate)

            Dim oFollowupActionDate As New DateValuePropertyInfo
            With oFollowupActionDate
                .Name = "FollowupActionDate"
                .ColumnName = "FOLLOWUP_ACTION_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Follow-up Action"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oFollowupActionDate)

            Dim oParentActivityId As New LongValuePropertyInfo
            ' ParentActivityId links a follow-up to the activity it follows. The
            ' ParentActivityRecord list joins it to CustomerActivityId, and FollowUpActivityViews
            ' uses the reverse pair to reach the children. It has the same 0 to 999999999999 range
            ' as the key, so any valid key value fits.
            With oParentActivityId
                .Name = "ParentActivityId"
                .ColumnName = "PARENT_ACTIVITY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Activity ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oParentActivityId)

            Dim oComments As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Comments allows up to 2000 characters, the largest fixed MaxLength in this schema.
            With oComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 2000
            End With
            oSchema.Add(oComments)

            Dim oKeyCode As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Key code sets no MaxLength, whereas MarketCode and ListCode, declared next with the
            ' same varchar TypeRef, are capped at 24 characters.
            With oKeyCode
                .Name = "KeyCode"
                .ColumnName = "KEY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Key Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oKeyCode)

            Dim oMarketCode As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oMarketCode
                .Name = "MarketCode"
                .ColumnName = "MARKET_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Market Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 24
            End With
            oSchema.Add(oMarketCode)

            Dim oListCode As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oListCode
                .Name = "ListCode"
                .ColumnName = "LIST_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "List Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = 24
            End With
            oSchema.Add(oListCode)

            Dim oProspectId As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Prospect ID is typed CUSTOMER_ID and so takes its length from CUSTOMER_ID_LENGTH. It
            ' has no sub ID partner, and no list in this schema joins on it.
            With oProspectId
                .Name = "ProspectId"
                .ColumnName = "PROSPECT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prospect ID"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            oSchema.Add(oProspectId)

            Dim oDetailDisplayFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            ' Unlike the other Boolean flags here, DetailDisplayFlag sets no DefaultValue and is
            ' not offered for advanced search.
            With oDetailDisplayFlag
                .Name = "DetailDisplayFlag"
                .ColumnName = "DETAIL_DISPLAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Display Detail"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oDetailDisplayFlag)

            Dim oBillMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Bill-to customer: a master ID of the configured length, plus a sub ID limited to 0
            ' to 999. No list in this schema joins on this pair.
            With oBillMasterCustomerId
                .Name = "BillMasterCustomerId"
                .ColumnName = "BILL_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bill-To ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            oSchema.Add(oBillMasterCustomerId)

            Dim oBillSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With oBillSubCustomerId
                .Name = "BillSubCustomerId"
                .ColumnName = "BILL_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999
            End With
            oSchema.Add(oBillSubCustomerId)

            Dim oEmployerMasterCustomer As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' The Employer list below joins this pair, EmployerMasterCustomer and
            ' EmployerSubCustomer, to a Customer's MasterCustomerId and SubCustomerId. Its sub ID
            ' accepts values from -999 to 999.
            With oEmployerMasterCustomer
                .Name = "EmployerMasterCustomer"
                .ColumnName = "EMPLOYER_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Employer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            oSchema.Add(oEmployerMasterCustomer)


            Dim oEmployerSubCustomer As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With oEmployerSubCustomer
                .Name = "EmployerSubCustomer"
                .ColumnName = "EMPLOYER_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = -999
                .MaxValue = 999
            End With
            oSchema.Add(oEmployerSubCustomer)

            Dim oParentProductCode As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' The variable is oParentProductCode, but the registered Name is ParentProduct.
            ' Lookups, filters and relationships see only the Name string, so code elsewhere must
            ' refer to ParentProduct.
            With oParentProductCode
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(oParentProductCode)

            Dim oProductCode As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oProductCode
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(oProductCode)


            Dim oBaseTotalAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' The Decimal bounds of plus or minus 9999999999999.99 allow 13 digits before the
            ' point and 2 after, 15 in all. The D suffix makes the literals Decimal, so the two
            ' decimal places are not subject to Double rounding.
            With oBaseTotalAmount
                .Name = "BaseTotalAmount"
                .ColumnName = "BASE_TOTAL_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            oSchema.Add(oBaseTotalAmount)

            Dim oPrivateContactFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()

            ' PrivateContactFlag defaults to False and, unlike DetailDisplayFlag, is offered for
            ' advanced search.
            With oPrivateContactFlag
                .Name = "PrivateContactFlag"
                .ColumnName = "PRIVATE_CONTACT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Mark Private"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .DefaultValue = (False)
            End With

            oSchema.Add(oPrivateContactFlag)
            Dim oOrderQuantity As New LongValuePropertyInfo
            ' Quantity is Long because its bounds of plus or minus 9999999999 (ten digits) exceed
            ' Integer's maximum of 2147483647. Its default is 0.
            With oOrderQuantity
                .Name = "OrderQuantity"
                .ColumnName = "ORDER_QTY"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .DefaultValue = (0)
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            oSchema.Add(oOrderQuantity)

            Dim oResolvedDate As New DateValuePropertyInfo
            With oResolvedDate
                .Name = "ResolvedDate"
                .ColumnName = "RESOLVED_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resolved Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oResolvedDate)

            Dim oActivityMessageId As New IntegerValuePropertyInfo
            With oActivityMessageId
                .Name = "ActivityMessageId"
                .ColumnName = "CUS_ACTIVITY_MSG_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Activity Message Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            oSchema.Add(oActivityMessageId)
            Dim oCommitteeMemberId As New LongValuePropertyInfo
            ' The committee columns are the member ID, the term begin and end dates, and the
            ' position code and sub-code further down. Of these, only the position codes go
            ' through lookups, and no list joins on the member ID.
            With oCommitteeMemberId
                .Name = "CommitteeMemberId"
                .ColumnName = "COM_COMMITTEE_MEMBER_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Member"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999999999999
            End With

            oSchema.Add(oCommitteeMemberId)

            Dim oCommitteeTermBeginDate As New DateValuePropertyInfo
            With oCommitteeTermBeginDate
                .Name = "CommitteeTermBeginDate"
                .ColumnName = "COMMITTEE_TERM_BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Term Begin"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With


            oSchema.Add(oCommitteeTermBeginDate)


            Dim oCommitteeTermEndDate As New DateValuePropertyInfo
            With oCommitteeTermEndDate
                .Name = "CommitteeTermEndDate"
                .ColumnName = "COMMITTEE_TERM_END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Term End"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oCommitteeTermEndDate)

            Dim oRepresentingMasterCustomer As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Representing customer pair: a master ID of the configured length, plus a sub ID with
            ' a MaxValue of 999.
            With oRepresentingMasterCustomer
                .Name = "RepresentingMasterCustomer"
                .ColumnName = "REPRESENTING_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Representing"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = Nothing
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With

            oSchema.Add(oRepresentingMasterCustomer)

            Dim oRepresentingSubCustomer As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()

            With oRepresentingSubCustomer
                .Name = "RepresentingSubCustomer"
                .ColumnName = "REPRESENTING_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = Nothing
                .MaxValue = 999
            End With
            oSchema.Add(oRepresentingSubCustomer)


            Dim oAbstractSubmissionId As New LongValuePropertyInfo
            ' Marked read-only for both insert and update; AuthorRoleCode is the only other
            ' property in this schema flagged that way.
            With oAbstractSubmissionId
                .Name = "AbstractSubmissionId"
                .ColumnName = "ABS_SUBMISSION_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Submission Id"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oAbstractSubmissionId)
            Dim oPlanId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oPlanId
                .Name = "PlanId"
                .ColumnName = "PLAN_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Plan Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(oPlanId)
            Dim oNTSSentMessageUniqueID As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' The notification message ID is kept as unbounded varchar text, with no MaxLength,
            ' rather than as a number.
            With oNTSSentMessageUniqueID
                .Name = "NTSSentMessageUniqueID"
                .ColumnName = "NTS_SENT_MESSAGE_UNIQUE_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Notification Sent Message Unique ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oNTSSentMessageUniqueID)


            Dim oOutlookConversationId As StringValuePropertyInfo = New StringValuePropertyInfo()


            ' Both Outlook IDs declare TypeRef VARCHAR(36) but set no MaxLength, so the width
            ' appears only in the TypeRef text.
            With oOutlookConversationId
                .Name = "OutlookConversationId"
                .ColumnName = "OUTLOOK_CONVERSATION_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Outlook Conversation Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "VARCHAR(36)"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oOutlookConversationId)

            Dim oOutlookActivityId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oOutlookActivityId
                .Name = "OutlookActivityId"
                .ColumnName = "OUTLOOK_ACTIVITY_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Outlook Activity Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "VARCHAR(36)"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oOutlookActivityId)

            Dim oFundRaisingProspectMovesPlanId As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' The fund-raising columns (moves plan ID, its task name and the appeal activity ID)
            ' are plain values. The Fund, Campaign, Appeal and AppealActivityCode lookups further
            ' down are separate properties whose parameters do not refer to them.
            With oFundRaisingProspectMovesPlanId
                .Name = "FundRaisingProspectMovesPlanId"
                .ColumnName = "FND_PROSPECT_MOVES_PLAN_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fund Raising Prospect Moves Plan Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oFundRaisingProspectMovesPlanId)

            Dim oFundRaisingProspectMovesPlanTaskName As StringValuePropertyInfo = New StringValuePropertyInfo
            With oFundRaisingProspectMovesPlanTaskName
                .Name = "FundRaisingProspectMovesPlanTaskName"
                .ColumnName = "FND_PROSPECT_MOVES_PLAN_TASK_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Task Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(oFundRaisingProspectMovesPlanTaskName)

            Dim oFundRaisingAppealActivityId As LongValuePropertyInfo = New LongValuePropertyInfo()
            With oFundRaisingAppealActivityId
                .Name = "FundRaisingAppealActivityId"
                .ColumnName = "FND_APPEAL_ACTIVITY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Appeal Activity ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            oSchema.Add(oFundRaisingAppealActivityId)


            Dim oResolution As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oResolution
                .Name = "Resolution"
                .ColumnName = "RESOLUTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resolution"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar(max)"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oResolution)

            Dim oOnBehalfMasterCustomer As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' The OnBehalfCustomer list joins on this pair.
            With oOnBehalfMasterCustomer
                .Name = "OnBehalfMasterCustomer"
                .ColumnName = "ON_BEHALF_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "On Behalf Master Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            oSchema.Add(oOnBehalfMasterCustomer)

            Dim oOnBehalfSubCustomer As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            ' Its range runs from 0 to 9999, one digit wider than the 999 maximum of every other
            ' sub ID in this schema.
            With oOnBehalfSubCustomer
                .Name = "OnBehalfSubCustomer"
                .ColumnName = "ON_BEHALF_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "On Behalf Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .MinValue = 0
                .MaxValue = 9999
            End With
            oSchema.Add(oOnBehalfSubCustomer)

            ' From here on, properties are set one statement at a time instead of inside With
            ' blocks; the effect on each object is the same.
            Dim oEmailHeader As New StringValuePropertyInfo()
            oEmailHeader.Name = "EmailHeader"
            oEmailHeader.ColumnName = "EMAIL_HEADER"
            oEmailHeader.Type = GetType(String)
            oEmailHeader.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oEmailHeader.Caption = "Email Header"
            oEmailHeader.IsValueType = True
            oEmailHeader.IsAvailableforAdvancedSearch = True
            oEmailHeader.IsNumberGeneratedUpfront = False
            oEmailHeader.Unicode = False
            oEmailHeader.TypeRef = "COMMENTS_MEDIUM"
            oEmailHeader.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oEmailHeader.MinLength = 0
            oEmailHeader.MaxLength = 80
            oSchema.Add(oEmailHeader)

            Dim oEmailFileName As New StringValuePropertyInfo()
            oEmailFileName.Name = "EmailFileName"
            oEmailFileName.ColumnName = "EMAIL_FILE"
            oEmailFileName.Type = GetType(String)
            oEmailFileName.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oEmailFileName.Caption = "Email File"
            oEmailFileName.IsValueType = True
            oEmailFileName.IsAvailableforAdvancedSearch = True
            oEmailFileName.IsNumberGeneratedUpfront = False
            oEmailFileName.Unicode = False
            oEmailFileName.TypeRef = "varchar"
            oEmailFileName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oEmailFileName.MinLength = 0
            oEmailFileName.MaxLength = 80
            oSchema.Add(oEmailFileName)

            Dim oMKT800EmailMessageCode As New StringValuePropertyInfo()
            ' The caption repeats the property name exactly, rather than using a spaced form like
            ' the other captions.
            oMKT800EmailMessageCode.Name = "MKT800EmailMessageCode"
            oMKT800EmailMessageCode.ColumnName = "MKT800_EMAIL_MESSAGE_CODE"
            oMKT800EmailMessageCode.Type = GetType(String)
            oMKT800EmailMessageCode.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oMKT800EmailMessageCode.Caption = "MKT800EmailMessageCode"
            oMKT800EmailMessageCode.IsValueType = True
            oMKT800EmailMessageCode.IsNumberGeneratedUpfront = False
            oMKT800EmailMessageCode.Unicode = False
            oMKT800EmailMessageCode.TypeRef = "varchar"
            oMKT800EmailMessageCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oMKT800EmailMessageCode.MinLength = 0
            oMKT800EmailMessageCode.MaxLength = 24
            oSchema.Add(oMKT800EmailMessageCode)

            Dim oLastFirstName As New StringValuePropertyInfo()
            oLastFirstName.Name = "LastFirstName"
            oLastFirstName.ColumnName = "LAST_FIRST_NAME"
            oLastFirstName.Type = GetType(String)
            oLastFirstName.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oLastFirstName.Caption = "Last First Name"
            oLastFirstName.IsValueType = True
            oLastFirstName.IsAvailableforAdvancedSearch = True
            oLastFirstName.IsNumberGeneratedUpfront = False
            oLastFirstName.Unicode = False
            oLastFirstName.TypeRef = "FULL_NAME"
            oLastFirstName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oLastFirstName.MinLength = 0
            oLastFirstName.MaxLength = 80
            oSchema.Add(oLastFirstName)

            Dim oLabelName As New StringValuePropertyInfo()
            oLabelName.Name = "LabelName"
            oLabelName.ColumnName = "LABEL_NAME"
            oLabelName.Type = GetType(String)
            oLabelName.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oLabelName.Caption = "Last First Name"
            oLabelName.IsValueType = True
            oLabelName.IsAvailableforAdvancedSearch = True
            oLabelName.IsNumberGeneratedUpfront = False
            oLabelName.Unicode = False
            oLabelName.TypeRef = "FULL_NAME"
            oLabelName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oLabelName.MinLength = 0
            oLabelName.MaxLength = 80
            oSchema.Add(oLabelName)

            ' The variable oFullName registers the property SearchName over column SEARCH_NAME, so
            ' anything that refers to it by name must use SearchName.
            Dim oFullName As New StringValuePropertyInfo()
            oFullName.Name = "SearchName"
            oFullName.ColumnName = "SEARCH_NAME"
            oFullName.Type = GetType(String)
            oFullName.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oFullName.Caption = "Search Name"
            oFullName.IsValueType = True
            oFullName.IsAvailableforAdvancedSearch = True
            oFullName.IsNumberGeneratedUpfront = False
            oFullName.Unicode = False
            oFullName.TypeRef = "varchar"
            oFullName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oFullName.MinLength = 0
            oFullName.MaxLength = 80
            oSchema.Add(oFullName)


            ' ParentActivityFlag defaults to False. Like ChildCount (caption Follow-Up Count), it
            ' is mapped to its own view column rather than derived here from ParentActivityId.
            Dim oParentActivityFlag As New BooleanValuePropertyInfo()
            oParentActivityFlag.Name = "ParentActivityFlag"
            oParentActivityFlag.ColumnName = "PARENT_ACTIVITY_FLAG"
            oParentActivityFlag.Type = GetType(Boolean)
            oParentActivityFlag.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oParentActivityFlag.Caption = "Parent Activity"
            oParentActivityFlag.IsValueType = True
            oParentActivityFlag.IsAvailableforAdvancedSearch = True
            oParentActivityFlag.IsNumberGeneratedUpfront = False
            oParentActivityFlag.Unicode = False
            oParentActivityFlag.TypeRef = "YES_NO"
            oParentActivityFlag.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oParentActivityFlag.DefaultValue = (False)
            oSchema.Add(oParentActivityFlag)

            Dim oAnonymousFlag As New BooleanValuePropertyInfo()
            oAnonymousFlag.Name = "AnonymousFlag"
            oAnonymousFlag.ColumnName = "ANONYMOUS_FLAG"
            oAnonymousFlag.Type = GetType(Boolean)
            oAnonymousFlag.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oAnonymousFlag.Caption = "Anonymous"
            oAnonymousFlag.IsValueType = True
            oAnonymousFlag.IsAvailableforAdvancedSearch = True
            oAnonymousFlag.IsNumberGeneratedUpfront = False
            oAnonymousFlag.Unicode = False
            oAnonymousFlag.TypeRef = "YES_NO"
            oAnonymousFlag.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oAnonymousFlag.DefaultValue = (False)
            oSchema.Add(oAnonymousFlag)

            Dim oContactTrackingFlag As New BooleanValuePropertyInfo()
            oContactTrackingFlag.Name = "ContactTrackingFlag"
            oContactTrackingFlag.ColumnName = "CONTACT_TRACKING_FLAG"
            oContactTrackingFlag.Type = GetType(Boolean)
            oContactTrackingFlag.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oContactTrackingFlag.Caption = "Contact Tracking"
            oContactTrackingFlag.IsValueType = True
            oContactTrackingFlag.IsAvailableforAdvancedSearch = True
            oContactTrackingFlag.IsNumberGeneratedUpfront = False
            oContactTrackingFlag.Unicode = False
            oContactTrackingFlag.TypeRef = "YES_NO"
            oContactTrackingFlag.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oContactTrackingFlag.DefaultValue = (False)
            oSchema.Add(oContactTrackingFlag)

            ' ChildCount is required and defaults to 0, with bounds of 0 to 999999999. Nine nines
            ' fit within Integer, whose maximum is 2147483647.
            Dim oChildCount As New IntegerValuePropertyInfo
            oChildCount.Name = "ChildCount"
            oChildCount.ColumnName = "CHILD_COUNT"
            oChildCount.Type = GetType(Integer)
            oChildCount.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oChildCount.Caption = "Follow-Up Count"
            oChildCount.IsValueType = True
            oChildCount.IsRequired = True
            oChildCount.IsNumberGeneratedUpfront = False
            oChildCount.Unicode = False
            oChildCount.TypeRef = "int"
            oChildCount.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oChildCount.DefaultValue = (0)
            oChildCount.MinValue = 0
            oChildCount.MaxValue = 999999999
            oSchema.Add(oChildCount)

            ' The audit columns are AddedBy, AddedOn, ChangedBy and ChangedOn. Only AddedBy is
            ' required, and both user columns are 20-character USER_ID strings.
            Dim oAddedBy As New StringValuePropertyInfo
            oAddedBy.Name = "AddedBy"
            oAddedBy.ColumnName = "ADDOPER"
            oAddedBy.Type = GetType(String)
            oAddedBy.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oAddedBy.Caption = "Added by"
            oAddedBy.IsValueType = True
            oAddedBy.IsRequired = True
            oAddedBy.IsNumberGeneratedUpfront = False
            oAddedBy.Unicode = False
            oAddedBy.TypeRef = "USER_ID"
            oAddedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oAddedBy.MaxLength = 20
            oSchema.Add(oAddedBy)

            Dim oAddedOn As New DateValuePropertyInfo
            oAddedOn.Name = "AddedOn"
            oAddedOn.ColumnName = "ADDDATE"
            oAddedOn.Type = GetType(Date)
            oAddedOn.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oAddedOn.Caption = "Added on"
            oAddedOn.IsValueType = True
            oAddedOn.IsNumberGeneratedUpfront = False
            oAddedOn.Unicode = False
            oAddedOn.TypeRef = "datetime"
            oAddedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oSchema.Add(oAddedOn)

            Dim oChangedBy As New StringValuePropertyInfo
            oChangedBy.Name = "ChangedBy"
            oChangedBy.ColumnName = "MODOPER"
            oChangedBy.Type = GetType(String)
            oChangedBy.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oChangedBy.Caption = "Modified by"
            oChangedBy.IsValueType = True
            oChangedBy.IsNumberGeneratedUpfront = False
            oChangedBy.Unicode = False
            oChangedBy.TypeRef = "USER_ID"
            oChangedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oChangedBy.MaxLength = 20
            oSchema.Add(oChangedBy)

            Dim oChangedOn As New DateValuePropertyInfo
            oChangedOn.Name = "ChangedOn"
            oChangedOn.ColumnName = "MODDATE"
            oChangedOn.Type = GetType(Date)
            oChangedOn.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oChangedOn.Caption = "Modified on"
            oChangedOn.IsValueType = True
            oChangedOn.IsNumberGeneratedUpfront = False
            oChangedOn.Unicode = False
            oChangedOn.TypeRef = "datetime"
            oChangedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oSchema.Add(oChangedOn)

            ' Concurrency ID is a Long between 0 and 999999999999 with no default; this schema
            ' only declares it.
            Dim oConcurrencyId As New LongValuePropertyInfo
            oConcurrencyId.Name = "ConcurrencyId"
            oConcurrencyId.ColumnName = "CONCURRENCY_ID"
            oConcurrencyId.Type = GetType(Long)
            oConcurrencyId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            oConcurrencyId.Caption = "Concurrency ID"
            oConcurrencyId.IsValueType = True
            oConcurrencyId.IsNumberGeneratedUpfront = False
            oConcurrencyId.Unicode = False
            oConcurrencyId.TypeRef = "CONCURRENCY_ID"
            oConcurrencyId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            oConcurrencyId.MinValue = 0
            oConcurrencyId.MaxValue = 999999999999
            oSchema.Add(oConcurrencyId)

            ' Code properties are checked through named lookups rather than ranges. ActivityCode
            ' is required and uses AppCodeLookup with fixed Subsystem CUS and Type ACTIVITY
            ' parameters.
            Dim oActivityCode As New CodePropertyInfo()
            With oActivityCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "ActivityCode"
                .ColumnName = "activity_code"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Activity"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                ' Across this schema, the third CodeParameter argument is True exactly where the
                ' second argument names another property, such as ActivityCode, Subsystem or
                ' OrganizationId, and False where it is a fixed value such as CUS.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ACTIVITY", False))
            End With
            oSchema.Add(oActivityCode)

            Dim oActivitySubcode As New CodePropertyInfo()
            ' Sub-activity depends on the activity chosen. Its Code parameter names ActivityCode,
            ' so renaming the ActivityCode property would break this parameter; the CUS and
            ' ACTIVITY values repeat those of ActivityCode.
            With oActivitySubcode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppSubcodeLookup"
                .Name = "ActivitySubcode"
                .ColumnName = "activity_subcode"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Sub-Activity"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Code", "ActivityCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ACTIVITY", False))
            End With
            oSchema.Add(oActivitySubcode)

            Dim oSubsystem As New CodePropertyInfo()
            ' Subsystem is required, uses the Lookup kind with AppSubsystemLookup and no
            ' parameters, and comes fourth in the PropertySequenceNumber order. RateStructure,
            ' RateCode and AuthorRoleCode name this property as their Subsystem parameter.
            With oSubsystem
                .LookupType = LookupConfigType.Lookup
                .LookupName = "AppSubsystemLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 4
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
            End With
            oSchema.Add(oSubsystem)

            Dim oCallTypeCode As New CodePropertyInfo()
            ' Call type, topic and subject all use the fixed MRM subsystem. CallTopicSubcode names
            ' CallTopicCode as its Code parameter, in the same way ActivitySubcode names
            ' ActivityCode.
            With oCallTypeCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "CallTypeCode"
                .ColumnName = "CALL_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Call Type"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New CodeParameter("Type", "CALL_TYPE", False))
            End With
            oSchema.Add(oCallTypeCode)

            Dim oCallTopicCode As New CodePropertyInfo()
            With oCallTopicCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "CallTopicCode"
                .ColumnName = "CALL_TOPIC_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Topic"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New CodeParameter("Type", "CALL_TOPIC", False))
            End With
            oSchema.Add(oCallTopicCode)


            Dim oCallTopicSubcode As New CodePropertyInfo()
            With oCallTopicSubcode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppSubcodeLookup"
                .Name = "CallTopicSubcode"
                .ColumnName = "CALL_TOPIC_SUBCODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Subject"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Code", "CallTopicCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New CodeParameter("Type", "CALL_TOPIC", False))
            End With
            oSchema.Add(oCallTopicSubcode)

            Dim oStaffUserId As New CodePropertyInfo()
            ' Staff assigned is a user ID looked up through SecUserLookup, with this row's
            ' OrganizationId and OrganizationUnitId named as ORG_ID and ORG_UNIT_ID. The
            ' StaffUserInfo list joins the same property to UserId.
            With oStaffUserId
                .LookupType = LookupConfigType.Lookup
                .LookupName = "SecUserLookup"
                .Name = "StaffUserId"
                .ColumnName = "STAFF_USER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Staff Assigned"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))

            End With
            oSchema.Add(oStaffUserId)


            Dim oCustomerClassCode As New CodePropertyInfo()

            ' Customer class and status are both fixed to the CUS subsystem, with types
            ' CUSTOMER_CLASS and CUSTOMER_STATUS respectively.
            With oCustomerClassCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "CustomerClassCode"
                .ColumnName = "CUSTOMER_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Customer Class"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", False))
            End With
            oSchema.Add(oCustomerClassCode)

            Dim oCustomerStatusCode As New CodePropertyInfo()

            With oCustomerStatusCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "CustomerStatusCode"
                .ColumnName = "CUSTOMER_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Customer Status"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", False))
            End With
            oSchema.Add(oCustomerStatusCode)

            Dim oRateStructure As New CodePropertyInfo()

            ' RateStructure and RateCode take their Subsystem parameter from this row's Subsystem
            ' property rather than from a fixed code, so their lookups follow whatever subsystem
            ' the row holds.
            With oRateStructure
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "RateStructure"
                .ColumnName = "RATE_STRUCTURE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Rate Structure"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "RATE_STRUCTURE", False))
            End With
            oSchema.Add(oRateStructure)

            Dim oRateCode As New CodePropertyInfo()

            With oRateCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "RateCode"
                .ColumnName = "RATE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Rate Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "RATE", False))
            End With
            oSchema.Add(oRateCode)

            Dim oCommitteePositionCode As New CodePropertyInfo()

            ' Committee position uses the fixed COM and POSITION values, and
            ' CommitteePositionSubCode below names this property as its Code parameter.
            With oCommitteePositionCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "CommitteePositionCode"
                .ColumnName = "COMMITTEE_POSITION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Committee Position"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("SUBSYSTEM", "COM", False))
                .Parameters.Add(New CodeParameter("TYPE", "POSITION", False))
            End With
            oSchema.Add(oCommitteePositionCode)

            Dim oCommitteePositionSubCode As New CodePropertyInfo()

            With oCommitteePositionSubCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppSubcodeLookup"
                .Name = "CommitteePositionSubCode"
                .ColumnName = "COMMITTEE_POSITION_SUBCODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Sub-Position"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Code", "CommitteePositionCode", True))
                .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
                .Parameters.Add(New CodeParameter("Type", "POSITION", False))
            End With
            oSchema.Add(oCommitteePositionSubCode)

            Dim oAuthorRoleCode As New CodePropertyInfo()

            ' Author role is read-only on both insert and update. It takes Subsystem from the row
            ' and uses the fixed Type AUTHOR_ROLE.
            With oAuthorRoleCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "AuthorRoleCode"
                .ColumnName = "AUTHOR_ROLE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Author Role Code"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "AUTHOR_ROLE", False))
            End With
            oSchema.Add(oAuthorRoleCode)

            Dim oFund As New CodePropertyInfo()

            ' Fund, Campaign and Appeal use the Lookup kind with their own lookup names. Each is
            ' parameterised by this row's OrganizationId and OrganizationUnitId rather than by a
            ' subsystem.
            With oFund
                .LookupType = LookupConfigType.Lookup
                .LookupName = "FundListLookup"
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Fund"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            oSchema.Add(oFund)

            Dim oCampaign As New CodePropertyInfo()

            With oCampaign
                .LookupType = LookupConfigType.Lookup
                .LookupName = "FundCampaignLookup"
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Campaign"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            oSchema.Add(oCampaign)

            Dim oAppeal As New CodePropertyInfo()

            With oAppeal
                .LookupType = LookupConfigType.Lookup
                .LookupName = "AppealListLookup"
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Appeal"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            oSchema.Add(oAppeal)

            Dim oAppealActivityCode As New CodePropertyInfo()

            ' Appeal activity code is the only lookup in this schema whose Subsystem parameter is
            ' FND.
            With oAppealActivityCode
                .LookupType = LookupConfigType.StandardLookup
                .LookupName = "AppCodeLookup"
                .Name = "AppealActivityCode"
                .ColumnName = "APPEAL_ACTIVITY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Appeal Activity"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private   ' You should not change this value.
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "APPEAL_ACTIVITY", False))
            End With
            oSchema.Add(oAppealActivityCode)

            Dim oAttachmentImageIcon As New StringValuePropertyInfo()
            ' From here on, the value properties set no ColumnName, TypeRef or length, so this
            ' schema maps them to no column of CUS_ACTIVITY_VW.
            With oAttachmentImageIcon
                .Name = "AttachmentImageIcon"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Attachment"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
                ' DefaultValue is the text "False", not the Boolean False, because the property is
                ' a String. CommentImageIcon, EmailImageIcon, OverdueText and ResolutionImageIcon
                ' use the same string default.
                .DefaultValue = "False"
            End With

            oSchema.Add(oAttachmentImageIcon)

            Dim oAttachmentCount As New IntegerValuePropertyInfo()
            ' Registered as AttachmentsCount, with an s, although the variable is
            ' oAttachmentCount; only the Name string matters. No default is set.
            With oAttachmentCount
                .Name = "AttachmentsCount"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Attachments Count"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oAttachmentCount)

            Dim oAttchmentToolTip As New StringValuePropertyInfo()
            With oAttchmentToolTip
                .Name = "AttachmentToolTip"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Attachment ToolTip"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oAttchmentToolTip)


            Dim oCommentsImageIcon As New StringValuePropertyInfo()
            ' Registered as CommentImageIcon, in the singular, from the variable
            ' oCommentsImageIcon.
            With oCommentsImageIcon
                .Name = "CommentImageIcon"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
                .DefaultValue = "False"
            End With
            oSchema.Add(oCommentsImageIcon)

            Dim oEmailImageIcon As New StringValuePropertyInfo()
            With oEmailImageIcon
                .Name = "EmailImageIcon"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Email"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
                .DefaultValue = "False"
            End With
            oSchema.Add(oEmailImageIcon)

            Dim oEmailToolTip As New StringValuePropertyInfo()
            With oEmailToolTip
                .Name = "EmailToolTip"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Email ToolTip"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oEmailToolTip)

            Dim oMoreSubjectsCount As New IntegerValuePropertyInfo()
            With oMoreSubjectsCount
                .Name = "MoreSubjectsCount"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "More Subjects Count"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oMoreSubjectsCount)

            Dim oOverdueText As New StringValuePropertyInfo()
            With oOverdueText
                .Name = "OverdueText"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Overdue"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
                .DefaultValue = "False"
            End With
            oSchema.Add(oOverdueText)

            Dim oReferenceProductsCount As New IntegerValuePropertyInfo()
            ' ReferenceProductsCount shares a prefix with the ReferenceProducts list, but it is a
            ' separate value with no range, no default and no relationship of its own.
            With oReferenceProductsCount
                .Name = "ReferenceProductsCount"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Reference Products Count"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.

            End With
            oSchema.Add(oReferenceProductsCount)

            Dim oResolutionImageIcon As New StringValuePropertyInfo()
            With oResolutionImageIcon
                .Name = "ResolutionImageIcon"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resolution"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
                .DefaultValue = "False"
            End With
            oSchema.Add(oResolutionImageIcon)

            Dim oResolvedText As New StringValuePropertyInfo()
            With oResolvedText
                .Name = "ResolvedText"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resolved"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oResolvedText)

            Dim oResolveToolTip As New StringValuePropertyInfo()
            With oResolveToolTip
                .Name = "ResolveToolTip"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resolve ToolTip"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oResolveToolTip)

            Dim oTopicSubject As New StringValuePropertyInfo
            With oTopicSubject
                .Name = "TopicSubject"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Topic/Subject"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private ' You should not change this value.
            End With
            oSchema.Add(oTopicSubject)

            '	**************** Lists ************************

            '***************************************************** Activity Documents
            Dim oActivityDocuments As New APIcore.ListPropertyInfo()

            ' Each list property describes a related collection: Type is the element or list type,
            ' TargetCollectionInterface is the collection type, and each RelationshipPair joins a
            ' property of this view (first argument) to a property of the target (second).
            ' ActivityDocs is OneToMany with MaxOccurs 0, matched on CustomerActivityId on both
            ' sides.
            With oActivityDocuments
                .Name = "ActivityDocs"
                .Type = GetType(CustomerActivityDocuments)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(CustomerActivityDocuments)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(New RelationshipPair("CustomerActivityId", "CustomerActivityId", True))
            End With

            oSchema.Add(oActivityDocuments)

            '***************************************************** Activity
            Dim oActivity As New ListPropertyInfo()

            ' ActivityInfo reaches the CustomerActivity record with the same CustomerActivityId,
            ' as one-to-one with at most one match. Here Type is the item class, while
            ' TargetCollectionInterface is its collection.
            With oActivity
                .Name = "ActivityInfo"
                .Type = GetType(CustomerActivity)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Activity"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(CustomerActivities)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("CustomerActivityId", "CustomerActivityId", True))
            End With

            oSchema.Add(oActivity)


            '***************************************************** Communications
            Dim oCommunications As New APIcore.ListPropertyInfo()

            ' Communications joins on the customer key pair, not on the activity ID, so every row
            ' for the same MasterCustomerId and SubCustomerId relates to the same communications.
            With oCommunications
                .Name = "Communications"
                .Type = GetType(CustomerCommunications)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(CustomerCommunications)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True))
            End With

            oSchema.Add(oCommunications)

            '***************************************************** Customer
            Dim oCustomerRecord As New APIcore.ListPropertyInfo()

            ' Customer uses the same two customer key pairs against Customers, with at most one
            ' match.
            With oCustomerRecord
                .Name = "Customer"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Customer Record"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True))
            End With

            oSchema.Add(oCustomerRecord)


            '***************************************************** Employer
            Dim oEmployer As New APIcore.ListPropertyInfo()

            With oEmployer
                .Name = "Employer"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Employer"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                ' For a row with EmployerMasterCustomer "X" and EmployerSubCustomer 0, these pairs
                ' target the Customer whose MasterCustomerId is "X" and SubCustomerId is 0.
                .Relationship.Add(New RelationshipPair("EmployerSubCustomer", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("EmployerMasterCustomer", "MasterCustomerId", True))
            End With

            oSchema.Add(oEmployer)

            '***************************************************** Follow Up Activity Views
            Dim oFollowUpActivityViews As New Milerel.API.Core.ListPropertyInfo()

            ' Self-referencing list: its Type and target are this class. The pair joins this row's
            ' CustomerActivityId to ParentActivityId, so activity 1001 reaches the view rows whose
            ' ParentActivityId is 1001. Each of those rows has its own FollowUpActivityViews one
            ' level further down.
            With oFollowUpActivityViews
                .Name = "FollowUpActivityViews"
                .Type = GetType(CustomerActivityViewList)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Follow Up Activities"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(CustomerActivityViewList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("CustomerActivityId", "ParentActivityId", True))
            End With

            oSchema.Add(oFollowUpActivityViews)


            '***************************************************** Letter Information
            Dim oLetterInfo As New APIcore.ListPropertyInfo()

            ' LetterInfo joins to ApplicationStandardLetters on three pairs (LetterId and the
            ' organization pair), with at most one letter. The OrganizationUnitId pair is the only
            ' RelationshipPair in this schema whose third argument is False.
            With oLetterInfo
                .Name = "LetterInfo"
                .Type = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationStandardLetter)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Letter Information"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationStandardLetters)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", False))
                .Relationship.Add(New RelationshipPair("LetterId", "LetterId", True))
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True))

            End With

            oSchema.Add(oLetterInfo)


            '***************************************************** On Behalf Customer
            Dim oOnBehalfCustomer As New APIcore.ListPropertyInfo()

            ' OnBehalfCustomer follows the Employer pattern, joining OnBehalfMasterCustomer and
            ' OnBehalfSubCustomer to a Customer's key.
            With oOnBehalfCustomer
                .Name = "OnBehalfCustomer"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "On Behalf Customer"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("OnBehalfSubCustomer", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("OnBehalfMasterCustomer", "MasterCustomerId", True))
            End With

            oSchema.Add(oOnBehalfCustomer)


            '***************************************************** Parent Activity Information
            Dim oParentActivity As New APIcore.ListPropertyInfo()

            ' This is the reverse of FollowUpActivityViews: this row's ParentActivityId is matched
            ' to a CustomerActivity's CustomerActivityId. A follow-up with ParentActivityId 1001
            ' therefore reaches activity 1001, and MinOccurs 0 permits no match.
            With oParentActivity
                .Name = "ParentActivityRecord"
                .Type = GetType(CustomerActivity)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Parent Activity Record"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(CustomerActivities)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("ParentActivityId", "CustomerActivityId", True))
            End With

            oSchema.Add(oParentActivity)


            '***************************************************** Person Contacted Customer
            Dim oPersonContactedCustomer As New APIcore.ListPropertyInfo()

            ' PersonContactedCustomer and ReferenceCustomer, declared next, carry identical
            ' relationship pairs through the Reference customer columns, so both resolve from the
            ' same key values.
            With oPersonContactedCustomer
                .Name = "PersonContactedCustomer"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Person Contacted Customer"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("ReferenceSubCustomer", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("ReferenceMasterCustomer", "MasterCustomerId", True))
            End With

            oSchema.Add(oPersonContactedCustomer)

            ' Reference Customer

            Dim oReferenceCustomer As New APIcore.ListPropertyInfo()

            With oReferenceCustomer
                .Name = "ReferenceCustomer"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Reference Customer"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("ReferenceSubCustomer", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("ReferenceMasterCustomer", "MasterCustomerId", True))
            End With

            oSchema.Add(oReferenceCustomer)

            '***************************************************** Reference Products
            Dim oReferenceProducts As New APIcore.ListPropertyInfo()

            ' One-to-many like ActivityDocs, on CustomerActivityId. The ReferenceProductsCount
            ' value above is declared separately and is not computed from this list in this class.
            With oReferenceProducts
                .Name = "ReferenceProducts"
                .Type = GetType(CustomerActivityProducts)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(CustomerActivityProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(New RelationshipPair("CustomerActivityId", "CustomerActivityId", True))
            End With

            oSchema.Add(oReferenceProducts)

            ' Staff Assigned

            Dim oStaffUserInfo As New APIcore.ListPropertyInfo()

            ' StaffUserInfo reaches into the PersonaSecurityInfo namespace, joining StaffUserId to
            ' UserId on PersonaSecurityUsers with at most one match.
            With oStaffUserInfo
                .Name = "StaffUserInfo"
                .Type = GetType(Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUser)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Staff User"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private  ' You should not change this value.
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUsers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("StaffUserId", "UserId", True))
            End With

            oSchema.Add(oStaffUserInfo)

#End Region

            ' The schema is added only after every property and list is in place. An exception
            ' earlier in this method, for example from the customer ID length lookup, therefore
            ' leaves no schema added by this call.
            Me.Schemas.Add(oSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region " Additional Filter "
        ''' <summary>
        ''' Always throws NotImplementedException in this class, so any call that succeeds must go
        ''' to a derived class that overrides it. Nothing in this class calls it.
        ''' </summary>
        Public Overridable Function GetAdditionalFilter() As String
            Throw New System.NotImplementedException(" GetAdditionalFilter is not implemeted in the generated layer.  Please use the base layer method.")
        End Function
#End Region

    End Class

End Namespace
