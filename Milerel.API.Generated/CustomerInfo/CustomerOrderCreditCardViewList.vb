' Defines a typed collection of customer-order credit-card view items on top of a general
' business-object collection base. InitializeClass records the list and item types, and
' InitializeSchema uses them to describe the database view the items come from, mapping each item
' property to a column with its caption, size limits, requiredness and lookups. Callers load the
' list through Fill, which turns five key values into filter criteria before handing off to the
' base load. They read it back through the typed indexer, Find, FindAll and the Expand overloads,
' each of which casts the base result back to this list or item type. Add and Remove wrap the base
' methods with typed signatures, and the shared PropertyDescriptors function gives binding code
' the property set of the item type.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports TIMSS.Interfaces.Business

Namespace CustomerInfo

    ''' <summary>
    ''' The attributes mark the list as serializable and as usable for data binding, both as a
    ''' bindable object and as a list source; the Description string matches the class name.
    ''' </summary>
    <Serializable(), Description("CustomerOrderCreditCardViewList"), Bindable(True), ListBindable(True)> _
    Public Class CustomerOrderCreditCardViewList
        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance, so each Debug call below writes under this
        ''' class's logger rather than under each object.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors "
        ''' <summary>
        ''' Each constructor passes its arguments straight to the matching base constructor; this
        ''' class adds no state of its own beyond what InitializeClass and InitializeSchema set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds a list tied to a user, organization and organization unit, with the base storing
        ''' all three.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a list owned by a parent business object under the given name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The (SerializationInfo, StreamingContext) signature is the one the .NET runtime calls
        ''' when rebuilding a serialized object, which the Serializable attribute above allows.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the identity fields that the schema and typed members depend on; InitializeSchema
        ''' reads _List, so these assignments must be in place before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name supplied through a constructor is kept; only an empty name is replaced with
            ' the class name.
            If Me.Name.Length = 0 Then Me.Name = "CustomerOrderCreditCardViewList"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item hold the declared list and item types, and each is then resolved
            ' through GetAPITypeForInterface into _ListType and _ItemType, the types the
            ' application maps them to.
            _List = GetType(CustomerOrderCreditCardViewList)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerOrderCreditCardView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region " Custom Properties / Methods Section  "
#End Region

#Region " List/Load "

        ''' <summary>
        ''' Typed default indexer that casts the base item to CustomerOrderCreditCardView. An index
        ''' outside 0 to Count - 1 returns Nothing instead of throwing; for example, with 3 items,
        ''' index 3 or -1 gives Nothing while index 2 gives the last item.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView
            Get
                ' Both bounds checks run even though And does not short-circuit; each comparison
                ' is harmless on its own, and MyBase.Item is reached only after both pass.
                If (nIndex >= 0) And (nIndex < Me.Count) Then Return CType(MyBase.Item(nIndex), Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView) Else Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that satisfies Match, or Nothing when none does, because
        ''' FirstOrDefault yields the default of a reference type on an empty result.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView)) As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerOrderCreditCardView))")
            ' A null predicate is rejected up front, so the LINQ query below never calls a missing
            ' delegate.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the list that Expand() returns, not directly over Me, so
            ' whatever Expand produces determines which items are tested.
            Dim objList As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList = Me.Expand()

            ' Items are tested in order and the query stops at the first match; for example, if
            ' items 2 and 5 both match, item 2 is returned.
            Return (From i As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView In objList Where Match(i)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Returns every item that satisfies Match as a new List(Of CustomerOrderCreditCardView);
        ''' an empty list, not Nothing, comes back when nothing matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView)) As List(Of Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerOrderCreditCardView))")
            ' Same guard as Find: a null predicate raises ArgumentNullException before any items
            ' are read.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objList As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList = Me.Expand()

            ' ToList runs the query at once, so the returned list is a separate snapshot; adding
            ' to or removing from it does not change this collection.
            Dim coll As List(Of Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView) = (From i As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView In objList Where Match(i)).ToList
            Return coll
        End Function

        ''' <summary>
        ''' The three Expand overloads each forward to the base method with the same arguments and
        ''' cast the result to this list type, so callers get typed items without casting
        ''' themselves.
        ''' </summary>
        Public Overloads Function Expand() As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The CType cast assumes the base returns an instance of this list type; any other
            ' type makes the cast throw InvalidCastException.
            Return CType(MyBase.Expand(), Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList)
        End Function

        ''' <summary>
        ''' Forwards a new filter to the base Expand and returns the result typed as this list.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList)
        End Function

        ''' <summary>
        ''' Forwards the filter and the append flag together to the base Expand; what append changes
        ''' is decided there, and this overload only types the result.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardViewList)
        End Function

        ''' <summary>
        ''' Loads the items for one key: the five arguments match the five key columns in the
        ''' schema, in the same order as their KeyPosition values 1 through 5. Overridable so a
        ''' derived list can change how the filter is built.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CustomerCreditCardProfileId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CustomerCreditCardProfileId As Long)")
            ' Reset clears criteria left over from an earlier call, so repeated Fill calls on the
            ' same list never combine keys from two different lookups.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            ' Numeric keys are stored as text: SubCustomerId 0 becomes "0", and a profile id of
            ' 12345 becomes "12345" through CStr on the Long.
            Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Me.Filter.Add("CustomerCreditCardProfileId", CStr(CustomerCreditCardProfileId))
            ' Hands off to the parameterless Fill, which now sees only the five criteria added
            ' above in Filter.
            Me.Fill()
        End Sub

#End Region

#Region "Add/Remove"

        ''' <summary>
        ''' Adds an existing item and reports its index as Count - 1 read after the base add; for
        ''' example, adding to a list of 3 items makes Count 4 and returns 3.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerOrderCreditCardView)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts it to the item type; the CType fails
        ''' if the base builds a different type.
        ''' </summary>
        Public Overridable Overloads Function Add() As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView)
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Remove, so only CustomerOrderCreditCardView items can be
        ''' passed in.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerOrderCreditCardView)")
            MyBase.Remove(Item)
        End Sub
#End Region

#Region "Schema"

        ''' <summary>
        ''' Builds the single schema for this list and registers it in Schemas at the end. Each
        ''' optional argument overrides one default: the schema name falls back to the list type's
        ''' full name, and the item caption falls back to a fixed display text.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' Relies on _List having been set in InitializeClass; without it, reading FullName
                ' here would fail.
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Customer Order Credit Card View"
            End If
            ' The schema maps to a database view rather than a table, as DatabaseObjectType
            ' states, and UsePrimarySearchGroup is switched on for it.
            objSchema.TableName = "CUS_ORDER_CREDIT_CARD_VW"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' Each property block follows the same pattern: set the item property name, its
            ' column, the .NET type, caption, key position and length limits, then add it to the
            ' schema. Order of Add calls is the order the properties appear in the schema.
            Dim objOrganizationIdProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objOrganizationIdProperty
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                ' OrganizationId is key part 1 of the five-part key that Fill filters on; its
                ' MaxLength of 8 bounds the value written to ORG_ID.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationIdProperty)

            Dim objOrganizationUnitIdProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objOrganizationUnitIdProperty
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                ' Key part 2; it shares the ORG type reference and the 8-character limit with
                ' OrganizationId.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitIdProperty)

            Dim objMasterCustomerIdProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objMasterCustomerIdProperty
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                ' Key part 3; unlike the fixed limits on the other strings, its MaxLength comes
                ' from configuration.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Reads the cached application parameter CUSTOMER_ID_LENGTH under CUS with a fresh
                ' BusinessContext each time a schema is built; CType to Integer throws if the
                ' stored value cannot be converted to a whole number.
                .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            objSchema.Add(objMasterCustomerIdProperty)

            Dim objSubCustomerIdProperty As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With objSubCustomerIdProperty
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                ' Key part 4; an Int32 column, so Fill converts it to text before adding it to the
                ' filter.
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objSubCustomerIdProperty)

            Dim objCustomerCreditCardProfileIdProperty As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With objCustomerCreditCardProfileIdProperty
                .Name = "CustomerCreditCardProfileId"
                .ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Credit Card Profile Id"
                ' Key part 5 and the only property marked both auto-numbered and generated up
                ' front; every other property here sets IsNumberGeneratedUpfront to False.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objCustomerCreditCardProfileIdProperty)

            Dim objProfileDateProperty As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With objProfileDateProperty
                .Name = "ProfileDate"
                .ColumnName = "PROFILE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Profile Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' DefaultValue holds the server date and time as read when this schema is built,
                ' so it is a single fixed value taken at that moment, not read again later.
                .DefaultValue = [Global].App.ServerDateTime
            End With
            objSchema.Add(objProfileDateProperty)

            Dim objMerchantIdProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objMerchantIdProperty
                .Name = "MerchantId"
                .ColumnName = "MERCHANT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Merchant Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With
            objSchema.Add(objMerchantIdProperty)

            Dim objCCReferenceProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCReferenceProperty
                .Name = "CCReference"
                .ColumnName = "CC_REFERENCE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                ' The caption shown for CCReference is "Card Number", not the property name; its
                ' limit of 50 is wider than the 19 allowed for PartialCCAccountNumber.
                .Caption = "Card Number"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CREDIT_CARD_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.Add(objCCReferenceProperty)

            Dim objCCExpirationDateProperty As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With objCCExpirationDateProperty
                .Name = "CCExpirationDate"
                .ColumnName = "CC_EXPIRATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Expiration Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objCCExpirationDateProperty)

            Dim objPartialCCAccountNumberProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objPartialCCAccountNumberProperty
                .Name = "PartialCCAccountNumber"
                .ColumnName = "PARTIAL_CC_ACCT_NO"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                ' The caption for the partial account number is "Ends With", with a 19-character
                ' limit.
                .Caption = "Ends With"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 19
            End With
            objSchema.Add(objPartialCCAccountNumberProperty)

            Dim objCCNameProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCNameProperty
                .Name = "CCName"
                .ColumnName = "CC_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Name on Credit Card"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.Add(objCCNameProperty)

            Dim objCCAddress1Property As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCAddress1Property
                ' The address block (street, city, state, postal code, country) does not set
                ' IsRequired, unlike the card and key fields above it.
                .Name = "CCAddress1"
                .ColumnName = "CC_ADDRESS_1"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Street"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.Add(objCCAddress1Property)

            Dim objCCCityProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCCityProperty
                .Name = "CCCity"
                .ColumnName = "CC_CITY"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
            End With
            objSchema.Add(objCCCityProperty)

            Dim objCCStateProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCStateProperty
                .Name = "CCState"
                .ColumnName = "CC_STATE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' CCState allows up to 40 characters under the STATE_CODE type reference, while
                ' CCCountryCode below allows only 5.
                .MaxLength = 40
            End With
            objSchema.Add(objCCStateProperty)

            Dim objCCPostalCodeProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCPostalCodeProperty
                .Name = "CCPostalCode"
                .ColumnName = "CC_POSTAL_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Postal Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 15
            End With
            objSchema.Add(objCCPostalCodeProperty)

            Dim objCCCountryCodeProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCCCountryCodeProperty
                .Name = "CCCountryCode"
                .ColumnName = "CC_COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Country"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 5
            End With
            objSchema.Add(objCCCountryCodeProperty)

            Dim objCCStartDateProperty As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With objCCStartDateProperty
                .Name = "CCStartDate"
                .ColumnName = "CC_START_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Start Date"
                .IsValueType = True
                ' CCStartDate, like the address fields, does not set IsRequired and has no default
                ' value.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objCCStartDateProperty)

            Dim objCCIssuerNumberProperty As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With objCCIssuerNumberProperty
                .Name = "CCIssuerNumber"
                .ColumnName = "CC_ISSUER_NO"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Issuer Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' Issuer number is bounded by value rather than length: 0 through 99999 inclusive,
                ' so 100000 or -1 falls outside the range.
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(objCCIssuerNumberProperty)

            Dim objReceiptTypeDescriptionProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objReceiptTypeDescriptionProperty
                .Name = "ReceiptTypeDescription"
                .ColumnName = "RECEIPT_TYPE_DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Receipt Type Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' ReceiptTypeDescription sets no MinLength or MaxLength, unlike the other string
                ' properties with columns.
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objReceiptTypeDescriptionProperty)

            Dim objCreditCardTypeProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objCreditCardTypeProperty
                .Name = "CreditCardType"
                .ColumnName = "CREDIT_CARD_TYPE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Credit Card Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' CreditCardType allows up to 8000 characters, the largest limit in this schema.
                .MaxLength = 8000
            End With
            objSchema.Add(objCreditCardTypeProperty)

            Dim objUsedInOrderProperty As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With objUsedInOrderProperty
                .Name = "UsedInOrder"
                .ColumnName = "USED_IN_ORDER"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Used In Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' UsedInOrder is typed as Boolean on the item even though its type reference is
                ' varchar; it sets no default value.
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objUsedInOrderProperty)

            Dim objValidFlagProperty As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With objValidFlagProperty
                .Name = "ValidFlag"
                .ColumnName = "VALID_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Valid"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' ValidFlag defaults to True, so items start out valid unless the value is set
                ' otherwise.
                .DefaultValue = True
            End With
            objSchema.Add(objValidFlagProperty)

            ' A code property takes its values from a named lookup; PropertyType Code, instead of
            ' Value, marks it as such.
            Dim objPaymentHandlerProperty As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
            With objPaymentHandlerProperty
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.App
                .LookupName = "AppCodeLookup"
                .Name = "PaymentHandler"
                .ColumnName = "PAYMENT_HANDLER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Payment Handler"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Both lookup parameters are fixed strings, Subsystem CCP and Type
                ' PAYMENT_HANDLER, so the lookup is the same for every item.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CCP"))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PAYMENT_HANDLER"))
            End With
            objSchema.Add(objPaymentHandlerProperty)

            Dim objReceiptTypeCodeProperty As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
            With objReceiptTypeCodeProperty
                ' Uses a different lookup config type and lookup name from PaymentHandler above.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Application
                .LookupName = "ReceiptTypeCreditCardLookup"
                .Name = "ReceiptTypeCode"
                .ColumnName = "RECEIPT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Receipt Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' These parameters name OrganizationId and OrganizationUnitId, the first two key
                ' properties, instead of literal strings such as CCP above.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            objSchema.Add(objReceiptTypeCodeProperty)

            ' AllowEditProperties is the only property here with no ColumnName and no TypeRef, so
            ' it does not map to a column of the view.
            Dim objAllowEditPropertiesProperty As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With objAllowEditPropertiesProperty
                .Name = "AllowEditProperties"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Edit"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objAllowEditPropertiesProperty)

            ' The schema is registered only after all its properties are added, so code reading
            ' Schemas sees it complete.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so binding code can get the item property set without a list instance. It
        ''' resolves the item type, looks for a public static PropertyDescriptors method on it or
        ''' its base types, and falls back to TypeDescriptor when none exists.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _classType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardView))
            ' FlattenHierarchy together with Static and Public finds a public static method
            ' declared on a base type as well; GetMethod by name alone throws
            ' AmbiguousMatchException if more than one such overload exists.
            Dim objReturn As System.Reflection.MethodInfo = _classType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)
            If objReturn Is Nothing Then
                ' The fallback reads the component-model properties of the resolved item type, not
                ' of this list.
                Return System.ComponentModel.TypeDescriptor.GetProperties(_classType)
            Else
                ' Invoked with no target and no arguments, as a shared method that takes no
                ' parameters; the result is cast to PropertyDescriptorCollection, and a different
                ' return type makes the cast throw.
                Return CType(objReturn.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
