Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace ApplicationInfo
    ''' <summary>
    ''' Typed collection of ApplicationOrganizationUnit items over the APP_ORG_UNIT table. Each row
    ''' is keyed by OrganizationId and OrganizationUnitId. InitializeSchema maps every property to
    ''' its column and sets its caption, default, limits and code lookup.
    ''' </summary>
    <Serializable(), Description("ApplicationOrganizationUnits")> _
    <Bindable(True), ListBindable(True)> _
    Public Class ApplicationOrganizationUnits
        Inherits BusinessObjectCollection
        'Singleton Logger instance
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The parameterless constructor sets nothing of its own. Any setup, including whether
        ''' InitializeClass and InitializeSchema run during construction, is decided by the
        ''' BusinessObjectCollection constructor it calls. A maintainer who needs extra state on
        ''' every new collection has to put it in InitializeClass or here, after this call.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' No argument is checked here. Nothing or empty IDs reach the base constructor exactly
            ' as passed, and any rejection of them happens there, not in this class.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Passes the name and parent object straight to the base.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Name is handed to the base as given. InitializeClass replaces Me.Name only when its
            ' length is 0, so a non-empty name that ends up in Me.Name is kept. An empty one
            ' becomes ApplicationOrganizationUnits.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Used when a serialized collection is rebuilt; info and context go to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserializing a type that implements ISerializable looks for a constructor with
            ' exactly this SerializationInfo and StreamingContext signature. Removing or changing
            ' it would break rebuilding this collection from a serialized stream whenever the base
            ' relies on that pattern.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the collection name and the type fields. _List, set here, is what InitializeSchema
        ''' falls back to for the schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' InitializeClass logs without BusinessContext, unlike the public members below, which
            ' pass BusinessContext to the logger. The Entering and Exiting messages bracket the
            ' method, so an exception between them leaves only the Entering message in the log.
            _logger.Debug("Entering InitializeClass()")
            ' Name must not be Nothing here, because .Length on Nothing throws
            ' NullReferenceException. Only an empty name is replaced, so a non-empty Name is kept.
            If Me.Name.Length = 0 Then
                ' The fallback text matches both the class name and the Description attribute on
                ' the class. A collection created without a name therefore carries the same label
                ' that the attribute declares.
                Me.Name = "ApplicationOrganizationUnits"
            End If
            ' This value is assigned on every call whatever it held before, unlike Name, which is
            ' only filled in when it is empty.
            Me.MilerelNamespace = 2
            ' GetType(ApplicationOrganizationUnits) is fixed at compile time, unlike Me.GetType().
            ' A subclass that keeps this InitializeClass still records this class in _List.
            ' InitializeSchema's fallback schema name is then this class's full name, ending in
            ' ApplicationInfo.ApplicationOrganizationUnits.
            _List = GetType(ApplicationOrganizationUnits)
            ' _ListType and _ItemType are whatever Global.App returns for the declared types, so
            ' they can differ from _List and _Item.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' _Item is the declared item type. Position, Find, FindAll and Add() all cast to this
            ' same ApplicationOrganizationUnit type when they hand items back to callers.
            _Item = GetType(ApplicationOrganizationUnit)
            ' This line reads _Item, so the assignment above must come first. Swapping the two
            ' lines would pass whatever _Item held before to GetAPITypeForInterface and leave
            ' _ItemType describing the wrong type.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            ' This line is reached only when every assignment above succeeded. If
            ' GetAPITypeForInterface throws, the fields after the failing line are not assigned by
            ' this call and this message is not written.
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ' This Position property is a typesafe version of Item
        Default Public ReadOnly Property Position(ByVal nIndex As Integer) As ApplicationOrganizationUnit
            Get
                ' An out-of-range index returns Nothing instead of throwing. With 3 items, indexes
                ' 0 to 2 return items, while -1 and 3 return Nothing, so callers must check for
                ' Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType throws InvalidCastException if the stored object at this index is not
                    ' an ApplicationOrganizationUnit.
                    Return CType(Item(nIndex), ApplicationOrganizationUnit)
                Else
                    ' Position is the Default property, so coll(5) on a five-item collection comes
                    ' here and yields Nothing instead of an exception. A caller that dereferences
                    ' the result without a check gets NullReferenceException at its own line, not
                    ' here.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item in the Expand() result that Match accepts, not just the first
        ''' among the items already held.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ApplicationOrganizationUnit)) As ApplicationOrganizationUnit
            ' Find takes no snapshot. It expands and scans on every call, so two calls with the
            ' same predicate each run Expand and each log this message.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationOrganizationUnit))")
            ' A Nothing predicate throws ArgumentNullException before Expand is called, so a bad
            ' argument causes no expansion.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Me.Expand() binds to the parameterless overload below, so list is already typed
            ' ApplicationOrganizationUnits. If that overload returns Nothing, the Select call on
            ' the next line throws, because LINQ rejects a Nothing source.
            Dim list = Me.Expand()
            ' FirstOrDefault stops at the first match, so Match is not called for later items, and
            ' Nothing is returned when no item matches. Each item goes through CType, so an item
            ' of another type throws InvalidCastException instead of being skipped.
            Return list.Select(Function(obj) CType(obj, ApplicationOrganizationUnit)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns a new List that is empty, never Nothing, when no item matches. Adding to or
        ''' removing from that list does not change this collection.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationOrganizationUnit)) As List(Of ApplicationOrganizationUnit)
            ' Logging happens before the argument check. A call with a Nothing predicate therefore
            ' still leaves this Executing message in the log before ArgumentNullException is
            ' raised.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationOrganizationUnit))")
            ' This is the same guard as in Find, so a Nothing predicate throws before Expand runs
            ' and nothing is expanded.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Find and FindAll each call Expand themselves. A caller that runs Find and then
            ' FindAll triggers two expansions, and the two results can differ if the data behind
            ' Expand changed between the calls.
            Dim list = Me.Expand()
            ' Unlike Find, this calls Match once for every item in the Expand() result.
            Return list.Select(Function(obj) CType(obj, ApplicationOrganizationUnit)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' The Expand overloads only retype the base result. CType throws InvalidCastException if
        ''' the base returns something other than ApplicationOrganizationUnits, and passes a Nothing
        ''' result through as Nothing.
        ''' </summary>
        Public Overloads Function Expand() As ApplicationOrganizationUnits
            ' Every Expand overload logs with BusinessContext and then defers entirely to the
            ' matching base overload. None of them touches the shared Filter, unlike Fill.
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' No new collection is built here. The cast only narrows the static type of the base
            ' result, so the caller works with the same object the base returned.
            Return CType(MyBase.Expand(), ApplicationOrganizationUnits)
        End Function

        ''' <summary>
        ''' newFilter is passed through untouched. Unlike Fill, this overload does not call
        ''' Filter.Reset itself, so any clearing of earlier criteria is left to the base.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationOrganizationUnits
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ApplicationOrganizationUnits)
        End Function

        ''' <summary>
        ''' append is handed to the base unchanged; this overload adds no behaviour of its own
        ''' beyond the cast.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationOrganizationUnits
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ApplicationOrganizationUnits)
        End Function

        ''' <summary>
        ''' Loads by organization and organization unit through the shared Filter. Any criteria
        ''' already on Filter are lost.
        ''' </summary>
        Public Overloads Overridable Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            ' The key values are not checked. Nothing or empty strings go straight into the
            ' Filter, and a value longer than the 8-character limit that InitializeSchema sets on
            ' both key properties is not rejected here.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' Reset must come first. Otherwise criteria left on Filter by an earlier call would
            ' combine with the two key values added below.
            Filter.Reset()
            ' "OrganizationId" and "OrganizationUnitId" are the schema names with KeyPosition 1
            ' and 2, so this filters on the full key. Renaming either property in InitializeSchema
            ' requires changing these strings too.
            Filter.Add("OrganizationId", OrganizationId)
            ' Both Add calls finish before the load. Fill therefore always sees exactly the two
            ' key values this method put on the Filter, added in the same order as their
            ' KeyPosition values, 1 then 2.
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' Fill() with no arguments is not declared in this class, so it binds to the base
            ' overload and runs whatever load the base performs with the Filter just built.
            ' Because Fill(String, String) is Overridable, a subclass override can replace this
            ' whole Reset, Add, Fill sequence.
            Fill()
        End Sub
        ''' <summary>
        ''' Item is not checked for Nothing here. Whatever the base Add does with it decides the
        ''' outcome, and if that call does not throw, Count - 1 is still returned.
        ''' </summary>
        Public Overloads Overridable Function Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnit) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnit)")
            ' The cast selects the base Add overload that takes a BusinessObject.
            MyBase.Add(CType(Item, BusinessObject))
            ' Count - 1 is the new item's index only when the base Add appends at the end. For
            ' example, adding to a collection of 3 items returns 3. If the base call adds nothing,
            ' the value points at the item that was already last, or is -1 for an empty
            ' collection.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Add() takes no item. The new item comes from the base, and this overload only retypes
        ''' it. A subclass that overrides it must still return an ApplicationOrganizationUnit to
        ''' keep callers working.
        ''' </summary>
        Public Overloads Overridable Function Add() As ApplicationOrganizationUnit
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item. CType throws InvalidCastException if that object is
            ' not an ApplicationOrganizationUnit.
            Return CType(MyBase.Add(), ApplicationOrganizationUnit)
        End Function
        ''' <summary>
        ''' Remove returns nothing and does not check whether Item belongs to this collection. The
        ''' base Remove decides what happens for an item that is absent or Nothing.
        ''' </summary>
        Public Overloads Overridable Sub Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnit)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnit)")
            ' The cast selects the base Remove overload that takes a BusinessObject.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub
        ''' <summary>
        ''' InitializeSchema builds one Schema in a fixed order: collection-level settings, then
        ''' every value property, then every code property, and it registers the result only at the
        ''' end. Each property block stands alone, so adding a column means copying a block,
        ''' changing its settings and passing the new info object to objSchema.Add.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Apart from _List, strFullName, strItemCaption and the cached customer ID length,
            ' every value set below is a literal. Two calls with the same inputs and the same
            ' cached parameter therefore build schemas with identical settings.
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is created on each call. Calling InitializeSchema again builds a
            ' second, separate Schema object and passes it to Schemas.Add instead of changing the
            ' first one.
            Dim objSchema As New Schema
            ' String.IsNullOrEmpty treats Nothing and "" alike, so each optional argument falls
            ' back to its default whether it is omitted or passed empty.
            If Not String.IsNullOrEmpty(strFullName) Then
                ' An explicit name wins over _List. For example, InitializeSchema("X") gives Name
                ' "X", while ItemCaption, left empty, still falls back to Application Organization
                ' Unit.
                objSchema.Name = strFullName
            Else
                ' The fallback name is the full name of _List, which InitializeClass sets. If
                ' _List is still Nothing when no strFullName is given, this line throws
                ' NullReferenceException.
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                ' The default item caption is a fixed literal, not derived from _Item or the class
                ' name, so renaming either class leaves it unchanged.
                objSchema.ItemCaption = "Application Organization Unit"
            End If
            ' Every ColumnName below is a column of APP_ORG_UNIT, and every Name is the property
            ' name callers use, such as the filter names in Fill. Changing either one changes the
            ' mapping for all code that reads this schema.
            objSchema.TableName = "APP_ORG_UNIT"
            objSchema.UsePrimarySearchGroup = True
            ' DatabaseObjectType and TableName are both literals. Pointing this schema at a
            ' different database object means changing both lines, and every ColumnName below must
            ' exist on that object.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Flags are Boolean with TypeRef YES_NO. ActiveFlag defaults to True, while most flags
            ' in this schema default to False.
            Dim ActiveFlagItem As New BooleanValuePropertyInfo
            ' Every value property below follows the same steps: create an info object of the kind
            ' that matches its Type, set it up in a With block, then call objSchema.Add. The info
            ' kind, Type and TypeRef are set separately, so changing one of them does not change
            ' the others.
            With ActiveFlagItem
                .Name = "ActiveFlag"
                ' ActiveFlag maps to ACTIVE_FLAG. Most flag names in this schema end in Flag and
                ' map to a column ending in _FLAG, but several do not, such as the
                ' CalculateDiscountFor properties and FreeShippingDomesticOnly.
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                ' IsValueType is True on every property in this schema, including the String and
                ' code properties. It is therefore set independently of whether Type is a .NET
                ' value type.
                .IsValueType = True
                ' IsNumberGeneratedUpfront is False on every value property here. The code
                ' properties further down do not set it at all.
                .IsNumberGeneratedUpfront = False
                ' Unicode is False on every property in this schema, string or not, so copying any
                ' block keeps this setting.
                .Unicode = False
                .TypeRef = "YES_NO"
                ' AccessModifier is Private on every property in this schema. A copied block keeps
                ' that setting unless it is changed by hand.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' True here is a Boolean literal. The numeric defaults further down are Integer
                ' literals such as 0, 2 and 6, even on Decimal and Long properties.
                .DefaultValue = True
            End With
            ' A property becomes part of the schema only when its objSchema.Add line runs. A block
            ' whose Add line is removed is still built and then discarded without any error.
            objSchema.Add(ActiveFlagItem)
            Dim AddedByItem As New StringValuePropertyInfo
            With AddedByItem
                .Name = "AddedBy"
                ' The audit columns use short names: AddedBy maps to ADDOPER, AddedOn to ADDDATE,
                ' ChangedBy to MODOPER and ChangedOn to MODDATE. A search for the property name
                ' will not find the column.
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required and limited to 20 characters. ChangedBy has the same
                ' 20-character limit but is not required.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' AddedBy and ChangedBy share TypeRef USER_ID and MaxLength 20. For example, a
                ' 21-character user ID exceeds either limit.
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            objSchema.Add(AddedByItem)
            ' Neither AddedOn nor ChangedOn declares a DefaultValue in this schema.
            Dim AddedOnItem As New DateValuePropertyInfo
            With AddedOnItem
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef values are used exactly as written. They mix lower-case names (datetime,
                ' numeric, varchar, int) with upper-case ones (YES_NO, USER_ID, CODE_CODE), so
                ' keep the case when copying a block.
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(AddedOnItem)
            Dim AutoAssignSalesTerritoryFlagItem As New BooleanValuePropertyInfo
            With AutoAssignSalesTerritoryFlagItem
                .Name = "AutoAssignSalesTerritoryFlag"
                .ColumnName = "AUTO_ASSIGN_SALES_TERRITORY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Automatically Assign Sales Territory"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(AutoAssignSalesTerritoryFlagItem)
            Dim AutoCreateMatchingGiftPledgeFlagItem As New BooleanValuePropertyInfo
            With AutoCreateMatchingGiftPledgeFlagItem
                .Name = "AutoCreateMatchingGiftPledgeFlag"
                ' The column carries an FND_ segment that the property name leaves out:
                ' AutoCreateMatchingGiftPledgeFlag maps to
                ' AUTO_CREATE_FND_MATCHING_GIFT_PLEDGE_FLAG.
                .ColumnName = "AUTO_CREATE_FND_MATCHING_GIFT_PLEDGE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Auto Create Matching Gift Pledge"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(AutoCreateMatchingGiftPledgeFlagItem)
            ' This is the only Boolean flag in this schema without a DefaultValue.
            Dim BillMePurchaseOrderRequiredFlagItem As New BooleanValuePropertyInfo
            With BillMePurchaseOrderRequiredFlagItem
                .Name = "BillMePurchaseOrderRequiredFlag"
                ' The name and the column spell this flag differently:
                ' BillMePurchaseOrderRequiredFlag maps to BILLME_PO_REQUIRED_FLAG. A rename must
                ' keep the column string as it is.
                .ColumnName = "BILLME_PO_REQUIRED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Purchase Order Required"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(BillMePurchaseOrderRequiredFlagItem)
            ' All twelve CalculateDiscountFor flags, ADV through XBT, default to True. Each maps
            ' to a column named prefix plus _CALCULATE_DISCOUNT_FLAG, so adding a subsystem means
            ' adding both a property here and that column.
            Dim CalculateDiscountForADVItem As New BooleanValuePropertyInfo
            With CalculateDiscountForADVItem
                .Name = "CalculateDiscountForADV"
                .ColumnName = "ADV_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                ' Each caption is a separate literal, so renaming a column or a property does not
                ' update the caption that goes with it.
                .Caption = "ADV Advertising Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForADVItem)
            Dim CalculateDiscountForCRTItem As New BooleanValuePropertyInfo
            With CalculateDiscountForCRTItem
                .Name = "CalculateDiscountForCRT"
                ' The CRT block repeats the ADV block with only Name, ColumnName and Caption
                ' changed. The same holds for every discount flag from ADV to XBT.
                .ColumnName = "CRT_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CRT Certification Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForCRTItem)
            Dim CalculateDiscountForECDItem As New BooleanValuePropertyInfo
            With CalculateDiscountForECDItem
                .Name = "CalculateDiscountForECD"
                .ColumnName = "ECD_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "ECD Digital Electronic Content Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForECDItem)
            Dim CalculateDiscountForFACItem As New BooleanValuePropertyInfo
            With CalculateDiscountForFACItem
                .Name = "CalculateDiscountForFAC"
                .ColumnName = "FAC_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "FAC Facility Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForFACItem)
            Dim CalculateDiscountForINVItem As New BooleanValuePropertyInfo
            With CalculateDiscountForINVItem
                .Name = "CalculateDiscountForINV"
                .ColumnName = "INV_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "INV Inventory Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForINVItem)
            Dim CalculateDiscountForMBRItem As New BooleanValuePropertyInfo
            With CalculateDiscountForMBRItem
                .Name = "CalculateDiscountForMBR"
                .ColumnName = "MBR_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "MBR Membership Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForMBRItem)
            ' This flag uses the prefix MISC, while the miscellaneous status code further down
            ' maps to DEFAULT_MSC_STATUS_CODE. The two spellings are not interchangeable in column
            ' names.
            Dim CalculateDiscountForMISCItem As New BooleanValuePropertyInfo
            With CalculateDiscountForMISCItem
                .Name = "CalculateDiscountForMISC"
                .ColumnName = "MISC_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "MISC Miscellaneous Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForMISCItem)
            Dim CalculateDiscountForMTGItem As New BooleanValuePropertyInfo
            With CalculateDiscountForMTGItem
                .Name = "CalculateDiscountForMTG"
                .ColumnName = "MTG_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "MTG Meeting Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForMTGItem)
            Dim CalculateDiscountForPCKItem As New BooleanValuePropertyInfo
            With CalculateDiscountForPCKItem
                .Name = "CalculateDiscountForPCK"
                .ColumnName = "PCK_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                ' Unlike the other discount captions, this one has no Subsystem word: PCK reads
                ' Packaged Orders.
                .Caption = "PCK Packaged Orders May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForPCKItem)
            Dim CalculateDiscountForSUBItem As New BooleanValuePropertyInfo
            With CalculateDiscountForSUBItem
                .Name = "CalculateDiscountForSUB"
                .ColumnName = "SUB_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "SUB Subscription Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForSUBItem)
            Dim CalculateDiscountForTRNItem As New BooleanValuePropertyInfo
            With CalculateDiscountForTRNItem
                ' TRN has a discount flag but no matching DEFAULT_TRN_STATUS_CODE property below.
                ' FND has a status code but no discount flag, so the discount flags and the status
                ' codes do not pair one to one.
                .Name = "CalculateDiscountForTRN"
                .ColumnName = "TRN_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "TRN Transcript Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForTRNItem)
            Dim CalculateDiscountForXBTItem As New BooleanValuePropertyInfo
            With CalculateDiscountForXBTItem
                .Name = "CalculateDiscountForXBT"
                .ColumnName = "XBT_CALCULATE_DISCOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "XBT Exhibition Subsystem May Have Discounts"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(CalculateDiscountForXBTItem)
            Dim ChangedByItem As New StringValuePropertyInfo
            With ChangedByItem
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            objSchema.Add(ChangedByItem)
            Dim ChangedOnItem As New DateValuePropertyInfo
            With ChangedOnItem
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(ChangedOnItem)
            Dim ClosestWarehouseFlagItem As New BooleanValuePropertyInfo
            With ClosestWarehouseFlagItem
                .Name = "ClosestWarehouseFlag"
                .ColumnName = "CLOSEST_WAREHOUSE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Closest Warehouse"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(ClosestWarehouseFlagItem)
            ' Properties whose Name starts with DRATATIX map to columns starting with USR_Y_, so
            ' search by the column name when tracing them.
            Dim DRATATIXDefaultPledgePaymentScheduleItem As New BooleanValuePropertyInfo
            With DRATATIXDefaultPledgePaymentScheduleItem
                ' The DRATATIX names are kept as written. Only the column side starts with USR_Y_,
                ' so neither form can be derived from the other.
                .Name = "DRATATIXDefaultPledgePaymentSchedule"
                .ColumnName = "USR_Y_DEFAULT_PLEDGE_PAYMENT_SCHEDULE"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                ' This caption alone among the DRATATIX properties does not start with Cmt Y. Its
                ' name also lacks the Flag ending that the other DRATATIX flags carry.
                .Caption = "Default Pledge Payment Schedule"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(DRATATIXDefaultPledgePaymentScheduleItem)
            Dim DRATATIXFundRaisingPmtScheduleFlagItem As New BooleanValuePropertyInfo
            With DRATATIXFundRaisingPmtScheduleFlagItem
                .Name = "DRATATIXFundRaisingPmtScheduleFlag"
                ' The column abbreviates FundRaisingPmtSchedule as FND_PMT_SCHEDULE, so the two
                ' strings must be edited separately.
                .ColumnName = "USR_Y_FND_PMT_SCHEDULE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Fund Raising Pmt Schedule Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(DRATATIXFundRaisingPmtScheduleFlagItem)
            ' MinLength 0 allows an empty receipt text, and MaxLength caps it at 50 characters.
            Dim DRATATIXGiftCertificateReceiptItem As New StringValuePropertyInfo
            With DRATATIXGiftCertificateReceiptItem
                .Name = "DRATATIXGiftCertificateReceipt"
                .ColumnName = "USR_Y_GIFT_CERTIFICATE_RECEIPT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Gift Certificate Receipt"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The DRATATIX receipt text and GSTNumber both use TypeRef varchar, but only this
                ' one sets MinLength 0 and a 50-character limit.
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.Add(DRATATIXGiftCertificateReceiptItem)
            Dim DRATATIXMeetingPmtScheduleFlagItem As New BooleanValuePropertyInfo
            With DRATATIXMeetingPmtScheduleFlagItem
                .Name = "DRATATIXMeetingPmtScheduleFlag"
                ' The column abbreviates Meeting as MTG, the same prefix used by the meeting
                ' discount flag and the meeting status code.
                .ColumnName = "USR_Y_MTG_PMT_SCHEDULE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Meeting Pmt Schedule Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(DRATATIXMeetingPmtScheduleFlagItem)
            ' Decimal with a default of 0, bounded at plus or minus 999999999999999999 (eighteen
            ' nines).
            Dim DRATATIXNumberDraftDatesItem As New DecimalValuePropertyInfo
            With DRATATIXNumberDraftDatesItem
                .Name = "DRATATIXNumberDraftDates"
                ' The column shortens Number to NO, so DRATATIXNumberDraftDates maps to
                ' USR_Y_NO_DRAFT_DATES.
                .ColumnName = "USR_Y_NO_DRAFT_DATES"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Number Draft Dates"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                ' The D suffix keeps both limits Decimal, matching Type. At eighteen digits they
                ' would also fit in a Long. For example, 1000000000000000000 (ten to the
                ' eighteenth) is just outside the range.
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(DRATATIXNumberDraftDatesItem)
            Dim CommitInventoryFlagItem As New BooleanValuePropertyInfo
            With CommitInventoryFlagItem
                .Name = "CommitInventoryFlag"
                ' The column repeats the subsystem: CommitInventoryFlag maps to
                ' COMMIT_INV_INVENTORY_FLAG, while the meeting variant below maps to
                ' COMMIT_MTG_INVENTORY_FLAG.
                .ColumnName = "COMMIT_INV_INVENTORY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commit Inventory"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(CommitInventoryFlagItem)
            Dim CommitMeetingInventoryFlagItem As New BooleanValuePropertyInfo
            With CommitMeetingInventoryFlagItem
                .Name = "CommitMeetingInventoryFlag"
                ' CommitMeetingInventoryFlag and CommitInventoryFlag are separate flags with
                ' separate columns, and both default to False.
                .ColumnName = "COMMIT_MTG_INVENTORY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commit Meeting Inventory for Proforma Orders"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(CommitMeetingInventoryFlagItem)
            ' Long bounded from 0 to 999999999999 (twelve nines), with no DefaultValue.
            Dim ConcurrencyIdItem As New LongValuePropertyInfo
            With ConcurrencyIdItem
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef CONCURRENCY_ID matches the column name, while ImageId, which has the
                ' same range, uses NUMERIC_ID. For example, 999999999999 is accepted and
                ' 1000000000000 is outside the range.
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            objSchema.Add(ConcurrencyIdItem)
            Dim CurrencyCorrelationAccountItem As New StringValuePropertyInfo
            With CurrencyCorrelationAccountItem
                .Name = "CurrencyCorrelationAccount"
                ' The column shortens Correlation to CORR. This is one of five account properties
                ' (CurrencyCorrelationAccount, PayableAccount, ReceiptTransferAccount,
                ' UnappliedReceiptAccount and UnearnedIncomeAccount), and all five use TypeRef
                ' ACCOUNT_NO and MaxLength 32.
                .ColumnName = "CURRENCY_CORR_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Currency Correlation Account"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 32
            End With
            objSchema.Add(CurrencyCorrelationAccountItem)
            ' Required percentage from 0 to 100 with a default of 0. For example, 12.5 is accepted
            ' and 150 is outside the range.
            Dim DefaultAdvertisingAgencyDiscPercentItem As New DecimalValuePropertyInfo
            With DefaultAdvertisingAgencyDiscPercentItem
                .Name = "DefaultAdvertisingAgencyDiscPercent"
                ' The column shortens the name to DEFAULT_ADV_AGENCY_DISC_PCT, and the caption
                ' drops Advertising entirely, so search by the column when tracing it.
                .ColumnName = "DEFAULT_ADV_AGENCY_DISC_PCT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Agency Discount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            objSchema.Add(DefaultAdvertisingAgencyDiscPercentItem)
            ' Decimal from 0 to 10000000000000000 (ten to the sixteenth) with a default of 0, so
            ' negative limits fall outside the range.
            Dim DefaultCompCreditLimitItem As New DecimalValuePropertyInfo
            With DefaultCompCreditLimitItem
                .Name = "DefaultCompCreditLimit"
                .ColumnName = "DEFAULT_COMP_CREDIT_LIMIT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Company Credit Limit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                ' The D suffix makes the limit a Decimal. Without it, 10000000000000000 would be
                ' typed Long, because it does not fit in Integer.
                .MaxValue = 10000000000000000D
            End With
            objSchema.Add(DefaultCompCreditLimitItem)
            ' Required integer from 0 to 999 with a default of 6.
            Dim DefaultFinancialAnalysisItem As New IntegerValuePropertyInfo
            With DefaultFinancialAnalysisItem
                .Name = "DefaultFinancialAnalysis"
                ' This Integer property uses TypeRef numeric, while the two threshold properties
                ' below use int. For example, a value of 1000 is outside the 0 to 999 range, and
                ' the default of 6 lies inside it.
                .ColumnName = "DEFAULT_FINANCIAL_ANALYSIS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Financial Analysis"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 6
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(DefaultFinancialAnalysisItem)
            ' Same range and default as the company credit limit: 0 to 10000000000000000, default
            ' 0.
            Dim DefaultIndivCreditLimitItem As New DecimalValuePropertyInfo
            With DefaultIndivCreditLimitItem
                .Name = "DefaultIndivCreditLimit"
                .ColumnName = "DEFAULT_INDIV_CREDIT_LIMIT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Individual Credit Limit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 10000000000000000D
            End With
            objSchema.Add(DefaultIndivCreditLimitItem)
            ' Required with a default of 0. No MinValue or MaxValue is set, so this schema adds no
            ' bounds beyond those of Integer.
            Dim DefaultInventoryLimitedQuantityThresholdItem As New IntegerValuePropertyInfo
            With DefaultInventoryLimitedQuantityThresholdItem
                .Name = "DefaultInventoryLimitedQuantityThreshold"
                ' The column shortens Quantity to QTY and Inventory to INV:
                ' DEFAULT_INV_LIMITED_QTY_THRESHOLD.
                .ColumnName = "DEFAULT_INV_LIMITED_QTY_THRESHOLD"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Inventory Limited Quantity Threshold"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
            End With
            objSchema.Add(DefaultInventoryLimitedQuantityThresholdItem)
            Dim DefaultInventoryWebDisplayOutOfStockFlagItem As New BooleanValuePropertyInfo
            With DefaultInventoryWebDisplayOutOfStockFlagItem
                .Name = "DefaultInventoryWebDisplayOutOfStockFlag"
                ' This is one of the few flags outside the discount group that default to True. A
                ' new row shows out-of-stock items unless the value is changed.
                .ColumnName = "DEFAULT_INV_WEB_DISPLAY_OUT_OF_STOCK_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Display Out-of-Stock Items"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(DefaultInventoryWebDisplayOutOfStockFlagItem)
            ' Same rules as the inventory threshold: required, default 0, and no range beyond
            ' Integer.
            Dim DefaultMeetingLimitedSeatsThresholdItem As New IntegerValuePropertyInfo
            With DefaultMeetingLimitedSeatsThresholdItem
                .Name = "DefaultMeetingLimitedSeatsThreshold"
                ' The column uses the MTG prefix: DEFAULT_MTG_LIMITED_SEATS_THRESHOLD. The
                ' inventory counterpart above uses INV.
                .ColumnName = "DEFAULT_MTG_LIMITED_SEATS_THRESHOLD"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default Meeting Limited Seats Threshold"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
            End With
            objSchema.Add(DefaultMeetingLimitedSeatsThresholdItem)
            Dim DirectInventoryUpdateFlagItem As New BooleanValuePropertyInfo
            With DirectInventoryUpdateFlagItem
                .Name = "DirectInventoryUpdateFlag"
                ' Name and column match word for word here, so DirectInventoryUpdateFlag maps to
                ' DIRECT_INVENTORY_UPDATE_FLAG.
                .ColumnName = "DIRECT_INVENTORY_UPDATE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Direct Inventory Update"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(DirectInventoryUpdateFlagItem)
            ' Integer from 0 to 365 with a default of 0.
            Dim EFT681ResultWaitDaysItem As New IntegerValuePropertyInfo
            With EFT681ResultWaitDaysItem
                .Name = "EFT681ResultWaitDays"
                ' EFT681 appears unchanged in the name, column and caption. For example, 365 is
                ' accepted and 366 is outside the range.
                .ColumnName = "EFT681_RESULT_WAIT_DAYS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "EFT681 Result Wait Days"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 365
            End With
            objSchema.Add(EFT681ResultWaitDaysItem)
            ' Up to 2000 characters, and MinLength 0 allows an empty footer.
            Dim EmailFooterItem As New StringValuePropertyInfo
            With EmailFooterItem
                .Name = "EmailFooter"
                .ColumnName = "EMAIL_FOOTER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Email Footer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' EmailFooter uses COMMENTS_LONG with 2000 characters, while
                ' SubAuditPersonalQuestion uses COMMENTS_MEDIUM with 255. Copying one block for
                ' the other means changing both settings.
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 2000
            End With
            objSchema.Add(EmailFooterItem)
            ' Defaults to True, while UseFreeShippingFlag further down defaults to False.
            Dim FreeShippingDomesticOnlyItem As New BooleanValuePropertyInfo
            With FreeShippingDomesticOnlyItem
                .Name = "FreeShippingDomesticOnly"
                ' The name has no Flag ending, but the column does:
                ' FREE_SHIPPING_DOMESTIC_ONLY_FLAG.
                .ColumnName = "FREE_SHIPPING_DOMESTIC_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Limit to Domestic Shipping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(FreeShippingDomesticOnlyItem)
            Dim FreeShippingDomesticShipViaDescriptionItem As New StringValuePropertyInfo
            With FreeShippingDomesticShipViaDescriptionItem
                .Name = "FreeShippingDomesticShipViaDescription"
                ' The column shortens Description to DESCR. The domestic and international
                ' descriptions both use MEDIUM_DESCRIPTION, MinLength 0 and MaxLength 50.
                .ColumnName = "FREE_SHIPPING_DOMESTIC_SHIP_VIA_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Free-Shipping Domestic Ship-Via Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.Add(FreeShippingDomesticShipViaDescriptionItem)
            Dim FreeShippingInternationalShipViaDescriptionItem As New StringValuePropertyInfo
            With FreeShippingInternationalShipViaDescriptionItem
                .Name = "FreeShippingInternationalShipViaDescription"
                ' The name says International, but the column says FOREIGN:
                ' FREE_SHIPPING_FOREIGN_SHIP_VIA_DESCR.
                .ColumnName = "FREE_SHIPPING_FOREIGN_SHIP_VIA_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Free-Shipping International Ship-Via Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.Add(FreeShippingInternationalShipViaDescriptionItem)
            Dim FreeShippingOnlineOnlyItem As New BooleanValuePropertyInfo
            With FreeShippingOnlineOnlyItem
                .Name = "FreeShippingOnlineOnly"
                .ColumnName = "FREE_SHIPPING_ONLINE_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                ' FreeShippingOnlineOnly defaults to False, the same as UseFreeShippingFlag.
                .Caption = "Use Free Shipping Only for Online/Mobile Orders"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(FreeShippingOnlineOnlyItem)
            ' Up to 24 characters, with no MinLength set.
            Dim GSTNumberItem As New StringValuePropertyInfo
            With GSTNumberItem
                .Name = "GSTNumber"
                ' GSTNumber is a plain varchar of up to 24 characters. It is not marked required,
                ' so an empty value is not rejected by this schema.
                .ColumnName = "GST_NUMBER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "GST Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 24
            End With
            objSchema.Add(GSTNumberItem)
            ' Same 0 to 999999999999 range as ConcurrencyId, with no DefaultValue.
            Dim ImageIdItem As New LongValuePropertyInfo
            With ImageIdItem
                .Name = "ImageId"
                ' ImageId maps to IMAGE_ID and, like ConcurrencyId, is a Long with no default.
                .ColumnName = "IMAGE_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Image ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            objSchema.Add(ImageIdItem)
            Dim IncludeFooterFlagItem As New BooleanValuePropertyInfo
            With IncludeFooterFlagItem
                .Name = "IncludeFooterFlag"
                ' IncludeFooterFlag and EmailFooter are separate properties with separate columns.
                ' Nothing in this schema ties one to the other.
                .ColumnName = "INCLUDE_FOOTER_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Footers"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(IncludeFooterFlagItem)
            Dim IncludePlannedGivingInDonorGivingClassFlagItem As New BooleanValuePropertyInfo
            With IncludePlannedGivingInDonorGivingClassFlagItem
                .Name = "IncludePlannedGivingInDonorGivingClassFlag"
                ' The name says DonorGivingClass, but the column says DONOR_CLASS:
                ' INCLUDE_PLANNED_GIVING_IN_DONOR_CLASS_FLAG. The pledges flag below has the same
                ' difference.
                .ColumnName = "INCLUDE_PLANNED_GIVING_IN_DONOR_CLASS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Planned Giving in Donor Class Calculation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(IncludePlannedGivingInDonorGivingClassFlagItem)
            Dim IncludePledgesInDonorGivingClassFlagItem As New BooleanValuePropertyInfo
            With IncludePledgesInDonorGivingClassFlagItem
                .Name = "IncludePledgesInDonorGivingClassFlag"
                ' As with the planned giving flag, the column drops Giving:
                ' INCLUDE_PLEDGES_IN_DONOR_CLASS_FLAG.
                .ColumnName = "INCLUDE_PLEDGES_IN_DONOR_CLASS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Pledges in Donor Class Calculation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(IncludePledgesInDonorGivingClassFlagItem)
            Dim IncludeSoftCreditsInDonorClassFlagItem As New BooleanValuePropertyInfo
            With IncludeSoftCreditsInDonorClassFlagItem
                .Name = "IncludeSoftCreditsInDonorClassFlag"
                ' Here the name already says DonorClass, so name and column match:
                ' INCLUDE_SOFT_CREDITS_IN_DONOR_CLASS_FLAG.
                .ColumnName = "INCLUDE_SOFT_CREDITS_IN_DONOR_CLASS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Soft Credits in Donor Class Calculation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(IncludeSoftCreditsInDonorClassFlagItem)
            ' Decimal from 0 to 1000000000000000 (ten to the fifteenth), one tenth of the
            ' credit-limit maximum. It is neither required nor given a default.
            Dim MajorDonorThresholdAmountItem As New DecimalValuePropertyInfo
            With MajorDonorThresholdAmountItem
                .Name = "MajorDonorThresholdAmount"
                .ColumnName = "MAJOR_DONOR_THRESHOLD_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Major Donor Threshold Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef is AMOUNT here, while the two credit limits above use numeric, even
                ' though all three are Decimal.
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            objSchema.Add(MajorDonorThresholdAmountItem)
            Dim MasterCustomerIdItem As New StringValuePropertyInfo
            With MasterCustomerIdItem
                .Name = "MasterCustomerId"
                ' MasterCustomerId is not required. Its caption reads Customer ID, which differs
                ' from the name.
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' MaxLength for the customer ID is not a constant. It is read while the schema is
                ' built, from the cached application parameter CUS / CUSTOMER_ID_LENGTH, using a
                ' new BusinessContext rather than this collection's BusinessContext. If the lookup
                ' returns Nothing, reading ParameterValue throws. CInt turns text such as "10"
                ' into 10 and throws InvalidCastException on non-numeric text. Either failure
                ' stops InitializeSchema before Schemas.Add, so no schema for this collection is
                ' registered.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(MasterCustomerIdItem)
            ' Required, from 1 to 5 with a default of 2, so 0 is outside the range.
            Dim MaxYearsOutToCreateRepeatingMeetingsItem As New IntegerValuePropertyInfo
            With MaxYearsOutToCreateRepeatingMeetingsItem
                .Name = "MaxYearsOutToCreateRepeatingMeetings"
                ' The column shortens the name to MAX_YRS_OUT_REPEATING_MEETINGS.
                .ColumnName = "MAX_YRS_OUT_REPEATING_MEETINGS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Maximum Years Out to Create Repeating Meetings"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 2
                .MinValue = 1
                .MaxValue = 5
            End With
            objSchema.Add(MaxYearsOutToCreateRepeatingMeetingsItem)
            ' This property sets no Caption, unlike the others here, and defaults to 0. Its Name
            ' is spelled Calender while the column is spelled CALENDAR, and each must be matched
            ' exactly as written.
            Dim MeetingGenericCalenderImageResourceIdItem As New LongValuePropertyInfo
            With MeetingGenericCalenderImageResourceIdItem
                .Name = "MeetingGenericCalenderImageResourceId"
                .ColumnName = "MTG_GENERIC_CALENDAR_IMAGE_RESOURCE_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
            End With
            objSchema.Add(MeetingGenericCalenderImageResourceIdItem)
            Dim NetSalesSubtractsCouponAmountFlagItem As New BooleanValuePropertyInfo
            With NetSalesSubtractsCouponAmountFlagItem
                .Name = "NetSalesSubtractsCouponAmountFlag"
                ' Name and column match: NetSalesSubtractsCouponAmountFlag maps to
                ' NET_SALES_SUBTRACTS_COUPON_AMOUNT_FLAG, and it defaults to False.
                .ColumnName = "NET_SALES_SUBTRACTS_COUPON_AMOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subtract Coupon Amount from Net Sales"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(NetSalesSubtractsCouponAmountFlagItem)
            ' Key part 1. Required, at most 8 characters, and marked read-only on update. Fill
            ' filters on this Name.
            Dim OrganizationIdItem As New StringValuePropertyInfo
            With OrganizationIdItem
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Fill does not check length. For example, a 9-character organization ID passed to
                ' Fill goes into the Filter even though it is longer than this MaxLength.
                .MaxLength = 8
            End With
            objSchema.Add(OrganizationIdItem)
            ' Key part 2, with the same rules as OrganizationId. Both key parts use TypeRef ORG
            ' and a MaxLength of 8.
            Dim OrganizationUnitIdItem As New StringValuePropertyInfo
            With OrganizationUnitIdItem
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' KeyPosition 2 matches the order in which Fill adds its filter values:
                ' OrganizationId first, then OrganizationUnitId.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 8
            End With
            objSchema.Add(OrganizationUnitIdItem)
            Dim OrganizationUnitNameItem As New StringValuePropertyInfo
            With OrganizationUnitNameItem
                .Name = "OrganizationUnitName"
                ' OrganizationUnitName uses TypeRef ORG_NAME with 50 characters, not the ORG
                ' TypeRef of the two key parts.
                .ColumnName = "ORG_UNIT_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit Name"
                .IsValueType = True
                ' This is the only property in this schema marked as available for advanced
                ' search.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 50
            End With
            objSchema.Add(OrganizationUnitNameItem)
            Dim OrganizationWebsiteURLItem As New StringValuePropertyInfo
            With OrganizationWebsiteURLItem
                .Name = "OrganizationWebsiteURL"
                ' OrganizationWebsiteURL uses TypeRef URL and allows up to 150 characters. It is
                ' the longest string limit here apart from EmailFooter and
                ' SubAuditPersonalQuestion.
                .ColumnName = "ORG_WEBSITE_URL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Website URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 150
            End With
            objSchema.Add(OrganizationWebsiteURLItem)
            Dim PayableAccountItem As New StringValuePropertyInfo
            With PayableAccountItem
                .Name = "PayableAccount"
                ' PayableAccount follows the shared account pattern: ACCOUNT_NO and 32 characters.
                .ColumnName = "PAYABLE_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Payable Account"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 32
            End With
            objSchema.Add(PayableAccountItem)
            ' Only a default of 6 is declared. No MinValue or MaxValue is set, so this schema
            ' alone accepts any Integer.
            Dim PublisherStatementEndMonthItem As New IntegerValuePropertyInfo
            With PublisherStatementEndMonthItem
                .Name = "PublisherStatementEndMonth"
                .ColumnName = "PUBLISHER_STATEMENT_END_MONTH"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Publisher Statement End Month"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 6
            End With
            objSchema.Add(PublisherStatementEndMonthItem)
            Dim RecalculateCostFlagItem As New BooleanValuePropertyInfo
            With RecalculateCostFlagItem
                .Name = "RecalculateCostFlag"
                ' RecalculateCostFlag maps straight to RECALCULATE_COST_FLAG and defaults to
                ' False.
                .ColumnName = "RECALCULATE_COST_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Recalculate Cost on Inventory Adjustment"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(RecalculateCostFlagItem)
            Dim ReceiptTransferAccountItem As New StringValuePropertyInfo
            With ReceiptTransferAccountItem
                .Name = "ReceiptTransferAccount"
                ' The column shortens Receipt to RCPT: RCPT_TRANSFER_ACCOUNT.
                .ColumnName = "RCPT_TRANSFER_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Transfer Account"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 32
            End With
            objSchema.Add(ReceiptTransferAccountItem)
            Dim SegmentControlFlagItem As New BooleanValuePropertyInfo
            With SegmentControlFlagItem
                .Name = "SegmentControlFlag"
                ' SegmentControlFlag and WebSegmentControlFlag are separate flags with separate
                ' columns, and both default to False.
                .ColumnName = "SEGMENT_CONTROL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Segment Control"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(SegmentControlFlagItem)
            Dim SoftCreditToHouseholdFlagItem As New BooleanValuePropertyInfo
            With SoftCreditToHouseholdFlagItem
                .Name = "SoftCreditToHouseholdFlag"
                ' This column carries an FND_ prefix that the name lacks, while the solicitor flag
                ' below maps to a column without it.
                .ColumnName = "FND_SOFT_CREDIT_TO_HOUSEHOLD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Create Soft-Credit for Household"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(SoftCreditToHouseholdFlagItem)
            Dim SoftCreditToSolicitorFlagItem As New BooleanValuePropertyInfo
            With SoftCreditToSolicitorFlagItem
                .Name = "SoftCreditToSolicitorFlag"
                ' SoftCreditToSolicitorFlag maps straight to SOFT_CREDIT_TO_SOLICITOR_FLAG.
                .ColumnName = "SOFT_CREDIT_TO_SOLICITOR_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Soft Credit to Solicitor"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(SoftCreditToSolicitorFlagItem)
            ' Up to 255 characters, and MinLength 0 allows an empty question.
            Dim SubAuditPersonalQuestionItem As New StringValuePropertyInfo
            With SubAuditPersonalQuestionItem
                .Name = "SubAuditPersonalQuestion"
                .ColumnName = "SUB_AUDIT_PERSONAL_QUESTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Personal Audit Question"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(SubAuditPersonalQuestionItem)
            ' Integer from 0 to 999 with no DefaultValue.
            Dim SubCustomerIdItem As New IntegerValuePropertyInfo
            With SubCustomerIdItem
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef is SUB_SEQUENCE, not numeric. For example, 999 is accepted and 1000 is
                ' outside the range.
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(SubCustomerIdItem)
            Dim TaxShippingFlagItem As New BooleanValuePropertyInfo
            With TaxShippingFlagItem
                .Name = "TaxShippingFlag"
                ' TaxShippingFlag defaults to False.
                .ColumnName = "TAX_SHIPPING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tax Shipping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(TaxShippingFlagItem)
            Dim UnappliedReceiptAccountItem As New StringValuePropertyInfo
            With UnappliedReceiptAccountItem
                .Name = "UnappliedReceiptAccount"
                ' UnappliedReceiptAccount follows the shared account pattern, ACCOUNT_NO and 32
                ' characters, and maps straight to its column.
                .ColumnName = "UNAPPLIED_RECEIPT_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Unapplied Receipt Account"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 32
            End With
            objSchema.Add(UnappliedReceiptAccountItem)
            Dim UnearnedIncomeAccountItem As New StringValuePropertyInfo
            With UnearnedIncomeAccountItem
                .Name = "UnearnedIncomeAccount"
                ' UnearnedIncomeAccount is the last of the five account properties. Like the
                ' others, it is not required.
                .ColumnName = "UNEARNED_INCOME_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Unearned Income Account"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 32
            End With
            objSchema.Add(UnearnedIncomeAccountItem)
            Dim UseActivityFlagItem As New BooleanValuePropertyInfo
            With UseActivityFlagItem
                .Name = "UseActivityFlag"
                ' UseActivityFlag defaults to True, unlike most flags in this schema.
                .ColumnName = "USE_ACTIVITY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Activity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(UseActivityFlagItem)
            Dim UseFreeShippingFlagItem As New BooleanValuePropertyInfo
            With UseFreeShippingFlagItem
                .Name = "UseFreeShippingFlag"
                .ColumnName = "USE_FREE_SHIPPING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Free Shipping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(UseFreeShippingFlagItem)
            Dim UseNotificationFlagItem As New BooleanValuePropertyInfo
            With UseNotificationFlagItem
                .Name = "UseNotificationFlag"
                .ColumnName = "USE_NOTIFICATION_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Use Notification"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Besides ActiveFlag and the twelve discount flags, only
                ' DefaultInventoryWebDisplayOutOfStockFlag, FreeShippingDomesticOnly,
                ' UseActivityFlag and UseNotificationFlag default to True. Every other flag here
                ' defaults to False or, for BillMePurchaseOrderRequiredFlag, has no default.
                .DefaultValue = True
            End With
            objSchema.Add(UseNotificationFlagItem)
            Dim WebSegmentControlFlagItem As New BooleanValuePropertyInfo
            With WebSegmentControlFlagItem
                .Name = "WebSegmentControlFlag"
                ' WebSegmentControlFlag maps straight to WEB_SEGMENT_CONTROL_FLAG.
                .ColumnName = "WEB_SEGMENT_CONTROL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Segment Control"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(WebSegmentControlFlagItem)
            Dim DRATATIXSplitBillCalcFlagItem As New BooleanValuePropertyInfo
            With DRATATIXSplitBillCalcFlagItem
                ' This DRATATIX flag is added after the other value properties instead of with the
                ' DRATATIX group above. It is still added before any code property.
                .Name = "DRATATIXSplitBillCalcFlag"
                .ColumnName = "USR_Y_SPLIT_BILL_CALC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Split Bill Calc Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(DRATATIXSplitBillCalcFlagItem)
            ' Code properties take their allowed values from AppCodeLookup, narrowed by the
            ' Subsystem and Type parameters. Here the list is SFA / ADDRESS_TERRITORY_SOURCE, and
            ' the property is not required.
            Dim AddressTerritorySourceCodeItem As New CodePropertyInfo
            With AddressTerritorySourceCodeItem
                ' Every code property follows one pattern: LookupType Generic, LookupName
                ' AppCodeLookup, Type String, PropertyType Code, TypeRef CODE_CODE and two
                ' CodeParameter entries. Only Name, ColumnName, Caption, IsRequired and the two
                ' parameter values differ from block to block.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "AddressTerritorySourceCode"
                .ColumnName = "ADDRESS_TERRITORY_SOURCE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Address Territory Source"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Subsystem is added before Type in every code block, and the third CodeParameter
                ' argument is False throughout.
                .Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
                .Parameters.Add(New CodeParameter("Type", "ADDRESS_TERRITORY_SOURCE", False))
            End With
            objSchema.Add(AddressTerritorySourceCodeItem)
            ' Most default status codes below share the APP / DEFAULT_ORDER_STATUS list, so they
            ' all draw from one set of codes.
            Dim DefaultAdvertisingStatusCodeItem As New CodePropertyInfo
            With DefaultAdvertisingStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultAdvertisingStatusCode"
                ' Status columns use subsystem prefixes while the names use words. For example,
                ' DefaultAdvertisingStatusCode maps to DEFAULT_ADV_STATUS_CODE, and
                ' DefaultExhibitionStatusCode maps to DEFAULT_XBT_STATUS_CODE.
                .ColumnName = "DEFAULT_ADV_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Advertising Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                ' Twelve Default*StatusCode properties use APP / DEFAULT_ORDER_STATUS.
                ' DefaultBillMeStatusCode is the only one that draws from another list.
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultAdvertisingStatusCodeItem)
            ' The bill-me status draws from its own list, APP / DEFAULT_BILL_ME_STATUS, not the
            ' shared order-status list.
            Dim DefaultBillMeStatusCodeItem As New CodePropertyInfo
            With DefaultBillMeStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultBillMeStatusCode"
                ' The column spells BillMe as BILLME, as the purchase order flag above also does.
                .ColumnName = "DEFAULT_BILLME_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Order Line Status for Bill-Me Orders"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_BILL_ME_STATUS", False))
            End With
            objSchema.Add(DefaultBillMeStatusCodeItem)
            Dim DefaultCertificationStatusCodeItem As New CodePropertyInfo
            With DefaultCertificationStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultCertificationStatusCode"
                ' Certification maps to the CRT prefix, the same prefix used by the certification
                ' discount flag.
                .ColumnName = "DEFAULT_CRT_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Certification Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultCertificationStatusCodeItem)
            Dim DefaultECDStatusCodeItem As New CodePropertyInfo
            With DefaultECDStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultECDStatusCode"
                .ColumnName = "DEFAULT_ECD_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                ' This caption does not follow the Default ... Status form of the other status
                ' captions, so it cannot be found by searching for that form.
                .Caption = "Electronic Content Delivery"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultECDStatusCodeItem)
            Dim DefaultExhibitionStatusCodeItem As New CodePropertyInfo
            With DefaultExhibitionStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultExhibitionStatusCode"
                .ColumnName = "DEFAULT_XBT_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Exhibition Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultExhibitionStatusCodeItem)
            Dim DefaultFacilityStatusCodeItem As New CodePropertyInfo
            With DefaultFacilityStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultFacilityStatusCode"
                .ColumnName = "DEFAULT_FAC_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Facility Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultFacilityStatusCodeItem)
            Dim DefaultFundRaisingStatusCodeItem As New CodePropertyInfo
            With DefaultFundRaisingStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultFundRaisingStatusCode"
                ' FundRaising maps to the FND prefix. FND has no discount flag above.
                .ColumnName = "DEFAULT_FND_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Fundraising Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultFundRaisingStatusCodeItem)
            Dim DefaultInventoryStatusCodeItem As New CodePropertyInfo
            With DefaultInventoryStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultInventoryStatusCode"
                .ColumnName = "DEFAULT_INV_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Inventory Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultInventoryStatusCodeItem)
            Dim DefaultMeetingStatusCodeItem As New CodePropertyInfo
            With DefaultMeetingStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultMeetingStatusCode"
                .ColumnName = "DEFAULT_MTG_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Meeting Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultMeetingStatusCodeItem)
            Dim DefaultMembershipStatusCodeItem As New CodePropertyInfo
            With DefaultMembershipStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultMembershipStatusCode"
                .ColumnName = "DEFAULT_MBR_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Membership Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultMembershipStatusCodeItem)
            ' The column uses MSC, while the matching discount flag column above uses MISC.
            Dim DefaultMscStatusCodeItem As New CodePropertyInfo
            With DefaultMscStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultMscStatusCode"
                .ColumnName = "DEFAULT_MSC_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Misc Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultMscStatusCodeItem)
            Dim DefaultPackageStatusCodeItem As New CodePropertyInfo
            With DefaultPackageStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultPackageStatusCode"
                .ColumnName = "DEFAULT_PCK_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Package Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultPackageStatusCodeItem)
            ' Not required; the values come from ORD / BILL_SHIP.
            Dim DefaultPurchasingGroupBillShipCodeItem As New CodePropertyInfo
            With DefaultPurchasingGroupBillShipCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultPurchasingGroupBillShipCode"
                ' Not required. This is one of the ORD codes, and none of the ORD codes in this
                ' schema is required.
                .ColumnName = "DEFAULT_PURCHASING_GROUP_BILL_SHIP_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Give Purchasing Group Discount Based On"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "BILL_SHIP", False))
            End With
            objSchema.Add(DefaultPurchasingGroupBillShipCodeItem)
            Dim DefaultSubStatusCodeItem As New CodePropertyInfo
            With DefaultSubStatusCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DefaultSubStatusCode"
                .ColumnName = "DEFAULT_SUB_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Default Subscription Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                ' DefaultSubStatusCode keeps the SUB prefix in its name as well as its column.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "DEFAULT_ORDER_STATUS", False))
            End With
            objSchema.Add(DefaultSubStatusCodeItem)
            ' Not required, unlike the grant credit codes that follow.
            Dim DonorTimeFrameCodeItem As New CodePropertyInfo
            With DonorTimeFrameCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "DonorTimeFrameCode"
                ' The name writes TimeFrame as two words, while the column and the Type parameter
                ' write TIMEFRAME as one.
                .ColumnName = "DONOR_TIMEFRAME_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Donor Time Frame"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "DONOR_TIMEFRAME", False))
            End With
            objSchema.Add(DonorTimeFrameCodeItem)
            ' The grant hard and soft credit codes are required, while the member donation credit
            ' codes further down are not.
            Dim GrantHardCreditCodeItem As New CodePropertyInfo
            With GrantHardCreditCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "GrantHardCreditCode"
                .ColumnName = "GRANT_HARD_CREDIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Grant Hard Credit"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                ' The Type value matches the column name, GRANT_HARD_CREDIT. The soft credit code
                ' below follows the same pattern.
                .Parameters.Add(New CodeParameter("Type", "GRANT_HARD_CREDIT", False))
            End With
            objSchema.Add(GrantHardCreditCodeItem)
            Dim GrantSoftCreditCodeItem As New CodePropertyInfo
            With GrantSoftCreditCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "GrantSoftCreditCode"
                .ColumnName = "GRANT_SOFT_CREDIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Grant Soft Credit"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "GRANT_SOFT_CREDIT", False))
            End With
            objSchema.Add(GrantSoftCreditCodeItem)
            ' All four ship-via properties, internal and web, domestic and foreign, share the ORD
            ' / SHIP_VIA list, and none of them is required.
            Dim InternalDomesticShipViaItem As New CodePropertyInfo
            With InternalDomesticShipViaItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "InternalDomesticShipVia"
                .ColumnName = "INTERNAL_DOMESTIC_SHIP_VIA"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Domestic Ship-Via"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
            End With
            objSchema.Add(InternalDomesticShipViaItem)
            Dim InternalForeignShipViaItem As New CodePropertyInfo
            With InternalForeignShipViaItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "InternalForeignShipVia"
                .ColumnName = "INTERNAL_FOREIGN_SHIP_VIA"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Foreign Ship-Via"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
            End With
            objSchema.Add(InternalForeignShipViaItem)
            Dim MatchingGiftCreationCodeItem As New CodePropertyInfo
            With MatchingGiftCreationCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "MatchingGiftCreationCode"
                ' The column carries an FND_ prefix that the name lacks:
                ' FND_MATCHING_GIFT_CREATION_CODE.
                .ColumnName = "FND_MATCHING_GIFT_CREATION_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Matching Gift Creation"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "MATCHING_GIFT_CREATION", False))
            End With
            objSchema.Add(MatchingGiftCreationCodeItem)
            ' Not required, although the grant credit codes above are.
            Dim MemberDonationHardCreditCodeItem As New CodePropertyInfo
            With MemberDonationHardCreditCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "MemberDonationHardCreditCode"
                ' The column and the Type value both shorten Member to MBR:
                ' MBR_DONATION_HARD_CREDIT.
                .ColumnName = "MBR_DONATION_HARD_CREDIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Member Donation Hard Credit"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "MBR_DONATION_HARD_CREDIT", False))
            End With
            objSchema.Add(MemberDonationHardCreditCodeItem)
            Dim MemberDonationSoftCreditCodeItem As New CodePropertyInfo
            With MemberDonationSoftCreditCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "MemberDonationSoftCreditCode"
                .ColumnName = "MBR_DONATION_SOFT_CREDIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Member Donation Soft Credit"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "MBR_DONATION_SOFT_CREDIT", False))
            End With
            objSchema.Add(MemberDonationSoftCreditCodeItem)
            Dim NonPledgeCreditCodeItem As New CodePropertyInfo
            With NonPledgeCreditCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "NonPledgeCreditCode"
                ' Together with the grant codes, NonPledgeCreditCode and PledgeCreditCode are the
                ' required FND codes. DonorTimeFrameCode, MatchingGiftCreationCode and the two
                ' member donation codes are the FND codes that are not required.
                .ColumnName = "NON_PLEDGE_CREDIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Non-Pledge Credit"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "NON_PLEDGE_CREDIT", False))
            End With
            objSchema.Add(NonPledgeCreditCodeItem)
            Dim PledgeCreditCodeItem As New CodePropertyInfo
            With PledgeCreditCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "PledgeCreditCode"
                .ColumnName = "PLEDGE_CREDIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Pledge Credit"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New CodeParameter("Type", "PLEDGE_CREDIT", False))
            End With
            objSchema.Add(PledgeCreditCodeItem)
            Dim SalesCalculationMethodCodeItem As New CodePropertyInfo
            With SalesCalculationMethodCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "SalesCalculationMethodCode"
                .ColumnName = "SALES_CALCULATION_METHOD_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Sales Calculation Method"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
                ' Among the SFA codes, SalesCalculationMethodCode and
                ' SalesTerritoryCustomerTypeCode are required, and AddressTerritorySourceCode is
                ' not.
                .Parameters.Add(New CodeParameter("Type", "SALES_CALCULATION_METHOD", False))
            End With
            objSchema.Add(SalesCalculationMethodCodeItem)
            Dim SalesTerritoryCustomerTypeCodeItem As New CodePropertyInfo
            With SalesTerritoryCustomerTypeCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "SalesTerritoryCustomerTypeCode"
                .ColumnName = "SALES_TERRITORY_CUSTOMER_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Sales Territory Customer Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
                ' The Type value is CUSTOMER_TYPE, shorter than both the name and the column,
                ' which include SalesTerritory.
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_TYPE", False))
            End With
            objSchema.Add(SalesTerritoryCustomerTypeCodeItem)
            ' Not required; the values come from ORD / SHIPPING_CALCULATION.
            Dim ShippingCalculationCodeItem As New CodePropertyInfo
            With ShippingCalculationCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "ShippingCalculationCode"
                .ColumnName = "SHIPPING_CALCULATION_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Shipping Calculation Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                ' ShippingCalculationCode draws from ORD / SHIPPING_CALCULATION, a different list
                ' from the SHIP_VIA list of the ship-via properties.
                .Parameters.Add(New CodeParameter("Type", "SHIPPING_CALCULATION", False))
            End With
            objSchema.Add(ShippingCalculationCodeItem)
            ' TaxControl maps to the VAT_FLAG column but holds a code string from APP / TAX_TYPE,
            ' not a Boolean. Its Name and column differ, so search by either when tracing it.
            Dim TaxControlItem As New CodePropertyInfo
            With TaxControlItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "TaxControl"
                .ColumnName = "VAT_FLAG"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Tax/VAT Control"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "TAX_TYPE", False))
            End With
            objSchema.Add(TaxControlItem)
            Dim TaxLevelCodeItem As New CodePropertyInfo
            With TaxLevelCodeItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "TaxLevelCode"
                .ColumnName = "TAX_LEVEL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Tax Level"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                ' Every APP code in this schema is required, including TaxControl and
                ' TaxLevelCode, while no ORD code is.
                .Parameters.Add(New CodeParameter("Type", "TAX_LEVEL", False))
            End With
            objSchema.Add(TaxLevelCodeItem)
            Dim WebDomesticShipViaItem As New CodePropertyInfo
            With WebDomesticShipViaItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "WebDomesticShipVia"
                .ColumnName = "WEB_DOMESTIC_SHIP_VIA"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Web Domestic Ship-Via"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                ' WebDomesticShipVia and WebForeignShipVia mirror the internal pair above and
                ' differ from them only in Name, ColumnName and Caption.
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
            End With
            objSchema.Add(WebDomesticShipViaItem)
            Dim WebForeignShipViaItem As New CodePropertyInfo
            With WebForeignShipViaItem
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
                .LookupName = "AppCodeLookup"
                .Name = "WebForeignShipVia"
                .ColumnName = "WEB_FOREIGN_SHIP_VIA"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Web Foreign Ship-Via"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
            End With
            ' This is the last property added. Any new code property placed after this line but
            ' before Schemas.Add is still registered with the schema.
            objSchema.Add(WebForeignShipViaItem)
            ' The schema is registered only after every property info has been built and added. An
            ' exception anywhere above leaves Schemas without this schema rather than holding a
            ' partial one.
            Schemas.Add(objSchema)
            ' Like InitializeClass, this logs without BusinessContext, and it is reached only when
            ' Schemas.Add returned normally.
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ' This Method is used to generate  property descriptors 
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' objType is whatever Global.App maps the item type to, so it can differ from
            ' ApplicationOrganizationUnit. If that is Nothing, the GetMethod call on the next line
            ' throws NullReferenceException.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnit))
            ' FlattenHierarchy lets a public Shared PropertyDescriptors declared on a base class
            ' of objType be found as well. If more than one public method with this name matches,
            ' GetMethod throws AmbiguousMatchException instead of choosing one.
            Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' PropertyDescriptors is Shared and needs no instance. It depends only on Global.App
            ' and reflection, so it can run before any collection exists. Nothing is cached, so
            ' each call repeats the type lookup and the method search before choosing a branch.
            If objMethod Is Nothing Then
                ' Without such a method, the descriptors are the ones TypeDescriptor reports for
                ' objType.
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' Invoke passes Nothing as both target and arguments, so the method found must be
                ' Shared and take no parameters. One that takes parameters throws
                ' TargetParameterCountException here. CType throws InvalidCastException if the
                ' result is not a PropertyDescriptorCollection, and a Nothing result is returned
                ' as Nothing.
                Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
