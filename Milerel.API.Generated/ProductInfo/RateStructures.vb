' Keeps a strongly typed, data-bindable list of RateStructure business objects that maps to the
' RATE_STRUCTURE table. InitializeClass records the list and item types and resolves them through
' App.GetAPITypeForInterface. InitializeSchema describes the table's columns, with a three-part
' key of organization, organization unit and rate structure code. Fill resets the shared Filter to
' those three key values and then loads. Find and FindAll call Expand first and then search the
' expanded list with a caller's predicate. The Add, Remove and Expand wrappers pass work to the
' base collection and cast results back to the RateStructure types.
#Region "Imports"

Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

#End Region

Namespace ProductInfo

#Region "RateStructures"

    ''' <summary>
    ''' Serializable works with the serialization constructor below, and the Bindable and
    ''' ListBindable attributes expose the list to designer data binding.
    ''' </summary>
    <System.Serializable()>
    <Description("RateStructures")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class RateStructures
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance; the debug lines in each method go through it.
        ''' </summary>
        Private Shared ReadOnly logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' The parameterless constructor leaves all setup to the base collection.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit identifiers are passed unchanged to the
        ''' base constructor.
        ''' </summary>
        Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A list created with a name and a parent object passes both to the base; a non-empty Name
        ''' given here survives InitializeClass.
        ''' </summary>
        Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization of this Serializable list comes through this constructor, which hands
        ''' info and context straight to the base.
        ''' </summary>
        Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Every assignment to _List, _ListType, _Item and _ItemType happens here, so
        ''' InitializeSchema and the typed wrappers depend on this having run first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name a caller already supplied is kept.
            If Name.Length = 0 Then Name = "RateStructures"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            _List = GetType(RateStructures)
            ' The list type actually used is looked up from the declared type rather than fixed,
            ' so another implementation can be substituted for RateStructures.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(RateStructure)
            ' The item type is resolved the same way; PropertyDescriptors below repeats this
            ' lookup for RateStructure.
            _ItemType = App.GetAPITypeForInterface(_Item)

            logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Default Property"


        ''' <summary>
        ''' Shadows the base indexer so callers get a RateStructure without casting.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As RateStructure
            Get
                ' An index outside 0 to Count - 1 does not throw; with Count = 3, both -1 and 3
                ' return Nothing, so callers must check for Nothing.
                If (nIndex >= 0 And nIndex < Count) Then
                    Return CType(MyBase.Item(nIndex), RateStructure)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Find Methods"

        ''' <summary>
        ''' Searches for an element that matches the conditions defined by the specified
        ''' predicate, and returns the first occurrence within the entire List(Of T).
        ''' </summary>
        ''' <param name="Match">The Predicate(Of T) delegate that defines the conditions
        ''' of the element to search for.</param>
        ''' <returns>The first element that matches the conditions defined by the specified
        ''' predicate, if found; otherwise, the default value for type .</returns>
        Public Function Find(ByVal Match As Predicate(Of RateStructure)) As RateStructure

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of RateStructure))")

            ' A missing predicate is rejected before any expansion work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Expand runs first, and each element is then cast with DirectCast, so an element that
            ' is not a RateStructure throws InvalidCastException. The search stops at the first
            ' match, and Nothing comes back when nothing matches or the list is empty.
            Return Expand.Select(Of RateStructure)(Function(obj As BusinessObject) DirectCast(obj, RateStructure)).Where(Function(obj As RateStructure) Match(obj)).FirstOrDefault

        End Function

        ''' <summary>
        ''' Retrieves all the elements that match the conditions defined by the specified 
        ''' predicate.
        ''' </summary>
        ''' <param name="Match">The Predicate(Of T) delegate that defines the conditions
        ''' of the elements to search for.</param>
        ''' <returns>A List(Of T) containing all the elements that match the conditions
        ''' defined by the specified predicate, if found; otherwise, an empty List(Of T).</returns>
        Public Function FindAll(ByVal Match As Predicate(Of RateStructure)) As List(Of RateStructure)

            'Debug Logging
            logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of RateStructure))")

            ' As in Find, a Nothing predicate throws before the list is expanded.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The same cast-then-filter chain as Find, except that every match is kept in original
            ' order, and ToList returns a new list that is empty rather than Nothing when nothing
            ' matches.
            Return Expand.Select(Of RateStructure)(Function(obj As BusinessObject) DirectCast(obj, RateStructure)).Where(Function(obj As RateStructure) Match(obj)).ToList

        End Function

#End Region

#Region "Expand Methods"

        ''' <summary>
        ''' Forces the contained list object to actually perform the operations and initialize
        ''' the internal list.
        ''' </summary>
        ''' <returns>An expanded version of the collection based on the limiting criteria.</returns>
        Public Overloads Function Expand() As RateStructures

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Expand()")

            ' The base result is cast back to this collection type; DirectCast throws
            ' InvalidCastException if the base returns a list of any other type.
            Return DirectCast(MyBase.Expand, RateStructures)

        End Function

        ''' <summary>
        ''' Expands to the new filter.
        ''' </summary>
        ''' <param name="newFilter">The new filter.</param>
        ''' <returns>RateStructures.</returns>
        Public Overloads Function Expand(ByVal newFilter As Filter) As RateStructures

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            'Invoke the method from the base class.
            Return DirectCast(MyBase.Expand(newFilter), RateStructures)

        End Function

        ''' <summary>
        ''' Expands to the new filter.
        ''' </summary>
        ''' <param name="newFilter">The new filter.</param>
        ''' <param name="append">if set to <c>true</c> [append].</param>
        ''' <returns>RateStructures.</returns>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As RateStructures

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            'Invoke the method from the base class.
            Return DirectCast(MyBase.Expand(newFilter, append), RateStructures)

        End Function

#End Region

#Region "Utility Fill Method(s)"

        ''' <summary>
        ''' The three arguments match the three key columns set in InitializeSchema (KeyPosition 1,
        ''' 2 and 3). The filter is reset first so conditions from an earlier fill are not combined
        ''' with the new ones. The parameterless Fill is then called to load against the filter just
        ''' built.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal RateStructure As String)

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal RateStructure As String)")

            'Reset the filter
            Filter.Reset()

            'Set the filter
            Filter.Add("OrganizationId", OrganizationId)

            'Set the filter
            Filter.Add("OrganizationUnitId", OrganizationUnitId)

            'Set the filter
            Filter.Add("RateStructure", RateStructure)

            'Invoke the Fill method.
            Fill()

        End Sub

#End Region

#Region "Strongly-Typed Collection Methods"

        ''' <summary>
        ''' The returned index is Count - 1 taken after the base add, so adding to a list of 4 items
        ''' returns 4, the last position.
        ''' </summary>
        Public Overloads Overridable Function Add(ByVal Item As RateStructure) As Integer

            'Debug Logging
            logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.RateStructure)")

            MyBase.Add(Item)
            Return Me.Count - 1

        End Function

        ''' <summary>
        ''' Adds a new item to the collection.
        ''' </summary>
        Public Overloads Overridable Function Add() As RateStructure

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Add()")

            ' The new item comes from the base Add and is cast to RateStructure; the cast throws
            ' if the base creates any other type.
            Return DirectCast(MyBase.Add(), RateStructure)

        End Function

        ''' <summary>
        ''' Removal is left entirely to the base collection; this overload only narrows the
        ''' parameter type.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As RateStructure)

            'Debug Logging
            logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.RateStructure)")

            MyBase.Remove(Item)

        End Sub

#End Region

#Region "Schema Definitions"

        ''' <summary>
        ''' Both parameters are optional, and an empty or Nothing value for either falls back to a
        ''' default chosen below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            logger.Debug("Entering InitializeSchema")

            ' One Schema object collects every column definition and is registered only at the end
            ' of the method.
            Dim objSchema As New Schema()
            If (String.IsNullOrEmpty(strFullName) = False) Then
                objSchema.Name = strFullName
            Else
                ' The fallback name uses _List, which InitializeClass sets; if _List were still
                ' Nothing, reading FullName would throw NullReferenceException.
                objSchema.Name = _List.FullName
            End If
            If (String.IsNullOrEmpty(strItemCaption) = False) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Rate Structure"
            End If
            ' The table name and the column names below must match the database, because the
            ' framework maps each property to the column given in ColumnName.
            objSchema.TableName = "RATE_STRUCTURE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

            ' The AddedBy/AddedOn and ChangedBy/ChangedOn pairs record audit information. Of the
            ' four, only AddedBy is marked required.
            Dim objAddedBy As New StringValuePropertyInfo()
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' A MaxLength of 20 is used for both user-id columns, AddedBy and ChangedBy, which
                ' share the USER_ID type reference.
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)

            Dim objAddedOn As New DateValuePropertyInfo()
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)

            ' Each of the flag columns is a Boolean with the YES_NO type reference.
            Dim objCanPurchaseMemberProductsFlag As New BooleanValuePropertyInfo()
            With objCanPurchaseMemberProductsFlag
                .Name = "CanPurchaseMemberProductsFlag"
                .ColumnName = "CAN_PURCHASE_MEMBER_PRODUCTS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Can Purchase Member Products"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objCanPurchaseMemberProductsFlag)

            Dim objChangedBy As New StringValuePropertyInfo()
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)

            Dim objChangedOn As New DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)

            ' The concurrency id is a 64-bit value limited to 0 through 999999999999 by MinValue
            ' and MaxValue.
            Dim objConcurrencyId As New LongValuePropertyInfo()
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = CType(0, Int64)
                .MaxValue = CType(999999999999, Int64)
            End With
            objSchema.Add(objConcurrencyId)

            Dim objDefaultStructureFlag As New BooleanValuePropertyInfo()
            With objDefaultStructureFlag
                .Name = "DefaultStructureFlag"
                .ColumnName = "DEFAULT_STRUCTURE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Structure"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objDefaultStructureFlag)

            Dim objDescription As New StringValuePropertyInfo()
            With objDescription
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
            End With
            objSchema.Add(objDescription)

            Dim objMemberPriceFlag As New BooleanValuePropertyInfo()
            With objMemberPriceFlag
                .Name = "MemberPriceFlag"
                .ColumnName = "MEMBER_PRICE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Member Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objMemberPriceFlag)

            ' OrganizationId is the first key part, and Fill's first filter targets this property
            ' name.
            Dim objOrganizationId As New StringValuePropertyInfo()
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)

            ' OrganizationUnitId is the second key part; it shares the ORG type reference and the
            ' 8-character limit with OrganizationId.
            Dim objOrganizationUnitId As New StringValuePropertyInfo()
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)

            ' RateStructure is the third key part and is marked read-only on update. It is the
            ' only key column here with no MaxLength and with the generic varchar type reference.
            Dim objRateStructure As New StringValuePropertyInfo()
            With objRateStructure
                .Name = "RateStructure"
                .ColumnName = "RATE_STRUCTURE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Rate Structure"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objRateStructure)

            ' SortOrder is required and limited to -999 through 999.
            Dim objSortOrder As New IntegerValuePropertyInfo()
            With objSortOrder
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sort Order"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = CType(-999, Int32)
                .MaxValue = CType(999, Int32)
            End With
            objSchema.Add(objSortOrder)

            ' Registering the finished schema last means a partly built schema is never added to
            ' Schemas.
            Me.Schemas.Add(objSchema)

            logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

        ''' <summary>
        ''' Returns the PropertyDescriptors for the item type for this list..
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Resolves the concrete item type the same way InitializeClass does, so the
            ' descriptors match the type the list actually holds.
            Dim t As System.Type = App.GetAPITypeForInterface(GetType(RateStructure))
            ' FlattenHierarchy lets an inherited public static PropertyDescriptors method count.
            ' If more than one public static method has that name, GetMethod throws
            ' AmbiguousMatchException.
            Dim prop As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            ' When no such method exists, the descriptors come from TypeDescriptor for the
            ' resolved type; otherwise the static method is invoked with no instance and no
            ' arguments, and its result is cast.
            If prop Is Nothing Then
                'This code path will be followed on any system where the Milerel.API.Generated assembly has not been "overridden" in the Assembly.config; the properties are called from that assmbly and won't exist.
                Return TypeDescriptor.GetProperties(t)
            Else
                'If you're inside this code path instead, note that this absolutely should not be flagged as unreachable.  If it's unreachable the namespace is fubar'd somehow.
                Return DirectCast(prop.Invoke(Nothing, Nothing), Global.System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function


    End Class

#End Region

End Namespace
