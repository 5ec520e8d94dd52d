' Provides a typed collection of advertising product service records for order lines, mapped to
' the ORDER_DET_ADV_PRODUCT_SERVICE table on top of BusinessObjectCollection. InitializeClass
' records the list and item types and resolves their implementing types through App, and
' InitializeSchema then describes every column, its limits and the three-part key. Fill turns an
' order number, line number and service id into filter conditions before loading. Find and FindAll
' call Expand first and then test each element against the caller's predicate. The remaining
' members wrap base calls and cast their results to the typed list or item.
#Region "Imports"

Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Collections.Generic
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.API.Generated.OrderInfo

#End Region


Namespace OrderInfo

	<Serializable( _
	), _
	DescriptionAttribute("OrderDetAdvertisingProductServices"), _
	Bindable(True), ComponentModel.ListBindable(True) _
	> Public Class OrderDetAdvertisingProductServices
		Inherits BusinessObjectCollection

#Region "Direct Request"
		''' <summary>
		''' One shared logger for the class; every member writes Debug entry or exit traces through
		''' it, most with the current BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Builds the collection without user or organization context; all setup is left to the
		''' base class.
		''' </summary>
		Public Sub New()

		End Sub
		''' <summary>
		''' Passes the user, organization and organization unit straight to the base collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

#End Region
#Region "New Pattern"
		''' <summary>
		''' Builds a named child collection under a parent business object; InitializeClass replaces
		''' the name only when it is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		''' <summary>
		''' Deserialization constructor to pair with the Serializable attribute; restoring state is
		''' left entirely to the base class.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)

		End Sub

#End Region

		''' <summary>
		''' Sets the default name, the namespace tag and the list and item type fields;
		''' InitializeSchema reads _List.FullName as its fallback schema name, so _List must be set
		''' before the schema is built.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name supplied through a constructor is kept; only an empty name falls back to the
			' class name.
			If (MyBase.Name.Length = 0) Then
				MyBase.Name = "OrderDetAdvertisingProductServices"
			End If
			MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
			Me._List = GetType(OrderDetAdvertisingProductServices)
			' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
			' implementing types App maps them to.
			Me._ListType = App.GetAPITypeForInterface(_List)
			Me._Item = GetType(OrderDetAdvertisingProductService)
			Me._ItemType = App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub


		''' <summary>
		''' Returns Nothing instead of throwing for an out-of-range index; with Count = 3, both
		''' index 3 and index -1 give Nothing, and index 2 gives the last item.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetAdvertisingProductService
			Get
				If ((nIndex >= 0) _
							And (nIndex < Me.Count)) Then
					Return (CType(MyBase.Item(nIndex), OrderDetAdvertisingProductService))
				Else
					Return Nothing
				End If
			End Get
		End Property


		''' <summary>
		''' Returns the first element, in enumeration order, that satisfies Match, or Nothing if
		''' none does; a null predicate throws ArgumentNullException before any data is touched.
		''' </summary>
		Public Overloads Function Find(Match As Predicate(Of OrderDetAdvertisingProductService)) As OrderDetAdvertisingProductService
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetAdvertisingProductService))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the result of Expand, not over the items already held, so it
			' sees whatever Expand returns on each call.
			Dim o = Me.Expand()
			Return o.Select(Function(obj) DirectCast(obj, OrderDetAdvertisingProductService)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function


		''' <summary>
		''' Same search as Find but collects every match into a new list, which is empty when
		''' nothing matches and keeps the enumeration order.
		''' </summary>
		Public Overloads Function FindAll(Match As Predicate(Of OrderDetAdvertisingProductService)) As System.Collections.Generic.List(Of OrderDetAdvertisingProductService)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetAdvertisingProductService))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim o = Me.Expand()

			Return o.Select(Function(obj) DirectCast(obj, OrderDetAdvertisingProductService)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Each Expand overload calls the base version and casts the result with DirectCast, so a
		''' base result of any other type raises InvalidCastException.
		''' </summary>
		Public Overloads Function Expand() As OrderDetAdvertisingProductServices
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand, OrderDetAdvertisingProductServices)
		End Function
		''' <summary>
		''' The filter is passed unchanged to the base Expand.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As OrderDetAdvertisingProductServices
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), OrderDetAdvertisingProductServices)
		End Function

		''' <summary>
		''' The append flag is passed through to the base, which decides how the filter combines
		''' with what is already loaded.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetAdvertisingProductServices
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), OrderDetAdvertisingProductServices)
		End Function

		''' <summary>
		''' Loads the rows matching one full key; the three filter names match the properties with
		''' KeyPosition 1, 2 and 3 in InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal AdvertisingCustomerProductServiceId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal AdvertisingCustomerProductServiceId As Long)")
			' Reset clears earlier conditions, so criteria from a previous Fill or filter do not
			' combine with this key.
			Me.Filter.Reset()
			Me.Filter.Add("OrderNumber", OrderNumber)
			' Numeric key parts are turned into text with CStr; for example line number 2D becomes
			' "2" and id 12345 becomes "12345".
			Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			Me.Filter.Add("AdvertisingCustomerProductServiceId", CStr(AdvertisingCustomerProductServiceId))
			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1 after the base add, which is the new item's index only when the base
		''' appends at the end; with two items before, it returns 2.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As OrderDetAdvertisingProductService) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetAdvertisingProductService)")
			MyBase.Add(DirectCast(Item, BusinessObject))
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Lets the base collection create and add a new item, then casts it to the typed item.
		''' </summary>
		Public Overridable Overloads Function Add() As OrderDetAdvertisingProductService
			_logger.Debug(BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), OrderDetAdvertisingProductService)
		End Function


		''' <summary>
		''' Passes the item to the base Remove as a BusinessObject.
		''' </summary>
		Public Overridable Sub Remove(ByVal Item As OrderDetAdvertisingProductService)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetAdvertisingProductService)")
			MyBase.Remove(DirectCast(Item, BusinessObject))
		End Sub

        ''' <summary>
        ''' Builds one Schema, fills it with one property description per column and registers it;
        ''' the optional arguments override the schema name and item caption only when they are not
        ''' empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim schema As New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                ' Without an explicit name the schema is named after the declared list type's full
                ' name set in InitializeClass.
                schema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Order Det Advertising Product Service"
            End If

            schema.TableName = "ORDER_DET_ADV_PRODUCT_SERVICE"


            schema.UsePrimarySearchGroup = True

            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            ' All property descriptors except the last two are created up front and configured
            ' below; the numbered variable names carry no meaning beyond telling them apart.
            Dim StringValuePropertyInfo As New StringValuePropertyInfo()


            Dim DateValuePropertyInfo As New DateValuePropertyInfo()


            Dim LongValuePropertyInfo As New LongValuePropertyInfo()


            Dim StringValuePropertyInfo3 As New StringValuePropertyInfo()


            Dim DateValuePropertyInfo2 As New DateValuePropertyInfo()


            Dim LongValuePropertyInfo2 As New LongValuePropertyInfo()


            Dim DecimalValuePropertyInfo As New DecimalValuePropertyInfo()


            Dim StringValuePropertyInfo5 As New StringValuePropertyInfo()


            Dim StringValuePropertyInfo6 As New StringValuePropertyInfo()


            Dim StringValuePropertyInfo8 As New StringValuePropertyInfo()


            Dim StringValuePropertyInfo10 As New StringValuePropertyInfo()


            With StringValuePropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                ' AddedBy accepts 0 to 20 characters; the audit columns ChangedBy and ChangedOn
                ' below are not marked required, unlike AddedBy and AddedOn.
                .MinLength = 0
                .MaxLength = 20

            End With
            schema.Add(StringValuePropertyInfo)

            With DateValuePropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


            End With
            schema.Add(DateValuePropertyInfo)

            With LongValuePropertyInfo
                .Name = "AdvertisingCustomerProductServiceId"
                .ColumnName = "ADV_CUS_PRODUCT_SERVICE_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Advertising Customer Product Service ID"
                ' Third key part; it is marked auto-numbered but not generated up front, and is
                ' limited to 0 through 999999999999.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinValue = 0
                .MaxValue = 999999999999

            End With
            schema.Add(LongValuePropertyInfo)

            With StringValuePropertyInfo3
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinLength = 0
                .MaxLength = 20

            End With
            schema.Add(StringValuePropertyInfo3)

            With DateValuePropertyInfo2
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


            End With
            schema.Add(DateValuePropertyInfo2)

            With LongValuePropertyInfo2
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

                ' ConcurrencyId starts at 0 and may range from -999999999999 to 999999999999.
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            schema.Add(LongValuePropertyInfo2)

            ' Second key part, a Decimal limited to -999 through 999, which is why Fill passes the
            ' line number as Decimal.
            With DecimalValuePropertyInfo
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinValue = -999
                .MaxValue = 999

            End With
            schema.Add(DecimalValuePropertyInfo)

            ' First key part, at most 10 characters.
            With StringValuePropertyInfo5
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinLength = 0
                .MaxLength = 10

            End With
            schema.Add(StringValuePropertyInfo5)

            ' Brand name is optional and may hold up to 255 characters.
            With StringValuePropertyInfo6
                .Name = "ProductBrandName"
                .ColumnName = "PRODUCT_BRAND_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Brand Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinLength = 0
                .MaxLength = 255

            End With
            schema.Add(StringValuePropertyInfo6)

            With StringValuePropertyInfo8
                .Name = "ProductCategoryCode"
                .ColumnName = "PRODUCT_CATEGORY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Category"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinLength = 0
                .MaxLength = 24

            End With
            schema.Add(StringValuePropertyInfo8)

            ' The subcategory is optional while the category code above is required; both allow up
            ' to 24 characters.
            With StringValuePropertyInfo10
                .Name = "ProductCategorySubcode"
                .ColumnName = "PRODUCT_CATEGORY_SUBCODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub-Category"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinLength = 0
                .MaxLength = 24

            End With
            schema.Add(StringValuePropertyInfo10)

            Dim StringValuePropertyInfo11 As New StringValuePropertyInfo()
            With StringValuePropertyInfo11
                .Name = "ShipMasterCustomerId"
                .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship-To ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private


                .MinLength = 0

                ' The maximum customer id length is read from the cached CUS application parameter
                ' CUSTOMER_ID_LENGTH while the schema is built, using a fresh BusinessContext; the
                ' value must convert with CInt or building the schema throws.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

            End With
            schema.Add(StringValuePropertyInfo11)

            ' Ship-to sub id is a required Integer limited to -999 through 999.
            Dim IntegerValuePropertyInfo As New IntegerValuePropertyInfo()
            With IntegerValuePropertyInfo
                .Name = "ShipSubCustomerId"
                .ColumnName = "SHIP_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

                .MinValue = -999
                .MaxValue = 999

            End With
            schema.Add(IntegerValuePropertyInfo)


            ' The schema is registered only after all of its properties have been added.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")


        End Sub

		'added for databinding support in Winform
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the implementing item type and asks it for a public static
			' PropertyDescriptors method, inherited ones included through FlattenHierarchy; if it
			' has one, that result is returned, otherwise the plain TypeDescriptor properties of
			' the type are used.
			Dim implementingType = App.GetAPITypeForInterface(GetType(OrderDetAdvertisingProductService))
			Dim method As System.Reflection.MethodInfo = implementingType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
			If (method Is Nothing) Then
				Return TypeDescriptor.GetProperties(implementingType)
			Else
				Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class
End Namespace
