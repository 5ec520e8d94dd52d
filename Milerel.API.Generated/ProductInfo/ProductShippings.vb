' Defines the typed collection of product shipping rows. It maps those rows to the
' PRODUCT_SHIPPING table and layers ProductShipping-typed access over the untyped base collection.
' InitializeClass records the list and item types, and InitializeSchema later reads them to build
' the column, key, lookup and child-list metadata. Fill loads rows by putting the four key columns
' into the shared Filter before calling the base Fill. Find, FindAll and the Expand overloads hand
' the base results back as ProductShippings or ProductShipping. PropertyDescriptors asks the
' resolved item class for its descriptors through reflection.
Imports System.Reflection
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ProductInfo
    ''' <summary>
    ''' Serializable, together with the info/context constructor below, lets the collection go
    ''' through runtime serialization. The Bindable and ListBindable attributes mark it for data
    ''' binding as a list.
    ''' </summary>
    <System.Serializable()> _
    <System.ComponentModel.Description("ProductShippings")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class ProductShippings
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' The four constructors add no logic and pass their arguments straight to the matching
        ''' base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The runtime serialization machinery uses this constructor to rebuild an instance from a
        ''' SerializationInfo when deserializing.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' One shared logger serves every instance of this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Fills in the type metadata that the rest of the class relies on, so it must run before
        ''' InitializeSchema. That method reads _List.FullName whenever no name is passed to it.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name the caller has already set is kept, and only an empty name gets the default
            ' collection name.
            If (Me.Name.Length = 0) Then
                Me.Name = "ProductShippings"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            _List = GetType(ProductShippings)
            ' The concrete list and item types are resolved from the declared types through the
            ' application, so GetType alone does not fix the runtime class.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductShipping)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns Nothing for an index outside the range instead of throwing. With Count = 3,
        ''' indexes 0 to 2 return items, while 3 or -1 return Nothing. Because of the
        ''' non-short-circuit And, both comparisons are always evaluated.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductShipping
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), ProductShipping)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Expands the collection first and then tests each item with Match. It returns the first
        ''' match, or Nothing when none matches or the expanded list is empty. A null predicate
        ''' throws ArgumentNullException before any expansion happens.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of ProductShipping)) As ProductShipping
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductShipping))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim filteredList As ProductShippings = Me.Expand()
            ' Each item is passed to Match as a BusinessObject and cast to ProductShipping only
            ' after it has passed the predicate.
            Dim list As IEnumerable(Of ProductShipping) = From obj As BusinessObject In filteredList Where Match(obj) Select CType(obj, ProductShipping)
            Return list.FirstOrDefault()
        End Function

        ''' <summary>
        ''' Uses the same expand-then-filter path as Find but collects every match. It returns an
        ''' empty List rather than Nothing when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductShipping)) As List(Of ProductShipping)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductShipping))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim filteredList As ProductShippings = Me.Expand()
            Dim list As IEnumerable(Of ProductShipping) = From obj As BusinessObject In filteredList Where Match(obj) Select CType(obj, ProductShipping)
            Return list.ToList()
        End Function

        ''' <summary>
        ''' All three Expand overloads forward to the base Expand and cast its result. If the base
        ''' returns an object that is not a ProductShippings, CType throws InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As ProductShippings
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ProductShippings)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ProductShippings
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ProductShippings)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged. This class does not itself decide whether
        ''' new rows replace or join the current ones.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ProductShippings
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ProductShippings)
        End Function

        ''' <summary>
        ''' Loads the rows for one full key. The four arguments match KeyPosition 1 to 4 in the
        ''' schema: ProductId, ShipViaCode, EffectiveBeginDate and DomesticOrForeign.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal ShipViaCode As String, ByVal EffectiveBeginDate As Date, ByVal DomesticOrForeign As Boolean)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal ShipViaCode As String,ByVal EffectiveBeginDate As Date,ByVal DomesticOrForeign As Boolean)")
            ' Clears any earlier criteria first, so that filters from a previous Fill or from
            ' caller code do not narrow this load.
            Filter.Reset()
            Filter.Add("ProductId", CStr(ProductId))
            Filter.Add("ShipViaCode", ShipViaCode)
            ' CStr formats the date in the current culture, and CStr on the Boolean gives "True"
            ' or "False". Every filter value therefore travels as text.
            Filter.Add("EffectiveBeginDate", CStr(EffectiveBeginDate))
            Filter.Add("DomesticOrForeign", CStr(DomesticOrForeign))
            ' Runs the base parameterless Fill, which uses the Filter built just above.
            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count minus one, read after the base Add. For example, adding to a collection of
        ''' two items returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ProductInfo.ProductShipping) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductShipping)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then returns it typed as ProductShipping.
        ''' </summary>
        Public Overridable Shadows Function Add() As Milerel.API.Generated.ProductInfo.ProductShipping
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), ProductInfo.ProductShipping)
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As ProductInfo.ProductShipping)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductShipping)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds one Schema and appends it to the base Schemas. Either optional argument overrides
        ''' its default: the list type's full name for the schema name, and "Product Shipping" for
        ''' the item caption. Empty strings count as not supplied.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As New Milerel.API.Core.Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Product Shipping"
            End If
            schema.TableName = "PRODUCT_SHIPPING"
            ' Marks the schema as a table-backed object and sets UsePrimarySearchGroup on it.
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            'Begin PropertyInfo code
            Dim By_Added_by As New Milerel.API.Core.StringValuePropertyInfo() With
            {
             .Name = "AddedBy",
             .ColumnName = "ADDOPER",
             .Type = Type.GetType("System.String"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Added by",
             .IsValueType = True,
             .IsRequired = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "USER_ID",
             .MaxLength = 20,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            ' The added-by and modified-by columns share the USER_ID type with a 20-character
            ' limit. Of the two, only AddedBy is flagged as required.
            schema.Add(By_Added_by)

            Dim On_Added As New Milerel.API.Core.DateValuePropertyInfo() With
            {
             .Name = "AddedOn",
             .ColumnName = "ADDDATE",
             .Type = Type.GetType("System.DateTime"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Added on",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(On_Added)

            Dim By_Modified_by As New Milerel.API.Core.StringValuePropertyInfo() With
            {
             .Name = "ChangedBy",
             .ColumnName = "MODOPER",
             .Type = Type.GetType("System.String"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Modified by",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "USER_ID",
             .MaxLength = 20,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(By_Modified_by)

            Dim On_Modified As New Milerel.API.Core.DateValuePropertyInfo() With
            {
             .Name = "ChangedOn",
             .ColumnName = "MODDATE",
             .Type = Type.GetType("System.DateTime"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Modified on",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(On_Modified)

            ' ConcurrencyId is limited to 0 through 999999999999, which is twelve digits, the same
            ' range that ProductId uses.
            Dim ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo() With
            {
             .Name = "ConcurrencyId",
             .ColumnName = "CONCURRENCY_ID",
             .Type = Type.GetType("System.Int64"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Concurrency ID",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "CONCURRENCY_ID",
             .MinValue = 0L,
             .MaxValue = 999999999999L,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(ConcurrencyId)

            ' EffectiveBeginDate is the third key part and is required.
            Dim Begin_Date As New Milerel.API.Core.DateValuePropertyInfo() With
            {
             .Name = "EffectiveBeginDate",
             .ColumnName = "EFFECTIVE_BEGIN_DATE",
             .Type = Type.GetType("System.DateTime"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Begin Date",
             .IsValueType = True,
             .IsRequired = True,
             .KeyPosition = 3,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            ' The begin date becomes read-only on update, so this key part can be set when a row
            ' is created but not changed afterwards.
            Begin_Date.IsReadOnly.OnUpdate = True
            schema.Add(Begin_Date)

            Dim End_Date As New Milerel.API.Core.DateValuePropertyInfo() With
            {
             .Name = "EffectiveEndDate",
             .ColumnName = "EFFECTIVE_END_DATE",
             .Type = Type.GetType("System.DateTime"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "End Date",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(End_Date)

            ' OverrideAmount and SurchargeAmount both use the PRICE type, bounded to plus or minus
            ' 9999999999.99, which is ten whole digits and two decimals.
            Dim Override_Amount As New Milerel.API.Core.DecimalValuePropertyInfo() With
            {
             .Name = "OverrideAmount",
             .ColumnName = "OVERRIDE_AMOUNT",
             .Type = Type.GetType("System.Decimal"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Shipping Override",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "PRICE",
             .MinValue = -9999999999.99D,
             .MaxValue = 9999999999.99D,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(Override_Amount)

            ' ProductId is key part 1, required, and bounded to 0 through 999999999999.
            Dim ProductId As New Milerel.API.Core.LongValuePropertyInfo() With
            {
             .Name = "ProductId",
             .ColumnName = "PRODUCT_ID",
             .Type = Type.GetType("System.Int64"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Product ID",
             .IsValueType = True,
             .IsRequired = True,
             .KeyPosition = 1,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "NUMERIC_ID",
             .MinValue = 0L,
             .MaxValue = 999999999999L,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(ProductId)

            Dim Surcharge_Amount As New Milerel.API.Core.DecimalValuePropertyInfo() With
            {
             .Name = "SurchargeAmount",
             .ColumnName = "SURCHARGE_AMOUNT",
             .Type = Type.GetType("System.Decimal"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Shipping Surcharge",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "PRICE",
             .MinValue = -9999999999.99D,
             .MaxValue = 9999999999.99D,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            schema.Add(Surcharge_Amount)

            ' DomesticOrForeign is a Boolean column that is also validated as a single code
            ' against the application code lookup with the YES_NO type. It is key part 4 and is
            ' not flagged as required.
            Dim Domestic_or_Foreign As New Milerel.API.Core.CodePropertyInfo() With
            {
             .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.SingleCode,
             .LookupName = "AppCodeLookup",
             .Name = "DomesticOrForeign",
             .ColumnName = "DOMESTIC_FOREIGN_FLAG",
             .Type = Type.GetType("System.Boolean"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Domestic or Foreign",
             .IsValueType = True,
             .KeyPosition = 4,
             .Unicode = False,
             .TypeRef = "YES_NO",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            ' Each code lookup is narrowed by Subsystem and Type parameters. Here they select the
            ' ORD subsystem and the SHIPPING_RATE code type.
            Domestic_or_Foreign.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            Domestic_or_Foreign.Parameters.Add(New CodeParameter("Type", "SHIPPING_RATE", False))
            ' A new row defaults to False for this flag, which gives the fourth key part a value
            ' even when the caller never sets it.
            Domestic_or_Foreign.DefaultValue = False

            schema.Add(Domestic_or_Foreign)

            ' ShippingCalculationCode is required and is checked against the SHIPPING_CALCULATION
            ' codes, but it is not part of the key.
            Dim Shipping_Calculation_Method As New Milerel.API.Core.CodePropertyInfo() With
            {
             .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.SingleCode,
             .LookupName = "AppCodeLookup",
             .Name = "ShippingCalculationCode",
             .ColumnName = "SHIPPING_CALCULATION_CODE",
             .Type = Type.GetType("System.String"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Calculation Method",
             .IsValueType = True,
             .IsRequired = True,
             .Unicode = False,
             .TypeRef = "CODE_CODE",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            Shipping_Calculation_Method.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            Shipping_Calculation_Method.Parameters.Add(New CodeParameter("Type", "SHIPPING_CALCULATION", False))

            schema.Add(Shipping_Calculation_Method)

            ' ShipViaCode is key part 2, required, and checked against the SHIP_VIA codes.
            Dim Ship_Via As New Milerel.API.Core.CodePropertyInfo() With
            {
             .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.SingleCode,
             .LookupName = "AppCodeLookup",
             .Name = "ShipViaCode",
             .ColumnName = "SHIP_VIA_CODE",
             .Type = Type.GetType("System.String"),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Ship-Via",
             .IsValueType = True,
             .IsRequired = True,
             .KeyPosition = 2,
             .Unicode = False,
             .TypeRef = "CODE_CODE",
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            Ship_Via.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            Ship_Via.Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))

            schema.Add(Ship_Via)

            ' Declares a one-to-many child list of order shipping schedules under each product
            ' shipping row.
            Dim listProp_ShippingScheduleInfo As New Milerel.API.Core.ListPropertyInfo() With
            {
             .Name = "ShippingScheduleInfo",
             .Type = GetType(Milerel.API.Generated.OrderInfo.OrderShippingSchedules),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List,
             .Caption = "ShippingScheduleInfo",
             .IsValueType = False,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            ' The relationship target is the same collection type as the property type, and
            ' MinOccurs and MaxOccurs are both left at 0.
            listProp_ShippingScheduleInfo.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.OrderInfo.OrderShippingSchedules)
            listProp_ShippingScheduleInfo.Relationship.MinOccurs = 0
            listProp_ShippingScheduleInfo.Relationship.MaxOccurs = 0
            listProp_ShippingScheduleInfo.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany

            'Begin Code for adding RelationshipPair
            listProp_ShippingScheduleInfo.Relationship.Add(New Milerel.API.Core.RelationshipPair("ShipViaCode", "ShipViaCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            'End Code

            schema.Add(listProp_ShippingScheduleInfo)

            ' Declares a second one-to-many child list, of simple shipping detail rows, tied to
            ' the parent by two columns instead of one.
            Dim listProp_ShippingSimpleDetailsInfo As New Milerel.API.Core.ListPropertyInfo() With
            {
             .Name = "ShippingSimpleDetailsInfo",
             .Type = GetType(Milerel.API.Generated.OrderInfo.OrderShippingSimpleDetails),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List,
             .Caption = "ShippingSimpleDetailsInfo",
             .IsValueType = False,
             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
            listProp_ShippingSimpleDetailsInfo.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.OrderInfo.OrderShippingSimpleDetails)
            listProp_ShippingSimpleDetailsInfo.Relationship.MinOccurs = 0
            listProp_ShippingSimpleDetailsInfo.Relationship.MaxOccurs = 0
            listProp_ShippingSimpleDetailsInfo.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany

            'Begin Code for adding RelationshipPair
            listProp_ShippingSimpleDetailsInfo.Relationship.Add(New Milerel.API.Core.RelationshipPair("ShippingCalculationCode", "ShippingCalculationCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            ' Both pairs map a parent column to the child column of the same name and use the Copy
            ' propagation flag. The calculation code and the ship-via code are therefore carried
            ' from parent to child.
            listProp_ShippingSimpleDetailsInfo.Relationship.Add(New Milerel.API.Core.RelationshipPair("ShipViaCode", "ShipViaCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            'End Code

            schema.Add(listProp_ShippingSimpleDetailsInfo)

            ' The schema is only registered here, after every property and relationship has been
            ' added to it.
            MyBase.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete class behind ProductShipping and searches it, including inherited
        ''' members, for a public static PropertyDescriptors method. If it finds one, it invokes
        ''' that method with no arguments. Otherwise it falls back to the descriptors TypeDescriptor
        ''' reports for that class.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim classType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductShipping))
            Dim methInfo As MethodInfo = classType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If (methInfo Is Nothing) Then
                Return TypeDescriptor.GetProperties(classType)
            Else
                ' The static method is called with a Nothing target and no arguments, and its
                ' result is cast to PropertyDescriptorCollection. The cast throws if the method
                ' returns another type.
                Return CType(methInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
