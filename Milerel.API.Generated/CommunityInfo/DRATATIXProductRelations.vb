Imports Milerel.API.Core
Imports Milerel.Logging
Imports MilerelEnumerations = TIMSS.Enumerations

Namespace CommunityInfo

    '''<summary>
    '''This is a generated class that provides access to 
    ''' custom business logic to a parent collection class.
    '''</summary>
    <Serializable(), System.ComponentModel.Description("DRATATIXProductRelations"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class DRATATIXProductRelations
        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances of this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Creates a collection 
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates a collection 
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a collection 
        ''' </summary>
        Public Sub New(ByVal Name As System.String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Creates a collection for serialization purpose; not to be used otherwise
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The serialization constructor hands the stored state to the base class.
            MyBase.new(info, context)
        End Sub

        ''' <summary>
        ''' InitializeClass method to assign property values default values for the class
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            'PropertyValue for Name property
            If Me.Name.Length = 0 Then
                Me.Name = "DRATATIXProductRelations"
            End If
            'PropertyValue for Namespace property
            Me.MilerelNamespace = MilerelEnumerations.NamespaceEnum.CommunityInfo
            ' The declared list and item types are stored next to the types GetAPITypeForInterface
            ' returns for them. PropertyDescriptors uses the same lookup for the item type.
            _List = GetType(DRATATIXProductRelations)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(DRATATIXProductRelation)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        '''<summary>
        ''' Gets a reference to an instance of type <see cref = "DRATATIXProductRelation"/> in the current collection referenced by index.
        '''This property provides type-safe access to an collection.
        '''</summary>
        '''<param name="index">An <see cref = "Int32"/> value used to reference a specific item in the collection.</param>
        '''<value>Returns 'Nothing' (C#: 'null') if the element is not found in the collection.</value>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Int32) As DRATATIXProductRelation
            Get
                'Condition check for valid range
                If ((nIndex >= 0) And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex), DRATATIXProductRelation)
                End If
                Return Nothing
            End Get
        End Property

        '''<summary>
        ''' Gets a reference to an instance of type <see cref = "DRATATIXProductRelation"/> in the current collection if it is found.
        '''This method provides type-safe access to an collection.
        '''</summary>
        ''' <param name="Match">A reference to an expresion method/function of type <see cref="System.Predicate(Of DRATATIXProductRelation)"/>This parameter is required.</param>
        ''' <value>Returns 'Nothing' (C#: 'null') if the element is not found in the collection.</value>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of DRATATIXProductRelation)) As DRATATIXProductRelation
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXProductRelation))")
            If Match Is Nothing Then
                ' The null check comes before Expand, so a missing predicate does not trigger a
                ' load.
                Throw New ArgumentNullException("Match")
            End If
            ' Expand() runs the current filter again before the search, so the match is taken from
            ' the list as Expand returns it, not as it was held beforehand. Match is called item
            ' by item only until the first hit, and Nothing comes back when no item matches.
            Return Me.Expand().Select(Function(obj) CType(obj, DRATATIXProductRelation)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        '''<summary>
        ''' Creates a collection of type <see cref = "DRATATIXProductRelation"/> that contains all instances of type <see cref = "DRATATIXProductRelation"/> in the current collection.
        '''This method provides type-safe access to a collection.
        '''</summary>
        ''' <param name="Match">A reference to an expresion method/function of type <see cref="System.Predicate(Of DRATATIXProductRelation)"/>This parameter is required.</param>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of DRATATIXProductRelation)) As System.Collections.Generic.List(Of DRATATIXProductRelation)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXProductRelation))")
            If Match Is Nothing Then
                ' As in Find, a missing predicate is rejected before any load.
                Throw New ArgumentNullException("Match")
            End If
            ' This also runs Expand() first, and Match is called for every item. No match gives an
            ' empty new List, never Nothing.
            Return Me.Expand().Select(Function(obj) CType(obj, DRATATIXProductRelation)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Executes filter and populates the collection based on the filter
        ''' </summary>
        ''' <filterproperty></filterproperty>
        Public Overloads Function Expand() As DRATATIXProductRelations
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), DRATATIXProductRelations)
        End Function

        ''' <summary>
        ''' Sets the current filter and populates the collection based on the filter
        ''' </summary>
        ''' <param name="newFilter">The filter to be used</param>
        Public Overloads Function Expand(ByVal newFilter As Filter) As DRATATIXProductRelations
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), DRATATIXProductRelations)
        End Function

        ''' <summary>
        ''' Sets the current filter and populates the collection based on the filter. The option to append the data to the current list is also available.
        ''' </summary>
        ''' <param name="newFilter">The filter to be used</param>
        ''' <param name="append">Appends the collection to the current list if true, replaces the list otherwise.</param>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXProductRelations
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), DRATATIXProductRelations)
        End Function

        ''' <summary>
        ''' Fillls the current list based on primary keys
        ''' </summary>
        ''' <param name="ProductId">Parameter of type Int64</param>
        ''' <param name="RelatedProductId">Parameter of type Int64</param>
        ''' <MasterProperty>True</MasterProperty>
        Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal RelatedProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal RelatedProductId As Long)")
            ' The filter is reset first so conditions from earlier calls do not narrow the two-key
            ' lookup. Without it, a leftover condition could make Fill return no rows.
            Me.Filter.Reset()
            ' The keys are added as text, e.g. 42 becomes "42". Both keys are always set, so only
            ' rows matching the pair are loaded.
            Me.Filter.Add("ProductId", CStr(ProductId))
            Me.Filter.Add("RelatedProductId", CStr(RelatedProductId))
            Fill()
        End Sub

        ''' <summary>
        ''' Adds an item of type DRATATIXProductRelation to the list.
        ''' </summary>
        ''' <param name="Item">Item to add.</param>
        Public Overridable Overloads Function Add(ByVal Item As DRATATIXProductRelation) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXProductRelation)")
            MyBase.Add(Item)

            ' Return the index of the item that was added
            ' to the collection.
            Return MyBase.Count() - 1
        End Function

        ''' <summary>
        ''' Adds an item of type DRATATIXProductRelation to the list.
        ''' </summary>
        Public Overridable Overloads Function Add() As DRATATIXProductRelation
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), DRATATIXProductRelation)
        End Function

        ''' <summary>
        ''' Removes an item of type DRATATIXProductRelation to the list.
        ''' </summary>
        ''' <param name="Item">Item to remove.</param>
        Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXProductRelation)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXProductRelation)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' InitializeSchema method to describe names, captions, and properties of the Schema that
        ''' the class represents. The application can override the default caption through localization
        ''' module at runtime
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            'Initialize the codemaster schema if present for the class
            Dim oSchema As New Schema
            ' Both Nothing and an empty string fall back to the list type's full name.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' _List is assigned only in InitializeClass, so it must be set before the schema
                ' is built whenever no full name is passed.
                oSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                ' An empty or missing caption falls back to this fixed caption.
                oSchema.ItemCaption = "DRATATIX Product Relation"
            End If

            oSchema.TableName = "USR_VW_Y_PRODUCT_RELATION"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Unknown

            ' Creates a new property info
            Dim propinfoProductId As New LongValuePropertyInfo
            With propinfoProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                ' KeyPosition 1 and 2 make ProductId and RelatedProductId the composite key, in
                ' the same order as the parameters of Fill.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinValue = 0
                ' Both ids are limited to 0 through 999,999,999,999, twelve digits, well inside
                ' the range of Long, so negative ids fall outside the limits.
                .MaxValue = 999999999999
            End With
            oSchema.Add(propinfoProductId)

            ' Creates a new property info
            Dim propinfoRelatedProductId As New LongValuePropertyInfo
            With propinfoRelatedProductId
                .Name = "RelatedProductId"
                .ColumnName = "RELATED_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Related Product Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(propinfoRelatedProductId)

            ' Creates a new property info
            Dim propinfoShortName As New StringValuePropertyInfo
            With propinfoShortName
                .Name = "ShortName"
                .ColumnName = "SHORT_NAME"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Short Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinLength = 0
                ' The short name allows up to 500 characters against 24 for the code columns.
                .MaxLength = 500
            End With
            oSchema.Add(propinfoShortName)

            ' Creates a new property info
            Dim propinfoDRATATIXBranch As New StringValuePropertyInfo
            With propinfoDRATATIXBranch
                .Name = "DRATATIXBranch"
                ' The property name and the column name differ here, so renaming the property does
                ' not change which column is read.
                .ColumnName = "USR_BRANCH"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Branch"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                ' Code columns of type CODE_CODE carry an uppercase capitalization rule;
                ' ProductCode and ParentProduct do not.
                .Capitalization = MilerelEnumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(propinfoDRATATIXBranch)

            ' Creates a new property info
            Dim propinfoProductCode As New StringValuePropertyInfo
            With propinfoProductCode
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(propinfoProductCode)

            ' Creates a new property info
            Dim propinfoParentProduct As New StringValuePropertyInfo
            With propinfoParentProduct
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(propinfoParentProduct)

            ' Creates a new property info
            Dim propinfoRelationTypeCode As New StringValuePropertyInfo
            With propinfoRelationTypeCode
                .Name = "RelationTypeCode"
                .ColumnName = "RELATION_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Relation Type Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = MilerelEnumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(propinfoRelationTypeCode)

            ' Creates a new property info
            Dim propinfoProductTypeCode As New StringValuePropertyInfo
            With propinfoProductTypeCode
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Product Type Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = MilerelEnumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(propinfoProductTypeCode)

            ' Creates a new property info
            Dim propinfoText As New StringValuePropertyInfo
            With propinfoText
                .Name = "Text"
                .ColumnName = "TEXT"
                .Type = GetType(String)
                .PropertyType = MilerelEnumerations.PropertyTypeEnum.Value
                .Caption = "Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Text sets no MinLength or MaxLength, unlike every other string property here.
                .TypeRef = "varchar"
                .AccessModifier = MilerelEnumerations.AccessModifiers.Public
            End With
            oSchema.Add(propinfoText)

            ' The schema is registered only after all of its properties have been added.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns a collection of PropertyDescriptors for the current class
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXProductRelation))
            ' FlattenHierarchy lets a public static PropertyDescriptors inherited from a base type
            ' be found. If several public static overloads of that name exist, GetMethod throws
            ' AmbiguousMatchException.
            Dim mi As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            ' With no such static method, the descriptors come from TypeDescriptor for the mapped
            ' type.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
            Else
                ' The method is called as static with no arguments. A version that takes
                ' parameters would make Invoke throw.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
