' Provides a typed collection of AR transaction tax records on top of the framework's generic
' BusinessObjectCollection. InitializeClass records the list and item types and the types
' App.GetAPITypeForInterface returns for them, and InitializeSchema builds the column metadata for
' table FAR_TXN_TAX with a two-part key. The indexer, Find, FindAll, Expand, Add and Remove cast
' between BusinessObject and ARTransactionTax and otherwise hand the work to the base class,
' adding debug logging. Fill sets the collection's shared Filter to the two key values and then
' runs the base Fill, so filter state carries across calls on the same instance.
Imports System.Reflection
Imports System.Runtime.Serialization

Imports TIMSS.Enumerations

Imports Milerel.API.Core

Imports Milerel.Logging

Namespace AccountingInfo

    ''' <summary>
    ''' Serializable lets the collection be serialized together with the serialization constructor
    ''' below, and the Bindable and ListBindable attributes mark it for data binding as a list.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("ARTransactionTaxes")> _
    <System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class ARTransactionTaxes
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance of the class, because the field is Shared and
        ''' ReadOnly.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization-unit identifiers straight to the base
        ''' collection, with no checks here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of a parent business object; the given name is
        ''' kept later by InitializeClass because it only fills Name when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: hands the SerializationInfo and StreamingContext to the
        ''' base so that a serialized collection can be rebuilt.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty Name is replaced, so a name set earlier, for example through the
            ' parent constructor, survives.
            If Name.Length = 0 Then Name = "ARTransactionTaxes"
            MilerelNamespace = NamespaceEnum.AccountingInfo
            ' The declared types go into _List and _Item, and the types App.GetAPITypeForInterface
            ' returns for them go into _ListType and _ItemType; InitializeSchema later reads
            ' _List.FullName, so this must run first.
            _List = GetType(Milerel.API.Generated.AccountingInfo.ARTransactionTaxes)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(Milerel.API.Generated.AccountingInfo.ARTransactionTax)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer to return the typed item and returns Nothing instead of
        ''' throwing when out of range: with three items, index 2 returns the last item while 3 or
        ''' -1 returns Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.AccountingInfo.ARTransactionTax
            Get
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    Return CType(MyBase.Item(nIndex), Milerel.API.Generated.AccountingInfo.ARTransactionTax)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Applies the predicate to the collection returned by Expand() rather than to the current
        ''' contents, casting each element to ARTransactionTax and returning the first match or
        ''' Nothing; a null predicate throws before Expand is called.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As System.Predicate(Of Milerel.API.Generated.AccountingInfo.ARTransactionTax)) As Milerel.API.Generated.AccountingInfo.ARTransactionTax
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ARTransactionTax))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim l = Expand()
            Return l.Select(Function(obj) DirectCast(obj, Milerel.API.Generated.AccountingInfo.ARTransactionTax)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Works like Find but collects every match into a new List, which is empty when nothing
        ''' matches; changing that list does not change this collection.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As System.Predicate(Of Milerel.API.Generated.AccountingInfo.ARTransactionTax)) As System.Collections.Generic.List(Of Milerel.API.Generated.AccountingInfo.ARTransactionTax)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ARTransactionTax))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim l = Expand()
            Return l.Select(Function(obj) DirectCast(obj, Milerel.API.Generated.AccountingInfo.ARTransactionTax)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload only logs and returns the base result under this collection's own
        ''' type, so callers need no cast.
        ''' </summary>
        Public Shadows Function Expand() As Milerel.API.Generated.AccountingInfo.ARTransactionTaxes
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As Milerel.API.Generated.AccountingInfo.ARTransactionTaxes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As Milerel.API.Generated.AccountingInfo.ARTransactionTaxes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Reset comes first so that criteria from an earlier Fill or Expand are not combined with
        ''' the new key; each key goes in as a string, so 1234 becomes "1234", and the base Fill
        ''' then runs with exactly these two criteria.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ARTransactionNumber As Long, ByVal OrderSalesTaxId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ARTransactionNumber As Long,ByVal OrderSalesTaxId As Long)")
            Filter.Reset()
            Filter.Add("ARTransactionNumber", CStr(ARTransactionNumber))
            Filter.Add("OrderSalesTaxId", CStr(OrderSalesTaxId))
            Fill()
        End Sub

        ''' <summary>
        ''' Appends straight to the underlying List(Of BusinessObject) and returns the new item's
        ''' index as Count - 1; adding to a collection of two items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.AccountingInfo.ARTransactionTax) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARTransactionTax)")
            DirectCast(Me, List(Of BusinessObject)).Add(CType(Item, BusinessObject))
            Return DirectCast(Me, List(Of BusinessObject)).Count - 1
        End Function

        ''' <summary>
        ''' Lets the base class create and add a new item and returns it as an ARTransactionTax.
        ''' </summary>
        Public Overridable Overloads Function Add() As Milerel.API.Generated.AccountingInfo.ARTransactionTax
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' Casts the item to BusinessObject so that the base Remove handles it.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As Milerel.API.Generated.AccountingInfo.ARTransactionTax)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARTransactionTax)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' A non-empty strFullName or strItemCaption overrides the defaults; a missing or empty
        ''' value falls back to _List.FullName and "AR Transaction Tax".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                                                 Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim oCol As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                oCol.Name = strFullName
            Else
                oCol.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oCol.ItemCaption = strItemCaption
            Else
                oCol.ItemCaption = "AR Transaction Tax"
            End If
            ' Binds the schema to the FAR_TXN_TAX table, with UsePrimarySearchGroup switched on.
            oCol.TableName = "FAR_TXN_TAX"
            oCol.UsePrimarySearchGroup = True
            oCol.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            '-- Add our properties to the schema
            Dim oProp As LongValuePropertyInfo
            Dim sProp As StringValuePropertyInfo
            Dim dProp As DecimalValuePropertyInfo
            Dim dtProp As DateValuePropertyInfo
            ' KeyPosition 1 and 2 on ARTransactionNumber and OrderSalesTaxId form the composite
            ' key that Fill filters on; both allow up to eighteen digits in either sign.
            oProp = New LongValuePropertyInfo
            With oProp
                .Name = "ARTransactionNumber"
                .ColumnName = "FAR_TXN_NO"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "AR Transaction Number"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999L
                .MaxValue = 999999999999999999L
            End With
            oCol.Add(oProp)
            oProp = New LongValuePropertyInfo
            With oProp
                .Name = "OrderSalesTaxId"
                .ColumnName = "ORD_SALES_TAX_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Sales Tax Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999L
                .MaxValue = 999999999999999999L
            End With
            oCol.Add(oProp)
            ' OrderNumber is not part of the key; it holds up to 10 characters and has an
            ' upper-case capitalization rule.
            sProp = New StringValuePropertyInfo
            With sProp
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            oCol.Add(sProp)
            ' OrderLineNumber is held as a Decimal under TypeRef "numeric", with the same
            ' eighteen-digit range as the key columns.
            dProp = New DecimalValuePropertyInfo
            With dProp
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            oCol.Add(dProp)
            ' TransactionDate has no default value and no range limits in the schema.
            dtProp = New DateValuePropertyInfo
            With dtProp
                .Name = "TransactionDate"
                .ColumnName = "TXN_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Transaction Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oCol.Add(dtProp)
            ' BaseTaxAmount allows up to thirteen integer digits and two decimal places, from
            ' -9999999999999.99 to 9999999999999.99.
            dProp = New DecimalValuePropertyInfo
            With dProp
                .Name = "BaseTaxAmount"
                .ColumnName = "BASE_TAX_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Base Tax Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            oCol.Add(dProp)
            ' AddedBy and ChangedBy share the USER_ID TypeRef, a 20-character limit and upper-case
            ' capitalization.
            sProp = New StringValuePropertyInfo
            With sProp
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            oCol.Add(sProp)
            ' AddedOn defaults to the server date with the time dropped by .Date, so an afternoon
            ' server time gives midnight of that day; the value is taken when this schema is
            ' built.
            dtProp = New DateValuePropertyInfo
            With dtProp
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = App.ServerDateTime.Date
            End With
            oCol.Add(dtProp)
            sProp = New StringValuePropertyInfo
            With sProp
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
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            oCol.Add(sProp)
            ' ChangedOn has no default value, unlike AddedOn.
            dtProp = New DateValuePropertyInfo
            With dtProp
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oCol.Add(dtProp)
            ' ConcurrencyId starts at 0 and is limited to 0 through twelve nines, so negative
            ' values are outside its range.
            oProp = New LongValuePropertyInfo
            With oProp
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oCol.Add(oProp)
            ' Every property definition above reaches the collection only through this
            ' registration in Schemas.
            Me.Schemas.Add(oCol)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#Region "Static Methods"
        ''' <summary>
        ''' Gets property descriptors for the item type without an instance: it resolves the item
        ''' type through App.GetAPITypeForInterface and calls a public static PropertyDescriptors
        ''' method on it, inherited ones included through FlattenHierarchy. If that type has no such
        ''' method, the standard TypeDescriptor.GetProperties result is returned.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _type = App.GetAPITypeForInterface(GetType(Milerel.API.Generated.AccountingInfo.ARTransactionTax))
            Dim allPI As MethodInfo = _type.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If allPI Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(_type)
            ' Invoke takes Nothing for both the target and the arguments because the method found
            ' is static and has no parameters.
            Return CType(allPI.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function

#End Region
    End Class
End Namespace
