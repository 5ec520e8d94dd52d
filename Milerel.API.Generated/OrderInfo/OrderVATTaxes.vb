' Keeps a typed collection of OrderVATTax items on top of BusinessObjectCollection, and describes
' the ORD_VAT_TAX table that those items map to. InitializeClass records the list and item types
' and the types Global.App resolves for them, and InitializeSchema later reads _List from that
' step, so class initialization must run before the schema is built. Find and FindAll always
' search the collection returned by Expand, not the current instance directly. Fill(id) resets the
' shared Filter before the base Fill runs, and the shared PropertyDescriptors function reaches the
' item type's descriptors through reflection.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Enumerations = TIMSS.Enumerations

Namespace OrderInfo
    <Serializable(), _
        System.ComponentModel.Description("OrderVATTaxes"), _
        System.ComponentModel.Bindable(True), _
        System.ComponentModel.ListBindable(True)> _
    Public Class OrderVATTaxes
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance; the Debug calls below trace entry into each public
        ''' member.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor, so any setup comes from
        ''' the base and the overridden Initialize methods.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a collection that is named and attached to a parent object; a non-empty name
        ''' passed here survives InitializeClass, which only supplies a default when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Passes serialization data straight to the base so a serialized collection can be rebuilt
        ''' with this type.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                       ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name given through the constructor is kept.
            If Name.Length = 0 Then Name = "OrderVATTaxes"
            MilerelNamespace = Enumerations.NamespaceEnum.OrderInfo
            ' _List and _Item hold this collection's own types, while _ListType and _ItemType hold
            ' whatever types Global.App returns for them; InitializeSchema later reads
            ' _List.FullName.
            _List = GetType(OrderVATTaxes)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderVATTax)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderVATTax
            Get
                ' The count is read through the List(Of BusinessObject) view of this object, the
                ' same view that Add(Item) writes to.
                Dim nUpper = DirectCast(Me, List(Of BusinessObject)).Count
                ' Out-of-range indexes return Nothing instead of throwing; with 3 items, indexes 0
                ' to 2 return items while -1 and 3 both return Nothing.
                If nIndex >= 0 And nIndex < nUpper Then
                    ' DirectCast throws InvalidCastException if the stored element is not an
                    ' OrderVATTax.
                    Return DirectCast(MyBase.Item(nIndex), OrderVATTax)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Find(ByVal Match As Predicate(Of OrderVATTax)) As OrderVATTax
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderVATTax))")
            ' The null check runs before Expand, so a missing predicate fails without touching the
            ' collection.
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim localObjects = Expand()
            ' Every expanded element is cast to OrderVATTax, so a foreign element throws rather
            ' than being skipped; the first match is returned, or Nothing when none match or the
            ' expansion is empty.
            Return localObjects.Select(Of OrderVATTax)(Function(obj) DirectCast(obj, OrderVATTax)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As Predicate(Of OrderVATTax)) As List(Of OrderVATTax)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderVATTax))")
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim localObjects = Expand()
            ' ToList always produces a new list, which is empty rather than Nothing when no item
            ' matches; changing that list does not change this collection.
            Return localObjects.Select(Of OrderVATTax)(Function(obj) DirectCast(obj, OrderVATTax)).Where(Function(obj) Match(obj)).ToList()
        End Function


        ''' <summary>
        ''' Shadows hides the base Expand only to narrow the return type; a caller holding this
        ''' object as the base type still gets the base method and its base return type.
        ''' </summary>
        Public Shadows Function Expand() As OrderVATTaxes
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The cast assumes the base returns an OrderVATTaxes instance; any other result throws
            ' InvalidCastException.
            Return DirectCast(MyBase.Expand(), OrderVATTaxes)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderVATTaxes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), OrderVATTaxes)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged; this overload adds nothing beyond the typed
        ''' return.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderVATTaxes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), OrderVATTaxes)
        End Function

        Public Overridable Overloads Sub Fill(ByVal OrderVATTaxId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderVATTaxId As Long)")
            ' Resetting first means the id is the only criterion; without it, conditions left on
            ' the shared Filter by an earlier call would also apply.
            Filter.Reset()
            ' The id is converted to its string form, so 42 becomes "42"; OrderVATTaxId is the key
            ' column declared in InitializeSchema.
            Filter.Add("OrderVATTaxId", CType(OrderVATTaxId, String))
            ' The parameterless base Fill then runs with the filter just set.
            Fill()
        End Sub

        ''' <summary>
        ''' Appends through the List(Of BusinessObject) view rather than MyBase.Add, and returns the
        ''' new item's index as count minus one, so the first item added to an empty collection
        ''' returns 0.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderVATTax) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderVATTax)")
            DirectCast(Me, List(Of BusinessObject)).Add(DirectCast(Item, BusinessObject))
            Return (DirectCast(Me, List(Of BusinessObject)).Count - 1)
        End Function

        ''' <summary>
        ''' Delegates to the base Add, which supplies the new element; the cast throws if that
        ''' element is not an OrderVATTax.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderVATTax
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), OrderVATTax)
        End Function

        ''' <summary>
        ''' The typed overload only widens the item to BusinessObject for the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderVATTax)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderVATTax)")
            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub


        ''' <summary>
        ''' Builds one Schema describing the table and its columns and registers it in Schemas at
        ''' the end; a null or empty argument falls back to the defaults below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                ' Relies on InitializeClass having already set _List; before that, _List has no
                ' value to read.
                newSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Order VAT Tax"
            End If
            newSchema.TableName = "ORD_VAT_TAX"
            ' The table is read as a plain table object, and the primary search group is turned on
            ' for it.
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim newPInfo As StringValuePropertyInfo

            ' AddedBy is required, limited to 20 characters, and typed as USER_ID, like ChangedBy
            ' below.
            newPInfo = New StringValuePropertyInfo()
            With newPInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            newSchema.Add(newPInfo)

            ' AddedOn has no IsRequired setting, unlike AddedBy.
            Dim newDateNewPInfo As DateValuePropertyInfo
            newDateNewPInfo = New DateValuePropertyInfo()
            With newDateNewPInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False

                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            newSchema.Add(newDateNewPInfo)

            ' ChangedBy and ChangedOn mirror the added columns but neither sets IsRequired.
            Dim stringNewPInfo As StringValuePropertyInfo
            stringNewPInfo = New StringValuePropertyInfo()
            With stringNewPInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            newSchema.Add(stringNewPInfo)

            Dim newDateChangedPInfo As DateValuePropertyInfo
            newDateChangedPInfo = New DateValuePropertyInfo()
            With newDateChangedPInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False

                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            newSchema.Add(newDateChangedPInfo)

            Dim stringCompanyNumberPInfo As StringValuePropertyInfo
            stringCompanyNumberPInfo = New StringValuePropertyInfo()
            With stringCompanyNumberPInfo
                .Name = "CompanyNumber"
                .ColumnName = "COMPANY_NUMBER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Company"
                .IsValueType = True
                .IsRequired = True
                ' IsReadOnly.OnUpdate marks the company as read-only on update, which the code
                ' also applies to country, organization, org unit and VAT category.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private

            End With
            newSchema.Add(stringCompanyNumberPInfo)

            Dim longConcurrencyIdPInfo As LongValuePropertyInfo
            longConcurrencyIdPInfo = New LongValuePropertyInfo()
            With longConcurrencyIdPInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The accepted range is 0 through 999,999,999,999, the same bounds used for
                ' OrderVATTaxId.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(longConcurrencyIdPInfo)

            Dim stringCountryCodePInfo As StringValuePropertyInfo
            stringCountryCodePInfo = New StringValuePropertyInfo()
            With stringCountryCodePInfo
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Country"
                .IsValueType = True
                ' CountryCode is required and shares the CODE_CODE type reference with
                ' CompanyNumber and VATCategoryCode.
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            newSchema.Add(stringCountryCodePInfo)

            Dim datetimeEffectiveBeginDatePInfo As DateValuePropertyInfo
            datetimeEffectiveBeginDatePInfo = New DateValuePropertyInfo()
            With datetimeEffectiveBeginDatePInfo
                .Name = "EffectiveBeginDate"
                .ColumnName = "EFFECTIVE_BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The default is computed once, while this schema is built, and .Date drops the
                ' time; a server time of 14:30 gives midnight of that same day.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            newSchema.Add(datetimeEffectiveBeginDatePInfo)

            ' EffectiveEndDate sets no IsRequired flag and no default, unlike the begin date.
            Dim datetimeEffectiveEndDatePInfo As DateValuePropertyInfo
            datetimeEffectiveEndDatePInfo = New DateValuePropertyInfo()
            With datetimeEffectiveEndDatePInfo
                .Name = "EffectiveEndDate"
                .ColumnName = "EFFECTIVE_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Private
            End With
            newSchema.Add(datetimeEffectiveEndDatePInfo)

            Dim stringLiabilityAcountPInfo As StringValuePropertyInfo
            stringLiabilityAcountPInfo = New StringValuePropertyInfo()
            With stringLiabilityAcountPInfo
                .Name = "LiabilityAccount"
                .ColumnName = "LIABILITY_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Liability Account"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = Enumerations.AccessModifiers.Private
                ' The length may range from 0 to 32 characters, although the column is also marked
                ' required.
                .MinLength = 0
                .MaxLength = 32
            End With
            newSchema.Add(stringLiabilityAcountPInfo)

            Dim longOrderVatTaxId As LongValuePropertyInfo
            longOrderVatTaxId = New LongValuePropertyInfo()
            With longOrderVatTaxId
                .Name = "OrderVATTaxId"
                .ColumnName = "ORD_VAT_TAX_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "VAT ID"
                ' IsAutoNumbered is set while IsNumberGeneratedUpFront is False, and KeyPosition 1
                ' makes this the single key column that Fill(id) filters on.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(longOrderVatTaxId)

            Dim stringOrgIdPInfo As StringValuePropertyInfo
            stringOrgIdPInfo = New StringValuePropertyInfo()
            With stringOrgIdPInfo
                ' OrganizationId and OrganizationUnitId both allow at most 8 characters, use the
                ' ORG type reference and are read-only on update.
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 8
            End With
            newSchema.Add(stringOrgIdPInfo)

            Dim stringOrgUnitIdPInfo As StringValuePropertyInfo
            stringOrgUnitIdPInfo = New StringValuePropertyInfo()
            With stringOrgUnitIdPInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 8
            End With
            newSchema.Add(stringOrgUnitIdPInfo)

            Dim stringVATCategoryCodePInfo As StringValuePropertyInfo
            stringVATCategoryCodePInfo = New StringValuePropertyInfo()
            With stringVATCategoryCodePInfo
                .Name = "VATCategoryCode"
                .ColumnName = "VAT_CATEGORY_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "VAT Category"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' VATCategoryCode is the only property here marked available for advanced search.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MaxLength = 24
            End With
            newSchema.Add(stringVATCategoryCodePInfo)


            ' VATPct is a decimal limited to 0 through 100 and is required.
            Dim stringVATPctPInfo As DecimalValuePropertyInfo
            stringVATPctPInfo = New DecimalValuePropertyInfo()
            With stringVATPctPInfo
                .Name = "VATPct"
                .ColumnName = "VAT_PCT"
                .Type = GetType(System.Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "VAT Percent"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False

                .TypeRef = "PERCENTAGE"
                .AccessModifier = Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 100
            End With
            newSchema.Add(stringVATPctPInfo)

            ' The schema is registered only after every property has been added.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Shared, so descriptors can be had without an instance; the item type is first resolved
        ''' through Global.App, then searched for a public static PropertyDescriptors method, and
        ''' FlattenHierarchy lets one declared on a base type be found.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim colDescriptors As System.ComponentModel.PropertyDescriptorCollection
            Dim t As Type = GetType(OrderVATTax)
            Dim infoAPIType As Type = [Global].App.GetAPITypeForInterface(t)
            Dim infoMethod As System.Reflection.MethodInfo = infoAPIType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

            If infoMethod Is Nothing Then
                ' When no such method exists, the properties are read from the resolved type by
                ' TypeDescriptor.
                colDescriptors = System.ComponentModel.TypeDescriptor.GetProperties(infoAPIType)
            Else
                ' The found method is invoked as static with no arguments, and CType throws if its
                ' result is not a PropertyDescriptorCollection.
                colDescriptors = CType(infoMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

            Return colDescriptors
        End Function
    End Class
End Namespace
