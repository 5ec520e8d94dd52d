' Defines a typed collection of ExhibitionCustomer items built on BusinessObjectCollection. It
' adds typed indexing, predicate search, loading by customer key, and the metadata schema that
' maps item properties to columns of the XBT_CUSTOMER view. InitializeClass records the list and
' item types and resolves their API types through [Global].App. InitializeSchema builds one Schema
' of value, code and list properties and registers it in Schemas. Fill(master, sub) rewrites the
' inherited Filter before handing off to the parameterless Fill, while Find and FindAll search the
' collection returned by Expand instead of Me. Most members log on entry and forward to the base
' class, casting results back to this collection or item type.
#Region " Imports "
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.Common.Core

Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.Contract

#End Region

Namespace ExhibitionInfo

    ''' <summary>
    ''' ExhibitionCustomers class.  
    ''' </summary>
    <Serializable(), _
    Description("ExhibitionCustomers"), _
    Bindable(True), _
    ListBindableAttribute(True)> _
    Public Class ExhibitionCustomers

        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance of the collection, because the field is
        ''' Shared and is created once with the type.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '	**************************************************************
        '	Method: 	ExhibitionCustomers
        '	Purpose:	Constructor
        '	Inputs:		None
        '	Returns:	None
        '	**************************************************************
        Public Sub New()
            ' No state is set here; this class defines its own setup in the InitializeClass and
            ' InitializeSchema overrides below.
            MyBase.New()
        End Sub

        '	**************************************************************
        '	Method: 	ExhibitionCustomers
        '	Purpose:	Constructor
        '	Inputs:		User name
        '               Organization system code
        '               Organization unit code
        '	Returns:	None
        '	**************************************************************
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, _
                ByVal OrgUnitId As String)
            ' The user, organization and organization-unit identifiers pass to the base unchanged,
            ' with no validation at this level.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ' End of the constructor method

        '	**************************************************************
        '	Method: 	ExhibitionCustomers
        '	Purpose:	Constructor
        '	Inputs:		Name and parent object
        '	Returns:	
        '	**************************************************************
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' The Name given here is the value InitializeClass tests; if it arrives empty,
            ' InitializeClass replaces it with "ExhibitionCustomers".
            MyBase.New(Name, ParentObject)
        End Sub

        ' End of the Constructor method

        ''' <summary>
        ''' Deserialization constructor, used when reconstituting an object from a serialized state
        ''' </summary>
        ''' <param name="info"></param>
        ''' <param name="context"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            ' Both info and context go straight to the base constructor; this class declares no
            ' instance fields of its own that would need restoring, since the logger is Shared.
            MyBase.New(info, context)

            ' The explicit Return only ends the constructor early; nothing follows it, so removing
            ' it changes no behaviour.
            Return
        End Sub

        '	**************************************************************
        '	Method: 	InitializeClass
        '	Purpose:	Initializes the state of the class
        '	Inputs:		None
        '	Returns:	None
        '	**************************************************************
        Protected Overloads Overrides Sub InitializeClass()
            ' Sets the name, the API namespace, and the list and item types. _List is this class
            ' itself and _Item is ExhibitionCustomer, and each is mapped to its concrete API type
            ' with [Global].App.GetAPITypeForInterface. InitializeSchema later falls back on
            ' _List.FullName for its schema name, so _List must be set here first.
            _logger.Debug("Entering InitializeClass()")

            ' If the name passed as null or empty string, then we use the class name
            '   as the default name
            If Me.Name.Length = 0 Then
                ' Example: a collection built with Name "" is renamed "ExhibitionCustomers", while
                ' one built with "Booths" keeps that name.
                Me.Name = "ExhibitionCustomers"
            End If

            'The API Namespace as defined in the Design Metadata
            MilerelNamespace = NamespaceEnum.ExhibitionInfo

            ' The interface that this collection implements when getting our Collection from the API. 
            ' NOTE: Should Be Set to the most current interface version. This can default to the base interface.
            _List = GetType(ExhibitionCustomers)

            ' Set the type using the Global.App.GetAPITypeForInterface function
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' The interface that this collection implements when getting our Item from the API. 
            ' NOTE: Should Be Set to the most current interface version. This can default to the base interface.
            _Item = GetType(ExhibitionCustomer)

            ' Set the type using the Global.App.GetAPITypeForInterface function
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ' End of the InitializeClass override method

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ExhibitionCustomer

            Get

                ' Out-of-range indexes yield Nothing rather than an exception. With Count = 3,
                ' indexes 0 to 2 return items, while 3 or -1 return Nothing, so callers must test
                ' the result. The non-short-circuit And evaluates both comparisons, which is
                ' harmless here.
                If nIndex >= 0 And nIndex < Me.Count Then

                    ' The base item is converted with CType, which throws InvalidCastException if
                    ' the stored object is not an ExhibitionCustomer.
                    Return (CType(MyBase.Item(nIndex), ExhibitionCustomer))

                Else

                    Return Nothing

                End If

            End Get

        End Property

        '	**************************************************************
        '	Method: 	Find
        '	Purpose:	
        '	Inputs:		Reference to an Linq Predicate to specify search condition
        '	Returns:	ExhibitionCustomer instance or Nothing
        '	**************************************************************
        Public Overloads Function Find(ByVal Match As Predicate(Of ExhibitionCustomer)) As ExhibitionCustomer

            ' Find and the methods after it log with BusinessContext attached, unlike the setup
            ' methods, which log plain messages.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionCustomer))")
            ' A null predicate is rejected before Expand is called, so invalid input does no work
            ' and surfaces as ArgumentNullException naming Match.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over Me. Items are
            ' tested in collection order, so the earliest match wins. FirstOrDefault returns
            ' Nothing when nothing matches or the collection is empty.
            Dim workCollection As ExhibitionCustomers
            workCollection = Expand()

            'Find method works with client refrence collection, call Expand to defer fiter into next client
            'operation and prevent API server fetch
            Return workCollection.Select(Function(obj) CType(obj, ExhibitionCustomer)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()

        End Function ' End of the Find method

        '	**************************************************************
        '	Method: 	FindAll
        '	Purpose:	
        '	Inputs:		Reference to an Linq Predicate to specify search condition
        '	Returns:	Reference to an Collection of Valid ExhibitionCustomer objects
        '	**************************************************************
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ExhibitionCustomer)) As List(Of ExhibitionCustomer)

            ' Same argument check and logging as Find; only the final LINQ operator differs.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionCustomer))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim workCollection As ExhibitionCustomers
            ' Like Find, FindAll works on the Expand result, so both searches see the same set of
            ' items.
            workCollection = Expand()
            ' ToList always produces a new list, so a search with no matches returns an empty list
            ' rather than Nothing; matches keep the collection's order.
            Return workCollection.Select(Function(obj) CType(obj, ExhibitionCustomer)).Where(Function(obj) Match.Invoke(obj)).ToList()

        End Function ' End of the FindAll method

        ''' <summary>
        ''' Casts the base result back to ExhibitionCustomers so Find and FindAll can keep working
        ''' with the typed collection; CType throws if the base returns a different collection type.
        ''' </summary>
        Public Overloads Function Expand() As ExhibitionCustomers

            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ExhibitionCustomers)

        End Function ' End of the Expand method

        ''' <summary>
        ''' This method supports the API object model and is not
        ''' intended to be called by user code.
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ExhibitionCustomers

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Identical to Expand() except that newFilter is passed through to the base overload;
            ' only logging and the cast are added here.
            Return CType(MyBase.Expand(newFilter), ExhibitionCustomers)

        End Function ' End of the Expand method

        ''' <summary>
        ''' This method supports the API object model and is not
        ''' intended to be called by user code.
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ExhibitionCustomers

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is forwarded untouched; how it combines newFilter with existing
            ' criteria is decided by the base Expand.
            Return CType(MyBase.Expand(newFilter, append), ExhibitionCustomers)

        End Function ' End of the Expand method

        '	**************************************************************
        '	Method: 	Fill
        '	Purpose:	
        '	Inputs:		
        '	Returns:	None		
        '	**************************************************************
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)

            ' Loads the collection for one customer key, by setting the inherited Filter and then
            ' calling the parameterless Fill.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")

            ' Reset comes before any Add, so the filter starts from its reset state and holds only
            ' the two key entries added below.
            MyBase.Filter.Reset()

            ' The filter entry names match the property names MasterCustomerId and SubCustomerId
            ' defined in InitializeSchema, not the database column names.
            MyBase.Filter.Add("MasterCustomerId", MasterCustomerId)
            ' The integer key is added as text through CStr: SubCustomerId 0 becomes "0" and -1
            ' becomes "-1".
            MyBase.Filter.Add("SubCustomerId", CStr(SubCustomerId))

            ' The filter must be fully populated before this call, since this method sets no other
            ' state for the parameterless Fill to use.
            Fill()

        End Sub '	End of the Fill method

        '	**************************************************************
        '	Method: 	Add
        '	Purpose:	Adds an ExhibitionCustomer object to the collection
        '	Inputs:		A ExhibitionCustomer object
        '	Returns:	The index of the added ExhibitionCustomer object
        '	**************************************************************
        Public Overridable Overloads Function Add(ByVal Item As ExhibitionInfo.ExhibitionCustomer) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionCustomer)")

            ' The item is handed to the base Add as is; no validation or duplicate check happens
            ' at this level.
            MyBase.Add(Item)
            ' The index is derived as Count - 1 after the add. With 4 items, adding one gives
            ' Count 5 and returns 4, the new item's position when the base appends at the end.
            Return (MyBase.Count - 1)

        End Function ' End of the Add method

        Public Overridable Overloads Function Add() As ExhibitionInfo.ExhibitionCustomer

            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates and returns the new item, which is cast to ExhibitionCustomer;
            ' CType throws InvalidCastException if the created object is of another type.
            Return CType(MyBase.Add(), ExhibitionCustomer)

        End Function ' End of the Add method

        '	**************************************************************
        '	Method: 	Remove
        '	Purpose:	Removes a specific ExhibitionCustomer object from the collection
        '	Inputs:		An instance of a ExhibitionCustomer object
        '	Returns:	None
        '	**************************************************************
        Public Overridable Shadows Sub Remove(ByVal Item As ExhibitionInfo.ExhibitionCustomer)

            ' Because this Remove is declared Shadows, a call made through a variable typed as the
            ' base collection reaches the base Remove directly and skips this logging.
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionCustomer)")

            ' Call our parent class Remove method
            MyBase.Remove(Item)

        End Sub ' End of the Remove method

        '	**************************************************************
        '	Method: 	InitializeSchema
        '	Purpose:  Provides a definition of our Properties
        '	Inputs:	Optional Full and Item Caption strings
        '	Returns:	None
        '	**************************************************************
        Protected Overrides Sub InitializeSchema( _
            Optional ByVal strFullName As String = "", _
            Optional ByVal strItemCaption As String = "")

            Dim objSchema As Schema
            Dim objList As ListPropertyInfo
            Dim objpropertyinfo As PropertyInfo

            _logger.Debug("Entering InitializeSchema")

            ' One Schema is built per call and registered in Schemas only at the end, after every
            ' property has been added in the order below.
            objSchema = New Schema()

            ' A null or empty strFullName falls back to _List.FullName. If InitializeClass has not
            ' set _List yet, that fallback throws NullReferenceException.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = [_List].FullName
            End If
            ' A null or empty caption falls back to the fixed text "Exhibition Customer"; any
            ' other value overrides it.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Exhibition Customer"
            End If

            ' Items map to XBT_CUSTOMER, which is flagged as a view rather than a table, and the
            ' schema turns on UsePrimarySearchGroup.
            objSchema.TableName = "XBT_CUSTOMER"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            '			**************************************************************
            '			AddedBy
            '			*************************************************************
            objpropertyinfo = New StringValuePropertyInfo
            ' AddedBy maps to ADDOPER, is required, and is limited to 20 characters. Unicode False
            ' marks it as non-Unicode text, like the other string properties here.
            With CType(objpropertyinfo, StringValuePropertyInfo)

                'Identity.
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

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                'Max length for string property.
                .MaxLength = 20

            End With

            ' AddedBy()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			AddedOn
            '			*************************************************************
            objpropertyinfo = New DateValuePropertyInfo
            ' AddedOn maps to ADDDATE as a date with no range limit and, unlike AddedBy, carries
            ' no IsRequired setting.
            With CType(objpropertyinfo, DateValuePropertyInfo)

                'Identity.
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

            End With

            ' AddedOn()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			ChangedBy
            '			*************************************************************
            objpropertyinfo = New StringValuePropertyInfo
            ' ChangedBy mirrors AddedBy's USER_ID type reference and 20-character limit, but it
            ' has no IsRequired setting.
            With CType(objpropertyinfo, StringValuePropertyInfo)

                'Identity.
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                'Max length for string property.
                .MaxLength = 20

            End With

            ' ChangedBy()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			ChangedOn
            '			*************************************************************
            objpropertyinfo = New DateValuePropertyInfo
            ' ChangedOn pairs with ChangedBy on MODDATE, with the same settings as AddedOn.
            With CType(objpropertyinfo, DateValuePropertyInfo)

                'Identity.
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

            End With

            ' ChangedOn()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			ConcurrencyId
            '			*************************************************************
            objpropertyinfo = New LongValuePropertyInfo
            ' ConcurrencyId is a Long on CONCURRENCY_ID, bounded from 0 to 999999999999.
            With CType(objpropertyinfo, LongValuePropertyInfo)

                'Identity.
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                ' Min and Max vlaues for the numeric property
                .MinValue = 0
                .MaxValue = 999999999999

            End With

            ' ConcurrencyId()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			ContactMasterCustomer
            '			*************************************************************
            objpropertyinfo = New StringValuePropertyInfo
            ' The length of this ID is not fixed. MaxLength is read from the cached application
            ' parameter CUSTOMER_ID_LENGTH using a freshly created BusinessContext, and CInt
            ' throws if the parameter value is not numeric, which aborts schema setup.
            With CType(objpropertyinfo, StringValuePropertyInfo)

                'Identity.
                .Name = "ContactMasterCustomer"
                .ColumnName = "CONTACT_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Contact ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                'Max length for string property.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

            End With

            ' ContactMasterCustomer()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			ContactSubCustomer
            '			*************************************************************
            objpropertyinfo = New IntegerValuePropertyInfo
            ' ContactSubCustomer allows -999 to 999, while SubCustomerId below allows only 0 to
            ' 999, although both use the SUB_SEQUENCE type reference.
            With CType(objpropertyinfo, IntegerValuePropertyInfo)

                'Identity.
                .Name = "ContactSubCustomer"
                .ColumnName = "CONTACT_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                ' Min and Max vlaues for the numeric property
                .MinValue = -999
                .MaxValue = 999

            End With

            ' ContactSubCustomer()
            objSchema.Add(objpropertyinfo)

            ' CustomerAddressId shares ConcurrencyId's Long type and its 0 to 999999999999 range,
            ' and maps to CUS_ADDRESS_ID.
            objpropertyinfo = New LongValuePropertyInfo
            With CType(objpropertyinfo, LongValuePropertyInfo)

                'Identity.
                .Name = "CustomerAddressId"
                .ColumnName = "CUS_ADDRESS_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                ' Min and Max vlaues for the numeric property
                .MinValue = 0
                .MaxValue = 999999999999

            End With

            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			DirectoryName
            '			*************************************************************
            objpropertyinfo = New StringValuePropertyInfo
            ' DirectoryName is required and holds up to 200 characters on DIRECTORY_NAME.
            With CType(objpropertyinfo, StringValuePropertyInfo)

                'Identity.
                .Name = "DirectoryName"
                .ColumnName = "DIRECTORY_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Directory Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                'Max length for string property.
                .MaxLength = 200

            End With

            ' DirectoryName()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			MasterCustomerId
            '			*************************************************************
            objpropertyinfo = New StringValuePropertyInfo
            ' MasterCustomerId uses the same CUSTOMER_ID_LENGTH lookup as ContactMasterCustomer,
            ' so both IDs always share one configured length.
            With CType(objpropertyinfo, StringValuePropertyInfo)

                'Identity.
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exhibitor ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' KeyPosition 1 makes MasterCustomerId the first part of the two-part key, with
                ' SubCustomerId second. Both are required and both are read-only on update.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                'Max length for string property.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

            End With

            ' Master_Customer_Id()
            objSchema.Add(objpropertyinfo)

            ' SignageName maps to SIGNAGE_NAME with the FULL_NAME type reference and an
            ' 80-character limit; it is optional.
            objpropertyinfo = New StringValuePropertyInfo
            With CType(objpropertyinfo, StringValuePropertyInfo)

                'Identity.
                .Name = "SignageName"
                .ColumnName = "SIGNAGE_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sign Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                'Max length for string property.
                .MaxLength = 80

            End With

            ' SignageName()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			SubCustomerId
            '			*************************************************************
            objpropertyinfo = New IntegerValuePropertyInfo
            With CType(objpropertyinfo, IntegerValuePropertyInfo)

                'Identity.
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' SubCustomerId is the second key part, bounded from 0 to 999, so unlike
                ' ContactSubCustomer it excludes negative values.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                ' Min and Max vlaues for the numeric property
                .MinValue = 0
                .MaxValue = 999

            End With

            ' Sub_Customer_Id()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			UsePrimaryAddressFlag
            '			*************************************************************
            objpropertyinfo = New BooleanValuePropertyInfo
            ' UsePrimaryAddressFlag is a Boolean on a YES_NO type reference and starts as False
            ' until it is set.
            With CType(objpropertyinfo, BooleanValuePropertyInfo)

                'Identity.
                .Name = "UsePrimaryAddressFlag"
                .ColumnName = "USE_PRIMARY_ADDRESS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Primary Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                ' Default value initially set to False
                .DefaultValue = False

            End With

            ' Use_Primary_Address_Flag()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			AddressTypeCode
            '			*************************************************************
            objpropertyinfo = New CodePropertyInfo
            ' AddressTypeCode is a code property resolved through the application code lookup
            ' rather than a plain value. The two CodeParameter entries supply the Subsystem and
            ' Type the lookup is keyed on, each passed with False as its third argument.
            With CType(objpropertyinfo, CodePropertyInfo)

                'Identity.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "AddressTypeCode"
                .ColumnName = "ADDRESS_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Address Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"

                ' Accessor modifiers.
                .AccessModifier = AccessModifiers.Public

                ' Address Type Code parameters
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))

            End With

            ' AddressType()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			PriorityValue
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            ' PriorityValue and the seven decimal properties that follow set IsValueType but no
            ' ColumnName, TypeRef, length or range; each carries only a name, Decimal type,
            ' caption and public access.
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "PriorityValue"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Priority Value"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' PriorityValue()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			SpaceCreditBalance
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            ' SpaceCreditBalance sits beside the SpaceCredits list defined at the end, but the
            ' schema declares no link between the two.
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "SpaceCreditBalance"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Space Credit Balance"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' SpaceCreditBalance()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			TotalBonusPoints
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "TotalBonusPoints"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Bonus Points"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' TotalBonusPoints()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			TotalPoints
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            ' TotalPoints is declared independently of the other totals; the schema does not
            ' compute it from TotalShowPoints, TotalSpacePoints or TotalBonusPoints.
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "TotalPoints"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Points"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' TotalPoints()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			TotalShowPoints
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "TotalShowPoints"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Show Points"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' TotalShowPoints()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			TotalShows
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "TotalShows"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Shows"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' TotalShows()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			TotalSpacePoints
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "TotalSpacePoints"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Space Points"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' TotalSpacePoints()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			TotalViolations
            '			*************************************************************
            objpropertyinfo = New DecimalValuePropertyInfo
            ' TotalViolations is the last value property; the list properties after it link other
            ' collections through the two key fields.
            With CType(objpropertyinfo, DecimalValuePropertyInfo)

                'Identity.
                .Name = "TotalViolations"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Violations"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public

            End With

            ' TotalViolations()
            objSchema.Add(objpropertyinfo)

            '			**************************************************************
            '			Customer
            '			*************************************************************
            objList = New ListPropertyInfo
            ' Customer links to CustomerInfo.Customers as a Prerequisite relationship.
            ' MasterCustomerId and SubCustomerId are paired by the same name on both sides, with
            ' the Copy propagation flag.
            With objList
                'Identity.
                .Name = "Customer"

                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Customer"
                .IsValueType = False
                'Default Accessor modifiers.
                .AccessModifier = AccessModifiers.Public
                ' Standard Relationship.
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                ' MinOccurs 0 with MaxOccurs 1 allows either no related customer or exactly one.
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))

            End With

            ' Customer()
            objSchema.Add(objList)

            '			**************************************************************
            '			ExhibitionCustomerPoints
            '			*************************************************************
            objList = New ListPropertyInfo
            ' This list is exposed as Points although its caption reads Exhibition Customer
            ' Points; code that looks it up must use the Name value.
            With objList
                'Identity.
                .Name = "Points"

                .Type = GetType(ExhibitionCustomerPoints)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Exhibition Customer Points"
                .IsValueType = False
                'Default Accessor modifiers.
                .AccessModifier = AccessModifiers.Public
                ' Standard Relationship.
                .Relationship.TargetCollectionInterface = GetType(ExhibitionCustomerPoints)
                .Relationship.MinOccurs = 0
                ' MaxOccurs is 0 here, unlike Customer's 1, and the relationship type is Cascading
                ' rather than Prerequisite.
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' The same two key pairs as Customer tie each point record to its exhibition
                ' customer.
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))

            End With

            ' ExhibitionCustomerPoints()
            objSchema.Add(objList)

            '			**************************************************************
            '			ExhibitionSpaceCredits
            '			*************************************************************
            objList = New ListPropertyInfo
            ' SpaceCredits targets ExhibitionSpaceCredits with the same key pairs and MaxOccurs 0
            ' as Points, but it is marked Prerequisite instead of Cascading.
            With objList
                'Identity.
                .Name = "SpaceCredits"

                .Type = GetType(ExhibitionSpaceCredits)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Exhibition Space Credits"
                .IsValueType = False
                'Default Accessor modifiers.
                .AccessModifier = AccessModifiers.Public
                ' Standard Relationship.
                .Relationship.TargetCollectionInterface = GetType(ExhibitionSpaceCredits)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))

            End With

            ' ExhibitionSpaceCredits()
            objSchema.Add(objList)

            ' The schema is registered only after all value, code and list properties are in
            ' place, so Schemas never holds a partly built definition from this method.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ' End of the InitializeSchema method

        Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection

            ' Shared, so descriptors for items can be had without a collection instance; the
            ' concrete item type is resolved at run time.
            Dim typAPI As Type
            Dim typInfo As Type
            Dim infoMethod As Reflection.MethodInfo

            typInfo = GetType(ExhibitionCustomer)

            ' Uses the same item type mapping as InitializeClass uses for _ItemType, so the
            ' descriptors describe the type the collection actually holds.
            typAPI = [Global].App.GetAPITypeForInterface(typInfo)

            ' Public, Static and FlattenHierarchy together also find a public static
            ' PropertyDescriptors declared on a base class of the API type. GetMethod throws
            ' AmbiguousMatchException if more than one such overload exists.
            infoMethod = typAPI.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or _
                Reflection.BindingFlags.FlattenHierarchy)

            ' When the API type offers no such method, the descriptors come from standard
            ' TypeDescriptor reflection over that type instead.
            If infoMethod Is Nothing Then

                Return ComponentModel.TypeDescriptor.GetProperties(typAPI)

            Else

                ' Invoke with a Nothing target and Nothing arguments calls the static method with
                ' no parameters. It throws TargetParameterCountException if the method found
                ' expects parameters, and CType throws if it returns another type.
                Return CType(infoMethod.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)

            End If


        End Function

    End Class ' End of the ExhibitionCustomers class

End Namespace
