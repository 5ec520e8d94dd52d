' Provides a typed collection of ProductOption items on top of BusinessObjectCollection.
' InitializeClass records the list and item interface types and the concrete API types resolved
' from them, and InitializeSchema builds the column map for the PRODUCT_OPTION table from those
' types, including the key, code lookups and two links to Products. Find and FindAll call Expand
' before filtering with the caller's predicate. Fill(id) replaces the shared Filter with a single
' key condition before loading. Add, Remove and the indexer wrap the base members with
' ProductOption casts, and PropertyDescriptors describes the concrete item type for data binding.
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Common

Namespace ProductInfo

    ''' <summary>
    ''' Serializable works together with the constructor taking SerializationInfo and
    ''' StreamingContext, which is the form .NET serialization calls to rebuild an instance;
    ''' Bindable and ListBindable mark the collection for component-model data binding.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("ProductOptions")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class ProductOptions
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance and is used only for Debug tracing of method
        ''' entry and exit.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
        ''' <summary>
        ''' The constructors add no state of their own; each one forwards its arguments unchanged to
        ''' the matching base constructor.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization-unit identifiers to the base as they are.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection under a parent object with a given name, and InitializeClass
        ''' keeps that name because it only fills in an empty one.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor, and all restored state is handled by the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


#End Region

#Region "Initialize"


        ''' <summary>
        ''' Sets the collection's identity, which later members depend on: InitializeSchema falls
        ''' back to _List.FullName for the schema name, and _ListType and _ItemType hold the
        ''' concrete types that [Global].App resolves from the two interface types.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name given by a constructor is kept, and only an empty name becomes
            ' "ProductOptions".
            If Name.Length = 0 Then Name = "ProductOptions"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            _List = GetType(ProductOptions)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(ProductOption)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub


#End Region

        ''' <summary>
        ''' Shadows hides the base indexer so callers get a ProductOption without casting. An index
        ''' outside 0 to Count - 1 returns Nothing instead of throwing; for example, with Count = 3,
        ''' both index 3 and index -1 return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductOption
            Get
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), ProductOption)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#Region "Find"

        ''' <summary>
        ''' Returns the first item that matches, or Nothing if no item matches. A null predicate is
        ''' rejected before any loading takes place.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ProductOption)) As ProductOption
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductOption))")

            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over whatever items
            ' happen to be loaded at the time of the call.
            Dim so As ProductOptions = Me.Expand()

            ' Each element is cast to ProductOption, so an element of any other type would throw
            ' InvalidCastException. The Predicate is wrapped in a Func because LINQ's Where
            ' accepts Func(Of T, Boolean), not Predicate(Of T).
            Return so.Select(Of ProductOption)(Function(obj As BusinessObject) CType(obj, ProductOption)).Where(CType(Function(obj As ProductOption) Match(obj), System.Func(Of ProductOption, Boolean))).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Works like Find but collects every match. ToList always builds a new list, so when
        ''' nothing matches the caller gets an empty list, not Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ProductOption)) As List(Of ProductOption)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductOption))")

            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            Dim so As ProductOptions = Me.Expand()

            Return so.Select(Of ProductOption)(Function(obj As BusinessObject) CType(obj, ProductOption)).Where(CType(Function(obj As ProductOption) Match(obj), System.Func(Of ProductOption, Boolean))).ToList()
        End Function

#End Region


#Region "Expand"

        ''' <summary>
        ''' The three Expand overloads shadow the base versions only to log the call and return the
        ''' result typed as ProductOptions, which is what Find and FindAll rely on.
        ''' </summary>
        Public Shadows Function Expand() As ProductOptions
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Expands the collection to retrieve its items. Existing items will be overwritten based on the results set
        ''' </summary>
        ''' <param name="newFilter">Contains Filter information</param>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductOptions
            ' Delegates to the base with the new filter; as the summary states, existing items are
            ' overwritten from the result set.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Expands the collection to retrieve its items. Optionally appends to the current set of items
        ''' </summary>
        ''' <param name="newFilter">Contains Filter information</param>
        ''' <param name="append">Indicates whether the results should be appended to the existing collection (if any)</param>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductOptions
            ' The append flag goes straight to the base, which decides whether results are added
            ' to the current items or replace them.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

#End Region

#Region "Fill"
        ''' <summary>
        ''' Loads the options whose ProductOptionId matches the given value. Reset runs first so
        ''' that conditions left on the shared Filter by earlier calls cannot narrow this query. The
        ''' Decimal is converted to text with CStr; for example, 1001D becomes "1001".
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductOptionId As Decimal)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductOptionId As Decimal)")
            Me.Filter.Reset()
            Me.Filter.Add("ProductOptionId", CStr(ProductOptionId))
            Me.Fill()
        End Sub

#End Region

#Region "Add"
        ''' <summary>
        ''' Returns the new item's index as Count - 1 after the base add, which is the item's
        ''' position when the base appends to the end; for example, adding to a collection of 4
        ''' items returns 4.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ProductOption) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductOption)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and inserts the new item, and this overload only types the result as
        ''' ProductOption.
        ''' </summary>
        Public Overridable Shadows Function Add() As ProductOption
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

#End Region

#Region "Remove"
        ''' <summary>
        ''' The cast to BusinessObject selects the base Remove overload that takes a business
        ''' object.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ProductOption)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductOption)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

#End Region

#Region "InitializeSchema"
        ''' <summary>
        ''' Builds the single schema that maps each property to a column of PRODUCT_OPTION. A null
        ''' or empty strFullName or strItemCaption falls back to _List.FullName or "Product Option",
        ''' so InitializeClass must already have set _List.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema = New Schema()
            If (Not String.IsNullOrEmpty(strFullName)) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Product Option"
            End If
            objSchema.TableName = "PRODUCT_OPTION"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


            ' The two "added" audit fields are marked required, while ChangedBy and ChangedOn
            ' below are not. Both user fields are non-Unicode strings of 0 to 20 characters.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)

            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)

            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)

            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)

            ' The concurrency value is a required Int64 limited to plus or minus 999999999999,
            ' which is twelve nines.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyId)

            ' OptionProductId and ProductId are both required Int64 fields with the same
            ' twelve-nine range. They are the source fields of the two Product relationships
            ' defined at the end of this method.
            Dim objOptionProductId As New LongValuePropertyInfo
            With objOptionProductId
                .Name = "OptionProductId"
                .ColumnName = "OPTION_PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option Product Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objOptionProductId)

            Dim objProductId As New LongValuePropertyInfo
            With objProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objProductId)

            ' ProductOptionId is the only key field (KeyPosition 1) and the column that Fill
            ' filters on. It is auto-numbered with its number generated up front and becomes
            ' read-only on update. As a Decimal it allows eighteen nines, a wider range than the
            ' Int64 identifiers.
            Dim objProductOptionId As New DecimalValuePropertyInfo
            With objProductOptionId
                .Name = "ProductOptionId"
                .ColumnName = "PRODUCT_OPTION_ID"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Option Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            objSchema.Add(objProductOptionId)

            ' The first option code is required and is looked up through AppCodeLookup with the
            ' constant parameters SUBSYSTEM = "ORD" and TYPE = "PRODUCT_OPTIONS".
            Dim objProductOption1Code As New CodePropertyInfo
            With objProductOption1Code
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Constants
                .LookupName = "AppCodeLookup"
                .Name = "ProductOption1Code"
                .ColumnName = "PRODUCT_OPTION1_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Option1"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New Milerel.API.Core.CodeParameter("SUBSYSTEM", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("TYPE", "PRODUCT_OPTIONS", False))
            End With
            objSchema.Add(objProductOption1Code)

            ' The subcode adds a CODE parameter that names the ProductOption1Code property and
            ' passes True as its third argument, while the constant parameters pass False. This
            ' ties the subcode lookup to the chosen first code.
            Dim objProductOption1Subcode As New CodePropertyInfo
            With objProductOption1Subcode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Constants
                .LookupName = "AppSubcodeLookup"
                .Name = "ProductOption1Subcode"
                .ColumnName = "PRODUCT_OPTION1_SUBCODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Option1 Subcode"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New Milerel.API.Core.CodeParameter("CODE", "ProductOption1Code", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("SUBSYSTEM", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("TYPE", "PRODUCT_OPTIONS", False))
            End With
            objSchema.Add(objProductOption1Subcode)

            ' The second option code and subcode mirror the first pair with the same lookups and
            ' parameters, but IsRequired is not set, so this pair is optional.
            Dim objProductOption2Code As New CodePropertyInfo
            With objProductOption2Code
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Constants
                .LookupName = "AppCodeLookup"
                .Name = "ProductOption2Code"
                .ColumnName = "PRODUCT_OPTION2_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Option2"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("SUBSYSTEM", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("TYPE", "PRODUCT_OPTIONS", False))
            End With
            objSchema.Add(objProductOption2Code)

            Dim objProductOption2Subcode As New CodePropertyInfo
            With objProductOption2Subcode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Constants
                .LookupName = "AppSubcodeLookup"
                .Name = "ProductOption2Subcode"
                .ColumnName = "PRODUCT_OPTION2_SUBCODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Option2 Subcode"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New Milerel.API.Core.CodeParameter("CODE", "ProductOption2Code", True))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("SUBSYSTEM", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("TYPE", "PRODUCT_OPTIONS", False))
            End With
            objSchema.Add(objProductOption2Subcode)

            ' Links each option to the Product identified by OptionProductId, matched to that
            ' product's ProductId. The link allows 0 or 1 target, has the Prerequisite type and
            ' copies values across the pair.
            Dim objOptionProductInfo As New ListPropertyInfo
            With objOptionProductInfo
                .Name = "OptionProductInfo"
                .Type = GetType(Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Product Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("OptionProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objOptionProductInfo)

            ' Same shape as the link above, but it pairs the option's own ProductId with
            ' Product.ProductId, giving each option a link to its owning product as well as to its
            ' option product.
            Dim objProductInfo As New ListPropertyInfo
            With objProductInfo
                .Name = "ProductInfo"
                .Type = GetType(Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Product Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objProductInfo)

            ' The schema is added to Schemas only after every property has been added to it, so it
            ' is complete when registered.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Shared so that binding code can get column descriptors without an instance. It resolves
        ''' the concrete ProductOption type and prefers that type's own public static
        ''' PropertyDescriptors method; if there is none, it falls back to
        ''' TypeDescriptor.GetProperties for the type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ProductOption))
            ' FlattenHierarchy lets the search find a public static method declared on a base
            ' class of the concrete type, not only one declared on the type itself.
            Dim mi As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public)
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                ' Invoke receives Nothing as the target because the method is static, and Nothing
                ' as the argument list because it is called without parameters.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class

End Namespace
