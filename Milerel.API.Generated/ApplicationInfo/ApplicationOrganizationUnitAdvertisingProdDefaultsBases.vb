' Provides a typed, data-bindable collection of
' ApplicationOrganizationUnitAdvertisingProdDefaultsBase items on top of BusinessObjectCollection.
' InitializeClass records the list and item types, and InitializeSchema builds the column map for
' table App_Org_Unit_Adv_Prod_Defaults_Base, with ProductTypeCode as its only key column.
' Fill(ProductTypeCode) narrows the shared Filter to that code before calling the base Fill. The
' Item, Add, Remove and Expand members shadow the base versions and cast results to the item or
' collection type. Find and FindAll run their predicate over the collection that Expand returns,
' not over this instance directly.
Imports System
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo

Namespace ApplicationInfo

    ''' <summary>
    ''' The Bindable and ListBindable attributes expose the collection to data binding, and
    ''' Serializable pairs with the SerializationInfo constructor below.
    ''' </summary>
    <Serializable(),  _
     Description("ApplicationOrganizationUnitAdvertisingProdDefaultsBases"),  _
     Bindable(True),  _
     ListBindable(True)>  _
    Public Class ApplicationOrganizationUnitAdvertisingProdDefaultsBases
        Inherits BusinessObjectCollection
#Region "Private Data"
        ''' <summary>
        ''' One logger is shared by every instance of this class, because the field is Shared and
        ''' ReadOnly.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"

        ''' <summary>
        ''' The parameterless constructor leaves all setup to the base class.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String,  _
        ByVal OrgId As String,  _
        ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        ''' Creates the collection under a parent business object with the given name; a non-empty
        ''' name here is kept by InitializeClass rather than replaced by the default.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; it hands the stored
        ''' state to the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub

        ''' <summary>
        ''' Sets the type metadata the base collection works from, so the four type fields must be
        ''' assigned together and before any typed access.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only fills in a default name, so a name given to the (Name, ParentObject)
            ' constructor survives.
            If Name.Length = 0 Then Name = "ApplicationOrganizationUnitAdvertisingProdDefaultsBases"

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            ' _List and _Item hold the declared collection and item types, while _ListType and
            ' _ItemType hold whatever types [Global].App.GetAPITypeForInterface resolves for them.
            _List = GetType(ApplicationOrganizationUnitAdvertisingProdDefaultsBases)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationOrganizationUnitAdvertisingProdDefaultsBase)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Typed indexer that returns Nothing for an out-of-range index instead of throwing; for
        ''' example, with Count = 3 the indexes 0 to 2 return items, while 3 or -1 return Nothing.
        ''' </summary>
        Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationOrganizationUnitAdvertisingProdDefaultsBase
            Get

                ' VB's And evaluates both comparisons, which is harmless here since neither has
                ' side effects.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), ApplicationOrganizationUnitAdvertisingProdDefaultsBase)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        '''<summary>
        ''' Searches for an element that matches the conditions defined by the specified Predicate, and returns the first occurrence within the entire Collection.
        ''' </summary>
        ''' <param name="Match">The Predicate delegate that defines the conditions of the element to search for.</param>
        Public Function Find(ByVal Match As Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefaultsBase)) As ApplicationOrganizationUnitAdvertisingProdDefaultsBase
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefaultsBase))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection returned by Expand() rather than over this
            ' instance's current items.
            Dim bc As ApplicationOrganizationUnitAdvertisingProdDefaultsBases = Expand()
            ' Each element is cast to the item type before the predicate sees it; FirstOrDefault
            ' returns Nothing when no element matches.
            Return bc.Select(Function(obj) CType(obj, ApplicationOrganizationUnitAdvertisingProdDefaultsBase)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        '''<summary>
        ''' Retrieves all the elements that match the conditions defined by the specified Predicate.
        ''' </summary>
        ''' <param name="Match">The Predicate delegate that defines the conditions of the elements to search for.</param>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefaultsBase)) As List(Of ApplicationOrganizationUnitAdvertisingProdDefaultsBase)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationOrganizationUnitAdvertisingProdDefaultsBase))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' As in Find, the predicate is applied to the expanded collection, not to this
            ' instance.
            Dim bc As ApplicationOrganizationUnitAdvertisingProdDefaultsBases = Expand()

            ' ToList materializes the matches into a new List, so an empty list, not Nothing, is
            ' returned when nothing matches.
            Return bc.Select(Function(obj) CType(obj, ApplicationOrganizationUnitAdvertisingProdDefaultsBase)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' The Expand overloads shadow the base versions only to cast the result to this collection
        ''' type; CType throws InvalidCastException if the base returns a different type.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationOrganizationUnitAdvertisingProdDefaultsBases
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ApplicationOrganizationUnitAdvertisingProdDefaultsBases)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationOrganizationUnitAdvertisingProdDefaultsBases
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ApplicationOrganizationUnitAdvertisingProdDefaultsBases)
        End Function

        ''' <summary>
        ''' The append flag is passed to the base Expand unchanged, along with the new filter.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationOrganizationUnitAdvertisingProdDefaultsBases
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ApplicationOrganizationUnitAdvertisingProdDefaultsBases)
        End Function

        ''' <summary>
        ''' Loads the collection for a single product type, using the same ProductTypeCode property
        ''' that InitializeSchema marks as key position 1.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductTypeCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductTypeCode As String)")
            ' Reset is called before Add so that criteria left on the shared Filter by earlier
            ' calls are not combined with this product type code.
            Filter.Reset()
            Filter.Add("ProductTypeCode", ProductTypeCode)
            ' Calls the parameterless Fill, which runs with the Filter prepared above.
            Fill()
        End Sub

        ''' <summary>
        ''' Returns the index of the added item as Count - 1 after the add; for example, a
        ''' collection holding 4 items has 5 afterwards, so the call returns 4.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ApplicationOrganizationUnitAdvertisingProdDefaultsBase) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefaultsBase)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base class create the new element and returns it cast to the item type.
        ''' </summary>
        Public Overridable Shadows Function Add() As ApplicationOrganizationUnitAdvertisingProdDefaultsBase
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), ApplicationOrganizationUnitAdvertisingProdDefaultsBase)
        End Function

        ''' <summary>
        ''' Shadows the base Remove only to narrow the parameter type to the item type; the removal
        ''' is done by the base class.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As ApplicationOrganizationUnitAdvertisingProdDefaultsBase)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefaultsBase)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the single Schema for this collection, mapping each property name to its column,
        ''' type, caption, requiredness and length or value limits.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim _schema As New Schema()
            ' Either argument left empty falls back to a default: with both empty, Name becomes
            ' the full type name of _List and ItemCaption becomes "Application Organization Unit
            ' Advertising Prod Defaults Base".
            If Not String.IsNullOrEmpty(strFullName) Then _schema.Name = strFullName Else _schema.Name = _List.FullName
            If Not String.IsNullOrEmpty(strItemCaption) Then _schema.ItemCaption = strItemCaption Else _schema.ItemCaption = "Application Organization Unit Advertising Prod Defaults Base"
            ' Every ColumnName below is a column of this table, and DatabaseObjectType marks it as
            ' a table.
            _schema.TableName = "App_Org_Unit_Adv_Prod_Defaults_Base"
            _schema.UsePrimarySearchGroup = True
            _schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim _AddedBy As New StringValuePropertyInfo
            With _AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                ' AddedBy, AddedOn, ConcurrencyId and ProductTypeCode set IsRequired to True; the
                ' other properties here do not set it.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' AddedBy and ChangedBy accept 0 to 20 characters, matching their shared USER_ID
                ' TypeRef.
                .MaxLength = 20
            End With
            _schema.Add(_AddedBy)

            Dim _AddedOn As New DateValuePropertyInfo
            With _AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_AddedOn)

            Dim _ChangedBy As New StringValuePropertyInfo
            With _ChangedBy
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
            End With
            _schema.Add(_ChangedBy)

            ' ChangedBy and ChangedOn mirror AddedBy and AddedOn on the MODOPER and MODDATE
            ' columns but, unlike them, are not marked required.
            Dim _ChangedOn As New DateValuePropertyInfo
            With _ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_ChangedOn)

            Dim _ConcurrencyId As New LongValuePropertyInfo
            With _ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' ConcurrencyId accepts any Long from -999,999,999,999 to 999,999,999,999
                ' inclusive, a range far smaller than the full Long range.
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            _schema.Add(_ConcurrencyId)

            ' Every Boolean flag in this schema is built the same way, with TypeRef YES_NO, and
            ' none of them is marked required.
            Dim _DefaultEligForCommissionFlag As New BooleanValuePropertyInfo
            With _DefaultEligForCommissionFlag
                .Name = "DefaultEligForCommissionFlag"
                .ColumnName = "DEFAULT_ELIG_FOR_COMM_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Elig For Commission Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultEligForCommissionFlag)

            Dim _DefaultFulfillsFreqFlag As New BooleanValuePropertyInfo
            With _DefaultFulfillsFreqFlag
                .Name = "DefaultFulfillsFreqFlag"
                .ColumnName = "DEFAULT_FULFILLS_FREQ_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Fulfills Freq Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultFulfillsFreqFlag)

            Dim _DefaultInclInPercentFeeFlag As New BooleanValuePropertyInfo
            With _DefaultInclInPercentFeeFlag
                .Name = "DefaultInclInPercentFeeFlag"
                .ColumnName = "DEFAULT_INCL_IN_PCT_FEE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Incl In Percent Fee Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultInclInPercentFeeFlag)

            Dim _DefaultInclInPgPlanFlag As New BooleanValuePropertyInfo
            With _DefaultInclInPgPlanFlag
                .Name = "DefaultInclInPgPlanFlag"
                .ColumnName = "DEFAULT_INCL_IN_PG_PLAN_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Incl In Pg Plan Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultInclInPgPlanFlag)

            Dim _DefaultRenewableFlag As New BooleanValuePropertyInfo
            With _DefaultRenewableFlag
                .Name = "DefaultRenewableFlag"
                .ColumnName = "DEFAULT_RENEWABLE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Renewable Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultRenewableFlag)

            Dim _DefaultRequiresContractFlag As New BooleanValuePropertyInfo
            With _DefaultRequiresContractFlag
                .Name = "DefaultRequiresContractFlag"
                .ColumnName = "DEFAULT_REQUIRES_CONTRACT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Requires Contract Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultRequiresContractFlag)

            Dim _DefaultUseRateCardPricingFlag As New BooleanValuePropertyInfo
            With _DefaultUseRateCardPricingFlag
                ' The property name differs from the local variable name, so lookups must use
                ' DefaultUseAdvertisingRateCardPricingFlag, and its caption is "Use Rate Card
                ' Price".
                .Name = "DefaultUseAdvertisingRateCardPricingFlag"
                .ColumnName = "DEFAULT_USE_ADV_RATE_CARD_PRICING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Rate Card Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_DefaultUseRateCardPricingFlag)

            Dim _PrintAdFlag As New BooleanValuePropertyInfo
            With _PrintAdFlag
                .Name = "PrintAdFlag"
                .ColumnName = "PRINT_AD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Print Ad Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_PrintAdFlag)

            Dim _ProductTypeCode As New StringValuePropertyInfo
            With _ProductTypeCode
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Type"
                .IsValueType = True
                .IsRequired = True
                ' ProductTypeCode is the only property given a KeyPosition, so it alone forms the
                ' key, and it is the value Fill(ProductTypeCode) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Product type codes may be 0 to 24 characters long under the CODE_CODE TypeRef.
                .MaxLength = 24
            End With
            _schema.Add(_ProductTypeCode)

            Dim _WebAdFlag As New BooleanValuePropertyInfo
            With _WebAdFlag
                .Name = "WebAdFlag"
                .ColumnName = "WEB_AD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Ad Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(_WebAdFlag)

            ' The schema is registered only after every property has been added, so a new column
            ' must be added to _schema before this line.
            Schemas.Add(_schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Returns the bindable property descriptors for the resolved item type without needing an
        ''' instance of it.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim bt As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitAdvertisingProdDefaultsBase))
            ' The lookup matches only a public static method named PropertyDescriptors, and
            ' FlattenHierarchy lets a static method declared on a base class of the item type also
            ' be found.
            Dim method As System.Reflection.MethodInfo = bt.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' When the item type has no such method, the descriptors come from standard
                ' TypeDescriptor reflection over its properties.
                Return TypeDescriptor.GetProperties(bt)
            Else
                ' The static method is invoked with no target and no arguments, and its result is
                ' cast to PropertyDescriptorCollection.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class

End Namespace
