' Keeps a typed collection of organization unit address records stored in the APP_ORG_UNIT_ADDRESS
' table, built on BusinessObjectCollection. InitializeClass records the declared list and item
' types and resolves their API implementation types through App. InitializeSchema then describes
' every column as a property info and registers the schema; when no full name is passed it reads
' _List.FullName, so _List must already be set. Fill narrows the shared Filter to one organization
' and unit and hands loading to the base Fill. The typed members Item, Find, FindAll, Expand, Add
' and Remove wrap base calls, log each entry and convert results to the address types.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ApplicationInfo

   ''' <summary>
   ''' Serializable works together with the (SerializationInfo, StreamingContext) constructor below.
   ''' Bindable and ListBindable expose the collection to data-binding consumers such as grids, and
   ''' Description supplies its display name.
   ''' </summary>
   <Serializable()> _
   <System.ComponentModel.Description("ApplicationOrganizationUnitAddresses")> _
   <System.ComponentModel.Bindable(True)> _
   <System.ComponentModel.ListBindable(True)> _
    Public Class ApplicationOrganizationUnitAddresses
        Inherits BusinessObjectCollection

#Region "Class Constants and Variables"
        ''' <summary>
        ''' One logger is shared by every instance. GetCurrentClassLogger names it after this class,
        ''' so the Entering, Exiting and Executing traces from all methods below can be filtered
        ''' under that name.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Object Constructors"

        ''' <summary>
        ''' Adds no setup of its own and leaves all initialization to the parameterless base
        ''' constructor.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub
        'New

        '***************

        Public Sub New(ByVal UserId As String, _
                ByVal OrgId As String, _
                ByVal OrgUnitId As String)

            ' Forwards the user, organization and organization unit identifiers to the base
            ' unchanged. This class keeps no copy of them.
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub
        'New

        '***************

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            ' Creates the collection under a given name and parent object. A non-empty Name passed
            ' here survives InitializeClass, which only supplies the default name when Name is
            ' empty.
            MyBase.New(Name, ParentObject)

        End Sub
        'New

        '***************

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                       ByVal context As System.Runtime.Serialization.StreamingContext)

            ' Deserialization constructor with the standard (SerializationInfo, StreamingContext)
            ' signature. The runtime looks for this constructor on the concrete type being
            ' restored, so removing it would stop this derived collection from being rebuilt
            ' through ISerializable even though the base holds the restore logic.
            MyBase.New(info, context)

        End Sub
        'New

#End Region

#Region "Object Initialization"

        ''' <summary>
        ''' Sets the identity the base collection works from: a default name, the API namespace, and
        ''' the declared list and item types along with their resolved implementation types.
        ''' </summary>
        Protected Overloads Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' Fills in the default only when Name is empty. A collection created as a named child
            ' therefore keeps its own name, and one created any other way gets the class name.
            If Name.Length = 0 Then Name = "ApplicationOrganizationUnitAddresses"
            MilerelNamespace = NamespaceEnum.ApplicationInfo

            ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
            ' App.GetAPITypeForInterface maps them to, which can be a different concrete type.
            ' InitializeSchema reads _List.FullName when no name is passed, so this assignment has
            ' to come before the schema is built.
            _List = GetType(ApplicationOrganizationUnitAddresses)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationOrganizationUnitAddress)
            ' PropertyDescriptors resolves the item type through the same
            ' App.GetAPITypeForInterface call, so binding metadata and the collection agree on the
            ' concrete item type.
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub
        'IntializeClass

        Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds a single Schema that describes the table and each of its columns, then
            ' registers it in Schemas. The optional arguments override only the schema name and
            ' the item caption.
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As New Core.Schema
            ' String.IsNullOrEmpty treats Nothing and "" the same way. A call with no arguments
            ' therefore names the schema after _List.FullName, the collection type's full name.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If

            ' The item caption falls back to the fixed singular label whenever no caption is
            ' supplied.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Application Organization Unit Address"
            End If


            ' TableName together with DatabaseObjectType.Table points the schema at the
            ' APP_ORG_UNIT_ADDRESS table. Every ColumnName below must exist in that table.
            oSchema.TableName = "APP_ORG_UNIT_ADDRESS"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Every value property pairs a property Name with a ColumnName, a .NET Type, a caption
            ' and a TypeRef domain name. For strings, MaxLength caps the length, here 20
            ' characters for a USER_ID. AddedBy is one of only three required properties; the
            ' other two are the key properties.
            Dim piAddedBy As New StringValuePropertyInfo()
            With piAddedBy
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

            oSchema.Add(piAddedBy)

            ' Date properties carry no MaxLength. AddedOn is not marked required, unlike AddedBy.
            Dim piAddedOn As New DateValuePropertyInfo()
            With piAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public

            End With

            oSchema.Add(piAddedOn)

            ' Address1 through Address4 share the ADDRESS_LINE domain and an 80-character limit.
            ' The Pay-prefixed group further down repeats these limits for a second address held
            ' in PAY_-prefixed columns.
            Dim piAddress1 As New StringValuePropertyInfo()
            With piAddress1
                .Name = "Address1"
                .ColumnName = "ADDRESS_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piAddress1)

            Dim piAddress2 As New StringValuePropertyInfo()
            With piAddress2
                .Name = "Address2"
                .ColumnName = "ADDRESS_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piAddress2)

            Dim piAddress3 As New StringValuePropertyInfo()
            With piAddress3
                .Name = "Address3"
                .ColumnName = "ADDRESS_3"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piAddress3)

            Dim piAddress4 As New StringValuePropertyInfo()
            With piAddress4
                .Name = "Address4"
                .ColumnName = "ADDRESS_4"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 4"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piAddress4)

            ' ChangedBy and ChangedOn mirror AddedBy and AddedOn in type, domain and length.
            ' Neither is required, so a record that was never modified can leave them empty.
            Dim piChangedBy As New StringValuePropertyInfo()
            With piChangedBy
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

            oSchema.Add(piChangedBy)

            Dim piChangedOn As New DateValuePropertyInfo()
            With piChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public

            End With

            oSchema.Add(piChangedOn)

            ' City is one of only two properties marked IsAvailableforAdvancedSearch; PostalCode
            ' is the other. Their Pay-prefixed counterparts do not set this flag.
            Dim piCity As New StringValuePropertyInfo()
            With piCity
                .Name = "City"
                .ColumnName = "CITY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40

            End With

            oSchema.Add(piCity)

            ' The only Long property. Its declared range is 0 to 999999999999, the largest
            ' twelve-digit value, so 1000000000000 falls outside it.
            Dim piConcurrencyId As New LongValuePropertyInfo()
            With piConcurrencyId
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
                .MinValue = 0
                .MaxValue = 999999999999

            End With

            oSchema.Add(piConcurrencyId)

            ' Email1 and Email2 use the EMAIL_ADDRESS domain with a 100-character limit. The Pay
            ' email properties below use the same limit.
            Dim piEmail1 As New StringValuePropertyInfo()
            With piEmail1
                .Name = "Email1"
                .ColumnName = "EMAIL_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Email 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100

            End With

            oSchema.Add(piEmail1)

            Dim piEmail2 As New StringValuePropertyInfo()
            With piEmail2
                .Name = "Email2"
                .ColumnName = "EMAIL_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Email 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100

            End With

            oSchema.Add(piEmail2)

            ' Fax and phone properties all use the PHONE_NUMBER domain with a 25-character limit,
            ' in both the main group and the Pay group.
            Dim piFax1 As New StringValuePropertyInfo()
            With piFax1
                .Name = "Fax1"
                .ColumnName = "FAX_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fax 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piFax1)

            Dim piFax2 As New StringValuePropertyInfo()
            With piFax2
                .Name = "Fax2"
                .ColumnName = "FAX_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fax 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piFax2)

            ' LabelName is captioned simply "Name" and uses the FULL_NAME domain with up to 80
            ' characters.
            Dim piLabelName As New StringValuePropertyInfo()
            With piLabelName
                .Name = "LabelName"
                .ColumnName = "LABEL_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piLabelName)

            ' OrganizationId and OrganizationUnitId form the two-part key at positions 1 and 2.
            ' Both are required and read-only on update, so a saved record keeps its key. Fill
            ' filters on these same two properties, which means one Fill loads the addresses
            ' stored under a single key.
            Dim piOrganizationId As New StringValuePropertyInfo()
            With piOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8

            End With

            oSchema.Add(piOrganizationId)

            ' This is the second key part. It shares the ORG domain and the 8-character limit with
            ' OrganizationId, so an identifier that is valid for one is valid for the other.
            Dim piOrganizationUnitId As New StringValuePropertyInfo()
            With piOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8

            End With

            oSchema.Add(piOrganizationUnitId)

            ' The Pay address lines reuse the main captions "Address 1" to "Address 4". Captions
            ' alone therefore cannot tell the two groups apart; only Name and ColumnName can.
            Dim piPayAddress1 As New StringValuePropertyInfo()
            With piPayAddress1
                .Name = "PayAddress1"
                .ColumnName = "PAY_ADDRESS_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piPayAddress1)

            Dim piPayAddress2 As New StringValuePropertyInfo()
            With piPayAddress2
                .Name = "PayAddress2"
                .ColumnName = "PAY_ADDRESS_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piPayAddress2)

            Dim piPayAddress3 As New StringValuePropertyInfo()
            With piPayAddress3
                .Name = "PayAddress3"
                .ColumnName = "PAY_ADDRESS_3"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piPayAddress3)

            Dim piPayAddress4 As New StringValuePropertyInfo()
            With piPayAddress4
                .Name = "PayAddress4"
                .ColumnName = "PAY_ADDRESS_4"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Address 4"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piPayAddress4)

            ' PayCity has the same domain and 40-character limit as City but is not offered for
            ' advanced search.
            Dim piPayCity As New StringValuePropertyInfo()
            With piPayCity
                .Name = "PayCity"
                .ColumnName = "PAY_CITY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40

            End With

            oSchema.Add(piPayCity)

            ' Only the two Pay email properties set MinLength, and they set it to 0. That bound
            ' admits an empty string while MaxLength still caps the value at 100 characters.
            Dim piPayEmail1 As New StringValuePropertyInfo()
            With piPayEmail1
                .Name = "PayEmail1"
                .ColumnName = "PAY_EMAIL_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Pay Email 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100

            End With

            oSchema.Add(piPayEmail1)

            Dim piPayEmail2 As New StringValuePropertyInfo()
            With piPayEmail2
                .Name = "PayEmail2"
                .ColumnName = "PAY_EMAIL_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Pay Email 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100

            End With

            oSchema.Add(piPayEmail2)

            Dim piPayFax1 As New StringValuePropertyInfo()
            With piPayFax1
                .Name = "PayFax1"
                .ColumnName = "PAY_FAX_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fax 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piPayFax1)

            Dim piPayFax2 As New StringValuePropertyInfo()
            With piPayFax2
                .Name = "PayFax2"
                .ColumnName = "PAY_FAX_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fax 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piPayFax2)

            ' PayLabelName is captioned "Payor", which sets it apart from LabelName even though
            ' both use FULL_NAME and 80 characters.
            Dim piPayLabelName As New StringValuePropertyInfo()
            With piPayLabelName
                .Name = "PayLabelName"
                .ColumnName = "PAY_LABEL_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Payor"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80

            End With

            oSchema.Add(piPayLabelName)

            Dim piPayPhone1 As New StringValuePropertyInfo()
            With piPayPhone1
                .Name = "PayPhone1"
                .ColumnName = "PAY_PHONE_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piPayPhone1)

            Dim piPayPhone2 As New StringValuePropertyInfo()
            With piPayPhone2
                .Name = "PayPhone2"
                .ColumnName = "PAY_PHONE_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piPayPhone2)

            ' PayPostalCode matches PostalCode at 15 characters in the POSTAL_CODE domain.
            Dim piPayPostalCode As New StringValuePropertyInfo()
            With piPayPostalCode
                .Name = "PayPostalCode"
                .ColumnName = "PAY_POSTAL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Postal Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15

            End With

            oSchema.Add(piPayPostalCode)

            ' PayState uses the STATE_CODE domain with a 6-character limit.
            Dim piPayState As New StringValuePropertyInfo()
            With piPayState
                .Name = "PayState"
                .ColumnName = "PAY_STATE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 6

            End With

            oSchema.Add(piPayState)

            Dim piPhone1 As New StringValuePropertyInfo()
            With piPhone1
                .Name = "Phone1"
                .ColumnName = "PHONE_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piPhone1)

            Dim piPhone2 As New StringValuePropertyInfo()
            With piPhone2
                .Name = "Phone2"
                .ColumnName = "PHONE_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 25

            End With

            oSchema.Add(piPhone2)

            ' PostalCode is the second of the two properties available for advanced search.
            Dim piPostalCode As New StringValuePropertyInfo()
            With piPostalCode
                .Name = "PostalCode"
                .ColumnName = "POSTAL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Postal Code"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15

            End With

            oSchema.Add(piPostalCode)

            Dim piState As New StringValuePropertyInfo()
            With piState
                .Name = "State"
                .ColumnName = "STATE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40

            End With

            oSchema.Add(piState)

            'Code
            Dim piCountryCode As New CodePropertyInfo()
            ' Code properties differ from the value properties above: PropertyType is Code, and
            ' the allowed values come from a lookup, here the AppCountryLookup code list,
            ' configured through LookupType and LookupName.
            With piCountryCode
                .LookupType = Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCountryLookup"
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Country"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public

            End With

            oSchema.Add(piCountryCode)

            'Code
            Dim piPayCountryCode As New CodePropertyInfo()
            ' PayCountryCode uses the same AppCountryLookup as CountryCode, so both country fields
            ' accept the same set of codes.
            With piPayCountryCode
                .LookupType = Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCountryLookup"
                .Name = "PayCountryCode"
                .ColumnName = "PAY_COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Pay Country"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public

            End With

            oSchema.Add(piPayCountryCode)

            ' No schema is registered before this line. An exception in any earlier step leaves
            ' Schemas without it.
            Schemas.Add(oSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub
        'InitializeSchemas

#End Region

#Region "Property Descriptors"

        ''' <summary>
        ''' Returns the binding property descriptors for a single address item. The item interface
        ''' is first mapped to its API implementation type; if that type offers its own public
        ''' static PropertyDescriptors method, that method's result is returned, and otherwise the
        ''' TypeDescriptor reflection default is used.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim ot As Type = App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitAddress))
            ' FlattenHierarchy lets GetMethod find a public static PropertyDescriptors declared on
            ' a base class of the resolved type as well as one declared on the type itself.
            Dim mi As System.Reflection.MethodInfo = ot.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' When no such method exists, TypeDescriptor.GetProperties describes the resolved
                ' type's public properties.
                Return System.ComponentModel.TypeDescriptor.GetProperties(ot)
            Else
                ' Invoke is given Nothing as the target because the method is static, and Nothing
                ' for the arguments, so the method found has to take no parameters.
                Return mi.Invoke(Nothing, Nothing)
            End If

        End Function

#End Region

#Region "Fill"

        ''' <summary>
        ''' Loads the addresses for one organization and organization unit by rewriting the shared
        ''' Filter and then running the base load.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, _
                           ByVal OrganizationUnitId As String)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")

            ' Reset clears the criteria left by earlier calls so they do not combine with the new
            ' ones. For example, Fill("A", "1") followed by Fill("B", "2") queries only B/2 on the
            ' second call.
            Filter.Reset()

            ' The filter keys are the schema property names, not the column names ORG_ID and
            ' ORG_UNIT_ID.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)

            ' The parameterless base Fill performs the load using the Filter that was just set.
            Fill()

        End Sub

        '***************

#End Region

#Region "Properties and Methods"

        ''' <summary>
        ''' Typed indexer that returns Nothing instead of throwing when the index is out of range.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationOrganizationUnitAddress
            Get
                ' With Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing.
                ' Callers must therefore check for Nothing rather than catch an exception.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        'Item

        '***************

        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationOrganizationUnitAddress)) As ApplicationOrganizationUnitAddress

            ' Logs the call, then validates Match before doing any work.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationOrganizationUnitAddress))")

            ' A missing predicate fails fast with ArgumentNullException, before Expand runs.
            If Match Is Nothing Then
                Throw New ArgumentNullException(NameOf(Match))
            End If

            ' Searches the collection returned by Expand() rather than reading items directly.
            ' CType converts each element and throws InvalidCastException for any element that is
            ' not an address. FirstOrDefault returns Nothing when no element matches.
            Dim appColl As ApplicationOrganizationUnitAddresses = Expand()
            Return appColl.Select(Function(obj As BusinessObject) CType(obj, ApplicationOrganizationUnitAddress)).Where(Function(App As ApplicationOrganizationUnitAddress) Match(App)).FirstOrDefault()

        End Function
        'Find

        '***************

        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationOrganizationUnitAddress)) As List(Of ApplicationOrganizationUnitAddress)

            ' Logs the call, then validates Match the same way Find does.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationOrganizationUnitAddress))")

            If Match Is Nothing Then
                Throw New ArgumentNullException(NameOf(Match))
            End If

            ' Uses the same Expand-then-cast pipeline as Find but collects every match. ToList
            ' builds a new List, which is empty when nothing matches, and adding to or removing
            ' from that list leaves this collection unchanged.
            Dim appColl As ApplicationOrganizationUnitAddresses = Expand()
            Return appColl.Select(Function(obj As BusinessObject) CType(obj, ApplicationOrganizationUnitAddress)).Where(Function(App As ApplicationOrganizationUnitAddress) Match(App)).ToList()

        End Function
        'FindAll

        '***************

        Public Overloads Function Expand() As ApplicationOrganizationUnitAddresses

            ' Typed wrapper around the base Expand.
            _logger.Debug(BusinessContext, "Executing Expand()")

            ' The base result is converted to this collection type, and the conversion throws
            ' InvalidCastException if the base returns a different collection type.
            Return MyBase.Expand()

        End Function
        'Expand

        '***************

        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationOrganizationUnitAddresses

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            ' Passes newFilter to the base and converts the result the same way as the
            ' parameterless overload.
            Return MyBase.Expand(newFilter)

        End Function
        'Expand

        '***************

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationOrganizationUnitAddresses

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            ' The append flag is passed through unchanged, and the result is converted to this
            ' collection type.
            Return MyBase.Expand(newFilter, append)

        End Function
        'Expand

        '***************

        Public Overridable Overloads Function Add(ByVal Item As ApplicationOrganizationUnitAddress) As Integer

            ' Logs the call before delegating to the base Add.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAddress)")

            ' Adds through the base and then reports Count - 1 as the item's index, which is the
            ' last position. For example, with 2 items before the call, Count becomes 3 and the
            ' method returns 2.
            MyBase.Add(Item)
            Return MyBase.Count - 1

        End Function
        'Add

        '***************

        Public Overridable Overloads Function Add() As ApplicationOrganizationUnitAddress

            ' Logs the call before asking the base for a new item.
            _logger.Debug(BusinessContext, "Executing Add()")

            ' The base creates and adds a new item. This overload returns that item converted to
            ' the typed address so callers can set its properties directly.
            Return MyBase.Add
        End Function
        'Add

        '***************

        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationOrganizationUnitAddress)

            ' Logs the call before delegating to the base Remove.
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAddress)")

            ' Removal is left entirely to the base Remove. This wrapper adds only logging and the
            ' typed parameter.
            MyBase.Remove(Item)

        End Sub
        'Remove

#End Region

    End Class 'ApplicationOrganizationUnitAddresses

End Namespace
