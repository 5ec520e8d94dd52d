' Defines a typed collection of ProductDiscountDetail items on top of BusinessObjectCollection and
' describes how those items map onto the PRODUCT_DISCOUNT_DETAIL table. InitializeClass stores the
' collection and item types and their API types. InitializeSchema then builds the column schema,
' and its default name reads the _List field that InitializeClass sets. Find, FindAll and the
' Expand overloads all go through the base Expand and cast its results to the typed classes.
' Fill(Long) replaces the base filter with a key condition before loading, and the shared
' PropertyDescriptors resolves item descriptors through reflection.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports App

Namespace ProductInfo
    ''' <summary>
    ''' Binding and list-binding attributes let designers and data-bound controls use this
    ''' collection directly; Serializable works together with the SerializationInfo constructor
    ''' below.
    ''' </summary>
    <Serializable()> _
    <Bindable(True)> _
    <ComponentModel.Description("ProductDiscountDetails")> _
    <ListBindable(True)> _
    Public Class ProductDiscountDetails
        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance, and each method below writes an entry and exit
        ''' or execution trace to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        'Constructors
        Public Sub New()
            ' Builds an empty collection with no user or organization context, leaving all setup
            ' to the base class.
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Hands the user, organization and organization unit identifiers to the base class, which
        ''' keeps them as the collection's context.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject, which lets it hang under
        ''' another business object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        'Constructor for MyBase factory
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Needed for deserialization of this Serializable class; the state is rebuilt entirely
            ' by the base constructor.
            MyBase.New(info, context)
        End Sub


        'InitializeClass()
        '-----------------------------------------------------
        Protected Overrides Sub InitializeClass()
            ' Records the collection and item types the base class needs; _List must be set here
            ' before InitializeSchema uses its FullName.
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name given through the (Name, ParentObject)
            ' constructor is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "ProductDiscountDetails"
            End If

            ' Tags the collection with the ProductInfo namespace value, which matches the
            ' namespace these classes are declared in.
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo

            'Locate Collection class
            '-----------------------------------------------------
            Me._List = GetType(ProductDiscountDetails)
            ' _List holds the declared class, and _ListType holds whatever type
            ' GetAPITypeForInterface returns for it.
            Me._ListType = GetAPITypeForInterface(Me._List)

            'Locate Item class
            '-----------------------------------------------------
            Me._Item = GetType(ProductDiscountDetail)
            ' The item pair follows the same pattern, and the Add() overload below casts its
            ' result to ProductDiscountDetail.
            Me._ItemType = GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")

        End Sub

        ''' <summary>
        ''' Shadows the base indexer so callers get a typed item, and an index outside the list
        ''' returns Nothing instead of throwing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductDiscountDetail
            Get
                ' Valid indexes run from 0 to Count - 1; with 3 items, index 3 or -1 falls through
                ' to Nothing. And evaluates both sides, which causes no harm here because neither
                ' side has a side effect.
                If ((nIndex >= 0) And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex), ProductDiscountDetail)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item in Expand() order that satisfies Match, or Nothing when no item
        ''' matches, including on an empty collection.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of ProductDiscountDetail)) As ProductDiscountDetail
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductDiscountDetail))")
            ' A null predicate is rejected at once, before any expansion work is done.
            If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")

            ' Searches the collection returned by Expand rather than Me, so the items come from
            ' the base expansion logic.
            Dim numList As ProductDiscountDetails = Expand()
            ' Each element is cast with DirectCast, so an element that is not a
            ' ProductDiscountDetail would raise InvalidCastException during enumeration.
            Dim convertList As IEnumerable(Of ProductDiscountDetail) = numList.[Select](Function(obj) DirectCast(obj, ProductDiscountDetail))
            ' Where is lazy, so FirstOrDefault stops calling Match at the first hit.
            Return (convertList.Where(New Func(Of ProductDiscountDetail, Boolean)(Function(obj) Match(obj)))).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns a new List holding every matching item in Expand() order, or an empty list when
        ''' nothing matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductDiscountDetail)) As List(Of ProductDiscountDetail)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductDiscountDetail))")
            ' Match is checked before Expand is called, for the same reason as in Find.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Prologue
            'Cache is not automatically filled by search operation

            Dim numList As ProductDiscountDetails = Expand()
            Dim convertList As IEnumerable(Of ProductDiscountDetail) = numList.[Select](Function(obj) DirectCast(obj, ProductDiscountDetail))
            ' ToList forces every element through Match right away, so the list returned does not
            ' change when the collection changes later.
            Return convertList.Where(New Func(Of ProductDiscountDetail, Boolean)(Function(obj) Match(obj))).ToList()
        End Function


        ''' <summary>
        ''' Each Expand overload only logs and casts the base result to this class; a result of
        ''' another type would throw at the CType.
        ''' </summary>
        Public Overloads Function Expand() As ProductDiscountDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ProductDiscountDetails)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ProductDiscountDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter argument goes to the base Expand unchanged.
            Return CType(MyBase.Expand(newFilter), ProductDiscountDetails)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) _
                As ProductDiscountDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed straight through to the base, and the cast is the same as
            ' in the other overloads.
            Return CType(MyBase.Expand(newFilter, append), ProductDiscountDetails)
        End Function


        'Fill a collection by Primary Key (ProductDiscountDetailId)
        '---------------------------------------------------------------------------------------------------
        Public Overridable Overloads Sub Fill(ByVal ProductDiscountDetailId As Long)
            ' Loads rows whose primary key equals the given id by setting the shared Filter and
            ' calling the parameterless base Fill.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductDiscountDetailId As Long)")
            ' The reset clears any conditions set earlier, so after this call the filter holds
            ' only the key condition.
            MyBase.Filter.Reset()
            ' The name "ProductDiscountDetailId" must match the schema property with KeyPosition 1
            ' defined below.
            MyBase.Filter.Add("ProductDiscountDetailId", ProductDiscountDetailId)
            Me.Fill()
        End Sub


        ''' <summary>
        ''' Adds an existing item and returns its assumed index. With 3 items before the call, Count
        ''' becomes 4 and 3 is returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ProductDiscountDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductDiscountDetail)")
            MyBase.Add(Item)
            ' The result assumes the base appends the item at the end; it is read from Count after
            ' the add.
            Return MyBase.Count - 1
        End Function


        ''' <summary>
        ''' Asks the base to create and add a new item, then casts it to the item type registered in
        ''' InitializeClass.
        ''' </summary>
        Public Overridable Shadows Function Add() As ProductDiscountDetail
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), ProductDiscountDetail)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ProductDiscountDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductDiscountDetail)")
            ' Removal is fully delegated to the base; this overload only narrows the parameter
            ' type.
            MyBase.Remove(Item)
        End Sub


        ' InitializeSchema()
        '---------------------------------------------------------------------------
        ' Initialize the schema for this BO
        ' This routine may also be called with optional name and caption strings
        ' which provide a way to override the default Name and ItemCaption.
        '---------------------------------------------------------------------------
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds a single Schema and registers it with Schemas. Both arguments fall back to
            ' defaults when they are Nothing or empty.
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As Schema
            oSchema = New Schema

            'Pass back the names of this BO
            '-------------------------------------------------------------------------------
            If (Not String.IsNullOrEmpty(strFullName)) Then
                ' A caller-supplied full name takes priority; otherwise the default relies on
                ' _List, and it would throw if _List were still Nothing.
                oSchema.Name = strFullName
            Else
                'Default Name
                oSchema.Name = Me._List.FullName
            End If


            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                ' A caller-supplied caption overrides the default item caption.
                oSchema.ItemCaption = strItemCaption
            Else
                'Default Caption
                oSchema.ItemCaption = "Product Discount Detail"
            End If

            ' Every property added below maps to a column of this table through its ColumnName.
            oSchema.TableName = "PRODUCT_DISCOUNT_DETAIL"

            oSchema.UsePrimarySearchGroup = True
            ' The source is declared as a table, not another kind of database object.
            oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            'Add Properties
            '---------------------------------------------------------------------------
            'ActiveFlag
            Dim pActiveFlag As BooleanValuePropertyInfo
            ' Boolean flag typed YES_NO that defaults to False, so new items start inactive unless
            ' it is set.
            pActiveFlag = New BooleanValuePropertyInfo() _
                With {.Name = "ActiveFlag", _
                .ColumnName = "ACTIVE_FLAG", _
                .Type = GetType(Boolean), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Active", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "YES_NO", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .DefaultValue = False _
                }
            ' Properties are added one at a time, and the order of these Add calls is the order of
            ' the schema entries.
            oSchema.Add(pActiveFlag)

            'AddedBy
            Dim pAddedBy As StringValuePropertyInfo
            ' Required audit user, capped at 20 characters by MaxLength.
            pAddedBy = New StringValuePropertyInfo() _
                With {.Name = "AddedBy", _
                .ColumnName = "ADDOPER", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Added by", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 20 _
                }
            oSchema.Add(pAddedBy)

            'AddedOn
            Dim pAddedOn As DateValuePropertyInfo
            ' Required date the row was added; unlike AddedBy, it sets no length limits.
            pAddedOn = New DateValuePropertyInfo() _
                With {.Name = "AddedOn", _
                .ColumnName = "ADDDATE", _
                .Type = GetType(Date), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Added on", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                }
            oSchema.Add(pAddedOn)

            'ChangedBy
            Dim pChangedBy As StringValuePropertyInfo
            ' Optional modifying user; unlike AddedBy it is not required, but it shares the
            ' 20-character limit.
            pChangedBy = New StringValuePropertyInfo() _
                With {.Name = "ChangedBy", _
                .ColumnName = "MODOPER", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Modified by", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 20 _
                }
            oSchema.Add(pChangedBy)

            'ChangedOn
            Dim pChangedOn As DateValuePropertyInfo
            ' Optional modification date, paired with ChangedBy.
            pChangedOn = New DateValuePropertyInfo() _
                With {.Name = "ChangedOn", _
                .ColumnName = "MODDATE", _
                .Type = GetType(Date), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Modified on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                }
            oSchema.Add(pChangedOn)

            'ConcurrencyId
            Dim pConcurrencyId As LongValuePropertyInfo
            ' Optional Long bounded from 0 to 999999999999 (twelve nines), a range a Long holds
            ' easily.
            pConcurrencyId = New LongValuePropertyInfo() _
                With {.Name = "ConcurrencyId", _
                .ColumnName = "CONCURRENCY_ID", _
                .Type = GetType(Long), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Concurrency ID", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CONCURRENCY_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MinValue = 0, _
                .MaxValue = 999999999999 _
                }
            oSchema.Add(pConcurrencyId)

            'OrganizationId
            Dim pOrganizationId As StringValuePropertyInfo
            ' Required and limited to 1 through 8 characters, so an empty string breaks MinLength
            ' as well as IsRequired.
            pOrganizationId = New StringValuePropertyInfo() _
                With {.Name = "OrganizationId", _
                .ColumnName = "ORG_ID", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Organization", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "ORG", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MinLength = 1, _
                .MaxLength = 8 _
                }
            oSchema.Add(pOrganizationId)

            'OrganizationUnitId
            Dim pOrganizationUnitId As StringValuePropertyInfo
            ' Uses the same ORG type reference and the same 1 to 8 length limits as
            ' OrganizationId.
            pOrganizationUnitId = New StringValuePropertyInfo() _
                With {.Name = "OrganizationUnitId", _
                .ColumnName = "ORG_UNIT_ID", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Org Unit", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "ORG", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MinLength = 1, _
                .MaxLength = 8 _
                }
            oSchema.Add(pOrganizationUnitId)

            'ParentProduct
            Dim pParentProduct As StringValuePropertyInfo
            ' Required product code of up to 24 characters, sharing the PRODUCT_CODE type
            ' reference with ProductCode.
            pParentProduct = New StringValuePropertyInfo() _
                With {.Name = "ParentProduct", _
                .ColumnName = "PARENT_PRODUCT", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Parent Product", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "PRODUCT_CODE", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 24 _
                }
            oSchema.Add(pParentProduct)

            'ProductCode
            Dim pProductCode As StringValuePropertyInfo
            ' Required, with the same type reference and 24-character limit as ParentProduct.
            pProductCode = New StringValuePropertyInfo() _
                With {.Name = "ProductCode", _
                .ColumnName = "PRODUCT_CODE", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Product Code", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "PRODUCT_CODE", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 24 _
                }
            oSchema.Add(pProductCode)

            'ProductDiscountDetailId
            Dim pProductDiscountDetailId As LongValuePropertyInfo
            ' The key property is set up with a With block rather than an initializer, because
            ' IsReadOnly.OnUpdate sets a member on a nested object.
            pProductDiscountDetailId = New LongValuePropertyInfo()
            With pProductDiscountDetailId
                .Name = "ProductDiscountDetailId"
                .ColumnName = "PRODUCT_DISCOUNT_DETAIL_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Discount Detail ID"
                ' Marked auto-numbered and not generated upfront, so a value is not expected
                ' before the row is saved.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                ' Read-only on update, so the key can be supplied or generated on insert but not
                ' changed afterwards.
                .IsReadOnly.OnUpdate = True
                ' KeyPosition 1 makes this the first and only key column among the properties
                ' defined here.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(pProductDiscountDetailId)

            'ProductDiscountId
            Dim pProductDiscountId As StringValuePropertyInfo
            ' Required string id of up to 12 characters, typed as plain varchar.
            pProductDiscountId = New StringValuePropertyInfo() _
                With {.Name = "ProductDiscountId", _
                .ColumnName = "PRODUCT_DISCOUNT_ID", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Discount", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 12 _
                }
            oSchema.Add(pProductDiscountId)

            ' The finished schema is registered only here, so properties added to oSchema after
            ' this line would still be part of it.
            Me.Schemas.Add(oSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared helper that returns property descriptors for the item's API type without needing
        ''' an instance.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Starts from the type that GetAPITypeForInterface returns for ProductDiscountDetail,
            ' the same lookup InitializeClass uses.
            Dim apiType As Type = GetAPITypeForInterface(GetType(ProductDiscountDetail))
            ' Looks for a public static method named PropertyDescriptors. FlattenHierarchy means
            ' one inherited from a base class is found too.
            Dim method As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Public Or (System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)))
            If (method Is Nothing) Then
                ' When no such method exists, it falls back to the standard TypeDescriptor view of
                ' the API type's properties.
                Return TypeDescriptor.GetProperties(apiType)
            End If
            ' The method is invoked with no target and no arguments, so it must be static and
            ' parameterless, and it must return a PropertyDescriptorCollection for the cast to
            ' succeed.
            Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class

End Namespace
