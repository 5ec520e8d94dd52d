Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ApplicationInfo

	''' <summary>
	''' This is a bindable, serializable collection of ApplicationCountry items. It describes the
	''' APP_COUNTRY table through the schema built in InitializeSchema.
	''' </summary>
	<Serializable(), _
	System.ComponentModel.Description("ApplicationCountries"), _
	System.ComponentModel.Bindable(True), _
	System.ComponentModel.ListBindable(True)> _
	Public Class ApplicationCountries
        Inherits BusinessObjectCollection



        ''' <summary>
        ''' Shadows hides any logger on the base class, so messages from this class go through this
        ''' class's own logger.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organisation and organisation unit identifiers go to the base class
            ' unchanged.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates a new instance which is a logical subset of the parent object's collection per the conditions within the filter object
        ''' </summary>
        ''' <param name="Name">Name of the object which is being created.  If the object corresponds to a property within the parent object (i.e. RelationshipDetail), Name cannot be arbitrary.</param>
        ''' <param name="ParentObject">Optional business object which is a reference to the owner of the object which is being created.  Defaults to Nothing if the object being created has no parent object.</param>
        ''' <remarks>This constructor is usually called by the CreateChildObject function within the class that owns this object.</remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' ParentObject may be Nothing when the collection has no owner.
            MyBase.New(Name, ParentObject)
        End Sub
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This passes serialization data to the base class, so a deserialized collection is
            ' rebuilt by the base constructor.
            MyBase.new(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set, such as one passed to the (Name, ParentObject)
            ' constructor, is kept. Only an empty name gets the default.
            If Name.Length = 0 Then Name = "ApplicationCountries" ' Applies plural notation to future derived collection class
            MilerelNamespace = NamespaceEnum.ApplicationInfo
            ' The declared types are stored here. The types actually built come from
            ' Global.App.GetAPITypeForInterface, so the concrete list and item types may be
            ' whatever is registered for these declarations. InitializeSchema reads
            ' _List.FullName, so this must run before it.
            _List = GetType(ApplicationCountries)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(ApplicationCountry)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub


        ''' <summary>
        ''' Gets the ApplicationCountry object at the specified index in the collection
        ''' </summary>
        ''' <paramname="nIndex">An integer value greater than or equal to zero to retrieve an object at the designated index</param>
        ''' <value>An object from the collection</value>
        ''' <returns>Object as specified by the index</returns>
        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationCountry
            Get
                ' An index outside 0 to Count - 1 returns Nothing rather than throwing, so callers
                ' must check for Nothing. Count is read through the List(Of BusinessObject) view,
                ' the same list MyBase.Item indexes.
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationCountry)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Searches for an element that matches the conditions defined by the specified predicate, and returns the first occurrence within the entire collection.  Returns Nothing if the item is not found.
        ''' </summary>
        ''' <paramname="Match">The Predicate(Of ApplicationCountry) delegate that defines the conditions of the element to search for.</param>
        ''' <returns>The ApplicationCountry that matches the conditions defined by the specified predicate, if found; otherwise, Nothing.</returns>
        ''' <remarks>
        ''' This method implicitly calls the <see cref="Expand()"/>
        ''' method to provide the full representation of the collection.   For this reason, performance-wise it is better to implement your own short circuiting 
        ''' logic to avoid extra object SELECTs on the database server or performing the <see cref="Fill()"/> method with EDM filtering that only returns one item. 
        ''' </remarks>
        ''' <seeAlso cref="FindAll"/>
        ''' <seeAlso cref="Expand(Filter)"/>
        ''' <seeAlso cref="Expand(Filter, Boolean)"/>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationCountry)) As ApplicationCountry
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationCountry))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand loads every item that matches the current filter first. The predicate then
            ' runs in memory over that full set, so a narrow predicate still costs a full load.
            ' When nothing matches, the result is Nothing.
            Dim op = Expand()
            Return (From obj As ApplicationCountry In op Where Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Searches for elements that match the conditions defined by the specified predicate, and returns all occurrences within the collection. Returns an empty collection if no items are found.
        ''' </summary>
        ''' <paramname="Match">The Predicate(Of ApplicationCountry) delegate that defines the conditions of the elements to search for.</param>
        ''' <returns>A List(Of ApplicationCountry) containing all the elements that match the conditions defined by the specified predicate, if found; otherwise, an empty list.</returns>
        ''' <remarks>
        ''' This method implicitly calls the <see cref="Expand()"/>
        ''' method to provide the full representation of the collection.   For this reason, performance-wise it is better to implement your own short circuiting 
        ''' logic to avoid extra object SELECTs on the database server or performing the <see cref="Fill()"/> method with EDM filtering that only returns one item. 
        ''' </remarks>
        ''' <seeAlso cref="Find"/>
        ''' <seeAlso cref="Expand(Filter)"/>
        ''' <seeAlso cref="Expand(Filter, Boolean)"/>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationCountry)) As List(Of ApplicationCountry)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationCountry))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim op = Expand()
            ' Unlike Find, this returns an empty list when nothing matches, never Nothing.
            Return (From obj As ApplicationCountry In op Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Loads all items from the collection based on the current filter 
        ''' </summary>
        Public Overloads Function Expand() As ApplicationCountries
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast throws InvalidCastException unless the base Expand returns an
            ' ApplicationCountries instance, or an instance of a type derived from it.
            Return DirectCast(MyBase.Expand(), ApplicationCountries)
        End Function
        ''' <summary>
        ''' Loads all items from the collection based on a specific filter
        ''' </summary>
        ''' <param name="NewFilter">A filter to apply to the collection</param>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationCountries
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same rule as Expand(): the base result must be an ApplicationCountries.
            Return DirectCast(MyBase.Expand(newFilter), ApplicationCountries)
        End Function


        ''' <summary>
        ''' Loads all items from the collection based on a specific filter and can append the new items to ones currently existing in the collection
        ''' </summary>
        ''' <param name="NewFilter">A filter to apply to the collection</param>
        ''' <param name="Append">If set to true, new items will be appended to the collection</param>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationCountries
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' When append is False the base decides what happens to items already loaded. This
            ' overload only passes the flag on.
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationCountries)
        End Function
        ''' <summary>
        ''' To load all items from the collection based on a specific country
        ''' </summary>
        ''' <param name="CountryCode">Alphabetic abbreviation (can include digits) of the country.</param>
        Public Overridable Overloads Sub Fill(ByVal CountryCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CountryCode As String)")
            ' The filter is reset before the condition is added, so only the CountryCode condition
            ' applies to this Fill. Without the reset, conditions left from earlier calls could
            ' still narrow the result.
            Filter.Reset()
            ' The key "CountryCode" must match the Name given to the key property in
            ' InitializeSchema, not its ColumnName COUNTRY_CODE.
            Filter.Add("CountryCode", CountryCode)
            Fill()
        End Sub
        ''' <summary>
        ''' Append an explicitly defined item to the collection
        ''' </summary>
        ''' <param name="Item">Item to append to the collection</param>
        ''' <returns>The index within the list that the item was appended</returns>
        ''' <remarks>This method should ONLY be used when the full set of items are loaded by calling the <see cref="Fill()"/> method. In addition, 
        ''' no key validation will be performed so this method should ONLY be used when creating <b>NEW</b> objects since the Fill method will 
        ''' instantiate objects appended to the collection.</remarks>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationCountry) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationCountry)")
            ' This adds straight to the underlying List(Of BusinessObject) and skips MyBase.Add,
            ' so nothing on the base collection runs for this item. The return value is the new
            ' item's index: a list that held 3 items returns 3.
            DirectCast(Me, List(Of BusinessObject)).Add(CType(Item, BusinessObject))
            Return DirectCast(Me, List(Of BusinessObject)).Count - 1
        End Function
        ''' <summary>
        ''' Create a single ApplicationCountry item and append to the collection
        ''' </summary>
        ''' <returns>A single ApplicationCountry instance</returns>
        ''' <remarks> This method should ONLY be used when the full set of items are loaded by calling the Fill() method.</remarks>
        Public Overridable Overloads Function Add() As ApplicationCountry
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item and appends it. The cast assumes the base builds an
            ' ApplicationCountry, the item type set in InitializeClass.
            Return CType(MyBase.Add(), ApplicationCountry)
        End Function

        ''' <summary>
        ''' Remove an explicitly defined item from the collection
        ''' </summary>
        ''' <param name="Item">Item to remove from the collection</param>
        ''' <remarks>This method should ONLY be used when the full set of items are loaded by calling the Fill() method. In addition, 
        ''' items removed from the collection via this method WILL BE permanently DELETED from the database. As such, <b>USE WITH CAUTION</b> by first ensuring
        ''' the object being removed is instantiated with data from the database. If it is a new object, calling this method will NOT remove it 
        ''' from the database. If an unsaved object is passed to this method, please ensure it is indeed a SAVED object. </remarks>  
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationCountry)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationCountry)")
            ' The item is passed on as a BusinessObject, and the base decides what removing it
            ' means.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' Defines the schema settings for the class
        ''' </summary>
        ''' <paramname="strFullName">Optional parameter to override the default Full Name of the schema</param>
        ''' <paramname="strItemCaption">Optional parameter to override the default Item Caption of the schema</param>
        ''' <remarks>Sets the schema information based on the data object definition</remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' This depends on InitializeClass having set _List already. When strFullName is
                ' Nothing or empty, the schema name is the full type name of ApplicationCountries.
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                ' When strItemCaption is Nothing or empty, this caption is used.
                oSchema.ItemCaption = "Application Country"
            End If
            ' Every ColumnName below refers to a column of this table.
            oSchema.TableName = "APP_COUNTRY"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim oActiveFlag As New BooleanValuePropertyInfo
            With oActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' New countries default to active.
                .DefaultValue = True
            End With
            oSchema.Add(oActiveFlag)

            Dim oAddedBy As New StringValuePropertyInfo
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required and holds at most 20 characters, the same limit as
                ' ChangedBy.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(oAddedBy)

            Dim oAddedOn As New DateValuePropertyInfo
            With oAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(oAddedOn)

            Dim oChangedBy As New StringValuePropertyInfo
            With oChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(oChangedBy)

            Dim oChangedOn As New DateValuePropertyInfo
            With oChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(oChangedOn)

            Dim oConcurrencyId As New LongValuePropertyInfo
            With oConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' 999,999,999,999 is larger than Int32's maximum of 2,147,483,647, so Visual Basic
                ' types this literal as Long, which matches the Int64 declared for ConcurrencyId.
                ' The range allows twelve digits, from 0 up to 999,999,999,999.
                .MaxValue = 999999999999
            End With
            oSchema.Add(oConcurrencyId)

            Dim oContinentCode As New StringValuePropertyInfo
            With oContinentCode
                .Name = "ContinentCode"
                .ColumnName = "CONTINENT_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Continent"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5
            End With
            oSchema.Add(oContinentCode)

            Dim oContinentDescription As New StringValuePropertyInfo
            With oContinentDescription
                .Name = "ContinentDescription"
                .ColumnName = "CONTINENT_DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Continent Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            oSchema.Add(oContinentDescription)

            Dim oCountryCode As New StringValuePropertyInfo
            With oCountryCode
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Country"
                .IsValueType = True
                ' Both the code and the description are required. The code is limited to 5
                ' characters and the description to 40.
                .IsRequired = True
                ' The key may be set when a row is inserted but cannot be changed by an update.
                .IsReadOnly.OnUpdate = True
                ' CountryCode is the only property given a KeyPosition, so it alone identifies a
                ' row in APP_COUNTRY.
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5
            End With
            oSchema.Add(oCountryCode)

            Dim oCountryDescription As New StringValuePropertyInfo
            With oCountryDescription
                .Name = "CountryDescription"
                .ColumnName = "COUNTRY_DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 40
            End With
            oSchema.Add(oCountryDescription)

            Dim oCurrencyCode As New StringValuePropertyInfo
            With oCurrencyCode
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Currency"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = AccessModifiers.Public
                ' The currency code allows up to 6 characters.
                .MaxLength = 6
            End With
            oSchema.Add(oCurrencyCode)

            Dim oDisplayOrder As New IntegerValuePropertyInfo
            With oDisplayOrder
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = AccessModifiers.Public
                ' New rows start with a display order of 0, and values must stay between 0 and
                ' 999.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            oSchema.Add(oDisplayOrder)

            Dim oEuCountryFlag As New BooleanValuePropertyInfo
            With oEuCountryFlag
                .Name = "EuCountryFlag"
                .ColumnName = "EU_COUNTRY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "EU Country"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' New countries default to not being EU countries.
                .DefaultValue = False
            End With
            oSchema.Add(oEuCountryFlag)

            Dim oISO2CountryCode As New StringValuePropertyInfo
            With oISO2CountryCode
                .Name = "ISO2CountryCode"
                .ColumnName = "ISO2_COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "ISO2 Country Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(oISO2CountryCode)

            Dim oPhoneCountryCode As New StringValuePropertyInfo
            With oPhoneCountryCode
                .Name = "PhoneCountryCode"
                .ColumnName = "PHONE_COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone Country"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5
            End With
            oSchema.Add(oPhoneCountryCode)

            Dim oPhoneFormat As New StringValuePropertyInfo
            With oPhoneFormat
                .Name = "PhoneFormat"
                .ColumnName = "PHONE_FORMAT"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Phone Format"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' The phone format allows up to 60 characters, and the phone country code up to 5.
                .MaxLength = 60
            End With
            oSchema.Add(oPhoneFormat)

            Dim oValidatePostalCodeFlag As New BooleanValuePropertyInfo
            With oValidatePostalCodeFlag
                .Name = "ValidatePostalCodeFlag"
                .ColumnName = "VALIDATE_POSTAL_CODE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Validate Postal Codes"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' Postal code validation is off by default for new countries.
                .DefaultValue = False
            End With
            oSchema.Add(oValidatePostalCodeFlag)

            Dim oValidateStateFlag As New BooleanValuePropertyInfo
            With oValidateStateFlag
                .Name = "ValidateStateFlag"
                .ColumnName = "VALIDATE_STATE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Validate States"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' State validation is off by default for new countries.
                .DefaultValue = False
            End With
            oSchema.Add(oValidateStateFlag)

            Dim oVATPrefix As New StringValuePropertyInfo
            With oVATPrefix
                .Name = "VATPrefix"
                .ColumnName = "VAT_PREFIX"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "VAT Prefix"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' The VAT prefix allows up to 6 characters.
                .MaxLength = 6
            End With
            oSchema.Add(oVATPrefix)

            ' Code properties take their allowed values from the named lookup, which is narrowed
            ' by the Subsystem and Type parameters below.
            Dim oAddressInterface As New CodePropertyInfo
            With oAddressInterface
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "AddressInterface"
                .ColumnName = "ADDRESS_INTERFACE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Address Interface"
                .IsValueType = True

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ADR", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_INTERFACE", False))
            End With
            oSchema.Add(oAddressInterface)

            ' This code lookup uses the same AppCodeLookup with different parameters, and it
            ' shares the COUNTRY_CODE type ref with CountryCode and ContinentCode.
            Dim oAuditContinentCode As New CodePropertyInfo
            With oAuditContinentCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "AuditContinentCode"
                .ColumnName = "AUDIT_CONTINENT_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Audit Continent"
                .IsValueType = True

                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("SUBSYSTEM", "SUB", False))
                .Parameters.Add(New CodeParameter("TYPE", "AUDIT_CONTINENT", False))
            End With
            oSchema.Add(oAuditContinentCode)

            Dim oPrimaryLanguage As New CodePropertyInfo
            With oPrimaryLanguage
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                ' Primary language uses a separate lookup and passes no parameters.
                .LookupName = "AppLanguageLookup"
                .Name = "PrimaryLanguage"
                .ColumnName = "PRIMARY_LANGUAGE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Primary Language"
                .IsValueType = True

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

            End With
            oSchema.Add(oPrimaryLanguage)

            ' The schema is registered only after all property definitions are added, so
            ' everything added before this line is part of it.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the property descriptors of the item type of the collection
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oItemType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationCountry))
            ' This looks for a public Shared PropertyDescriptors method on the resolved item type,
            ' including inherited ones through FlattenHierarchy. If none is found, the descriptors
            ' come from TypeDescriptor instead.
            Dim oMethod As MethodInfo = oItemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If oMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(oItemType)
            Else
                ' The method is invoked with no target and no arguments, so it must be Shared and
                ' take no parameters. CType throws if it returns anything other than a
                ' PropertyDescriptorCollection.
                Return CType(oMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
