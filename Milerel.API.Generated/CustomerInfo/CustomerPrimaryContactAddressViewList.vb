' Defines a bindable, serializable collection of customer primary contact address view records
' that is backed by a database view and keyed by a master customer id plus a sub customer id. The
' base class calls InitializeClass to set the collection's name and namespace and to resolve the
' list and item types. It calls InitializeSchema to describe the view's columns, lookups and link
' to the customer collection. Fill(master, sub) rebuilds the shared Filter from the two keys and
' then runs the base Fill. Find and FindAll search whatever Expand() returns. Item, Add, Remove
' and the Expand overloads are typed wrappers that cast to and from the base BusinessObject
' members.
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo

    <Serializable(),  _
     Description("CustomerPrimaryContactAddressViewList"), _
     Bindable(True), ListBindable(True)>  _
    Public Class CustomerPrimaryContactAddressViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance. Each member writes Debug entries on entry and
        ''' exit, or one line as it executes, so a trace shows the order of calls.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit ids straight to the base
        ''' constructor. This class keeps no copy of them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject. The base class handles the link
        ''' to the parent.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor signature the runtime's serialization uses to rebuild an
        ''' instance. All state restoration is done by the base constructor.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The base class calls this override to set up the collection's identity. A non-empty Name
        ''' that is already set is kept, and only an empty Name falls back to the class name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then
                Name = "CustomerPrimaryContactAddressViewList"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item record the declared types. Each is passed to GetAPITypeForInterface,
            ' and the results are kept in _ListType and _ItemType for later use by the base class.
            _List = GetType(CustomerPrimaryContactAddressViewList)

            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerPrimaryContactAddressView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns Nothing for an index outside 0 to Count - 1 instead of throwing. For example,
        ''' with Count = 3, indexes 0, 1 and 2 return the cast item, while -1 or 3 return Nothing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerPrimaryContactAddressView
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), CustomerPrimaryContactAddressView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A null predicate is rejected before Expand() runs, so a bad call never triggers
        ''' expansion. Each element of the expanded collection is cast to the item type and tested
        ''' in order. The first match is returned, or Nothing when no element matches or the
        ''' collection is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of CustomerPrimaryContactAddressView)) As CustomerPrimaryContactAddressView
            _logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of CustomerPrimaryContactAddressView))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim coll as CustomerPrimaryContactAddressViewList = Expand()

            Return coll.Select(Of CustomerPrimaryContactAddressView)(Function(obj) CType(obj, CustomerPrimaryContactAddressView)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Shadows the base FindAll, so a caller holding a base-typed reference reaches the base
        ''' version instead. The result is a new List built by ToList. It holds the matches in
        ''' collection order and is empty, never Nothing, when nothing matches. Adding to or
        ''' removing from that list does not change this collection.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As System.Predicate(Of CustomerPrimaryContactAddressView)) As System.Collections.Generic.List(Of CustomerPrimaryContactAddressView)
            _logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of CustomerPrimaryContactAddressView))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim coll as CustomerPrimaryContactAddressViewList = Expand()

            Return coll.Select(Of CustomerPrimaryContactAddressView)(Function(obj) CType(obj, CustomerPrimaryContactAddressView)).Where(Function(obj) Match(obj)).ToList

        End Function

        ''' <summary>
        ''' Each Expand overload forwards to the matching base overload and casts the result back to
        ''' this type. If the base ever returned an object of another type, CType would throw
        ''' InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As CustomerPrimaryContactAddressViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerPrimaryContactAddressViewList)
        End Function

        Public Overloads Function Expand(ByVal newFilter as Milerel.API.Core.Filter) As CustomerPrimaryContactAddressViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerPrimaryContactAddressViewList)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged. Its effect on existing items is decided by
        ''' the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter as Milerel.API.Core.Filter, ByVal append as Boolean) As CustomerPrimaryContactAddressViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerPrimaryContactAddressViewList)
        End Function

        ''' <summary>
        ''' Filter.Reset runs first so that criteria from an earlier Fill or Expand are not combined
        ''' with the new keys. SubCustomerId is added as text through CStr; for example, 0 becomes
        ''' "0" and 12 becomes "12". The parameterless Fill then loads using this filter. Because
        ''' the method is Overridable, a subclass can change how the keys are applied.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId as String, ByVal SubCustomerId as Integer)
            _logger.Debug(BusinessContext,"Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            Filter.Reset()
            Filter.Add("MasterCustomerId", MasterCustomerId)
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Fill()
        End Sub

        ''' <summary>
        ''' Reports the new item's position as Count - 1, which is the index of the last element
        ''' after the base Add. For example, adding to a list of 2 items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerPrimaryContactAddressView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerPrimaryContactAddressView)")
            MyBase.Add(CType(Item, BusinessObject))
            return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new item itself. This overload only casts it to the item type
        ''' so callers can set its fields directly.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerPrimaryContactAddressView
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerPrimaryContactAddressView)
        End Function

        ''' <summary>
        ''' Casts to BusinessObject so the call reaches the base Remove rather than this overload
        ''' again.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerPrimaryContactAddressView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerPrimaryContactAddressView)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' Builds one Schema that describes the view and registers it in Schemas. Non-empty
        ''' arguments override the schema name and item caption. An empty string or Nothing falls
        ''' back to _List.FullName and the default caption, so _List must already be set by
        ''' InitializeClass when no name is given.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim s As New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Customer Primary Contact Address View"
            End If
            ' The schema points at a database view, not a table, as DatabaseObjectType below also
            ' records.
            s.TableName = "CUS_PRIMARY_CONTACT_ADDRESS_VW"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
            ' MasterCustomerId takes key position 1 and is stored in uppercase. Its maximum length
            ' is not fixed: it is read from the cached CUS application parameter
            ' CUSTOMER_ID_LENGTH each time a schema is built, using a fresh BusinessContext. The
            ' parameter value is converted to Integer by CType, which throws if the value cannot
            ' be converted.
            Dim pi_MasterCustomerId As New StringValuePropertyInfo
            With pi_MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .KeyPosition() = 1
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            s.Add(pi_MasterCustomerId)
            ' SubCustomerId takes key position 2 and is limited to 0 through 999. These are the
            ' same two keys that Fill puts into the filter.
            Dim pi_SubCustomerId As New IntegerValuePropertyInfo
            With pi_SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .KeyPosition() = 2
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            s.Add(pi_SubCustomerId)
            ' ImageId is a Long with no key position, bounded from 0 to 999999999999.
            Dim pi_ImageId As New LongValuePropertyInfo
            With pi_ImageId
                .Name = "ImageId"
                .ColumnName = "IMAGE_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Image Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(pi_ImageId)
            ' The string properties from here on follow one pattern. Name maps to ColumnName, the
            ' text is non-Unicode, MinLength is 0, and MaxLength caps the length. None of them
            ' takes part in the key.
            Dim pi_LabelName As New StringValuePropertyInfo
            With pi_LabelName
                .Name = "LabelName"
                .ColumnName = "LABEL_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Label Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            s.Add(pi_LabelName)
            Dim pi_PrimaryJobTitle As New StringValuePropertyInfo
            With pi_PrimaryJobTitle
                .Name = "PrimaryJobTitle"
                .ColumnName = "PRIMARY_JOB_TITLE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Job Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            s.Add(pi_PrimaryJobTitle)
            Dim pi_PrimaryPhone As New StringValuePropertyInfo
            With pi_PrimaryPhone
                .Name = "PrimaryPhone"
                .ColumnName = "PRIMARY_PHONE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(pi_PrimaryPhone)
            Dim pi_PrimaryMobilePhone As New StringValuePropertyInfo
            With pi_PrimaryMobilePhone
                .Name = "PrimaryMobilePhone"
                .ColumnName = "PRIMARY_MOBILE_PHONE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Mobile Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(pi_PrimaryMobilePhone)
            Dim pi_PrimaryEmailAddress As New StringValuePropertyInfo
            With pi_PrimaryEmailAddress
                .Name = "PrimaryEmailAddress"
                .ColumnName = "PRIMARY_EMAIL_ADDRESS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Email Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                ' Both contact email fields here and PrimaryContactWebRecord use the same
                ' ValidationExpression.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
                .ValidationExpression = "^.+@\w+.\w+"
            End With
            s.Add(pi_PrimaryEmailAddress)
            Dim pi_RecordType As New StringValuePropertyInfo
            With pi_RecordType
                .Name = "RecordType"
                .ColumnName = "RECORD_TYPE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Record Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "char"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 1
            End With
            s.Add(pi_RecordType)
            Dim pi_PrimaryContactPrimaryPhone As New StringValuePropertyInfo
            With pi_PrimaryContactPrimaryPhone
                .Name = "PrimaryContactPrimaryPhone"
                .ColumnName = "PRIMARY_CONTACT_PRIMARY_PHONE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Primary Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(pi_PrimaryContactPrimaryPhone)
            Dim pi_PrimaryContactPrimaryEmailAddress As New StringValuePropertyInfo
            With pi_PrimaryContactPrimaryEmailAddress
                .Name = "PrimaryContactPrimaryEmailAddress"
                .ColumnName = "PRIMARY_CONTACT_PRIMARY_EMAIL_ADDRESS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Primary Email Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
                .ValidationExpression = "^.+@\w+.\w+"
            End With
            s.Add(pi_PrimaryContactPrimaryEmailAddress)
            Dim pi_PrimaryContactLabelName As New StringValuePropertyInfo
            With pi_PrimaryContactLabelName
                .Name = "PrimaryContactLabelName"
                .ColumnName = "PRIMARY_CONTACT_LABEL_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Label Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            s.Add(pi_PrimaryContactLabelName)
            Dim pi_PrimaryContactWebRecord As New StringValuePropertyInfo
            With pi_PrimaryContactWebRecord
                .Name = "PrimaryContactWebRecord"
                .ColumnName = "PRIMARY_CONTACT_WEB_RECORD"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Web Record"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
                .ValidationExpression = "^.+@\w+.\w+"
            End With
            s.Add(pi_PrimaryContactWebRecord)
            ' State values are forced to uppercase. City below uses NoChange, so it keeps the
            ' caller's casing.
            Dim pi_State As New StringValuePropertyInfo
            With pi_State
                .Name = "State"
                .ColumnName = "STATE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            s.Add(pi_State)
            Dim pi_City As New StringValuePropertyInfo
            With pi_City
                .Name = "City"
                .ColumnName = "CITY"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            s.Add(pi_City)
            Dim pi_PrimaryAddress As New StringValuePropertyInfo
            With pi_PrimaryAddress
                .Name = "PrimaryAddress"
                .ColumnName = "PRIMARY_ADDRESS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' PrimaryAddress allows up to 400 characters, the longest of the string columns
                ' here.
                .MaxLength = 400
            End With
            s.Add(pi_PrimaryAddress)
            Dim pi_PrimaryContactPrimaryMobilePhone As New StringValuePropertyInfo
            With pi_PrimaryContactPrimaryMobilePhone
                .Name = "PrimaryContactPrimaryMobilePhone"
                .ColumnName = "PRIMARY_CONTACT_PRIMARY_MOBILE_PHONE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Primary Mobile Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront() = false
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(pi_PrimaryContactPrimaryMobilePhone)
            ' Code properties take their allowed values from the AppCodeLookup application-code
            ' lookup. The Subsystem and Type parameters pick the code list, here CUS and
            ' CUSTOMER_CLASS.
            Dim pi_CustomerClassCode As New CodePropertyInfo
            With pi_CustomerClassCode
                .LookupType = LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "CustomerClassCode"
                .ColumnName = "CUSTOMER_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Customer Class Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", False))
            End With
            s.Add(pi_CustomerClassCode)
            ' Same lookup setup as CustomerClassCode, but the code list comes from the
            ' CUSTOMER_STATUS type.
            Dim pi_CustomerStatusCode As New CodePropertyInfo
            With pi_CustomerStatusCode
                .LookupType = LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "CustomerStatusCode"
                .ColumnName = "CUSTOMER_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Customer Status Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", False))
            End With
            s.Add(pi_CustomerStatusCode)
            ' Same lookup setup again, with the code list taken from the ADDRESS_TYPE type.
            Dim pi_AddressTypeCode As New CodePropertyInfo
            With pi_AddressTypeCode
                .LookupType = LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AddressTypeCode"
                .ColumnName = "ADDRESS_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Address Type Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
            End With
            s.Add(pi_AddressTypeCode)
            ' CustomerInfo is a related list property, not a column. It points at the Customers
            ' collection with 0 to 1 occurrences and the Prerequisite relationship type. Each pair
            ' matches MasterCustomerId and SubCustomerId to the same-named properties on the
            ' target, with the Copy propagation flag.
            Dim pl_CustomerInfo As New ListPropertyInfo
            With pl_CustomerInfo
                .Name = "CustomerInfo"
                .Type = GetType(Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "CustomerInfo"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            s.Add(pl_CustomerInfo)
            ' The schema is added once per call, after all property infos are attached.
            Schemas.Add(s)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the item type through GetAPITypeForInterface and looks for a public static
        ''' PropertyDescriptors method, inherited ones included because of FlattenHierarchy. If one
        ''' exists, it is invoked with no instance and no arguments, and its result is returned.
        ''' Otherwise TypeDescriptor.GetProperties on the resolved type supplies the descriptors.
        ''' Adding a second public static overload with that name would make GetMethod throw
        ''' AmbiguousMatchException.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim t As System.Type = [Global].App.GetAPITypeForInterface(GetType(CustomerPrimaryContactAddressView))
            Dim method As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
            If method Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
