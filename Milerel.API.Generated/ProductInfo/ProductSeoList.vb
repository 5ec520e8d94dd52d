' Exposes the PRODUCT_SEO table as a typed, bindable collection of ProductSeo items built on
' BusinessObjectCollection. InitializeClass records the list and item types and resolves their
' concrete runtime types through App. InitializeSchema describes the table's columns, key,
' defaults and limits as one Schema added to Schemas. The other members mostly wrap base methods,
' logging each call and casting results to ProductSeo or ProductSeoList. Fill(ProductId) narrows
' loading to one product by rewriting Filter before the base Fill runs. When no strFullName is
' passed, InitializeSchema reads _List, so it depends on InitializeClass having set _List first.
Imports Milerel.API.Core

Namespace ProductInfo
    <Serializable()>
    <System.ComponentModel.Description("ProductSeoList")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class ProductSeoList
        Inherits BusinessObjectCollection
#Region "Class level variables"
        ''' <summary>
        ''' One shared logger serves every instance of this list; it traces entry into and exit from
        ''' the initialization and wrapper methods.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
#End Region
#Region "Constructors"
        '''<exclude/>'''
        Public Sub New()
            MyBase.New()
        End Sub

        '''<exclude/>'''
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            ' Passes user, organization and organization-unit identifiers straight to the base;
            ' this class keeps no copy of them.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        '''<exclude/>'''
        Public Sub New(Name As String, ParentObject As BusinessObject)
            ' Creates the list as a named child of ParentObject; the given name is kept because
            ' InitializeClass only assigns a name when Name is empty.
            MyBase.New(Name, ParentObject)
        End Sub

        '''<exclude/>'''
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization constructor; all restoring of state is left to the base.
            MyBase.New(info, context)
        End Sub
#End Region 'Constructors
#Region "Class procedures"
        '''<exclude/>'''
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name supplied through the Name/ParentObject
            ' constructor survives initialization.
            If Me.Name.Length = 0 Then Me.Name = "ProductSeoList"
            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.ProductInfo
            _List = GetType(ProductSeoList)
            ' _List stays the declared type, and _ListType holds whatever concrete type App maps
            ' it to; InitializeSchema later uses _List.FullName.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductSeo)
            ' The item type is resolved the same way, so the base can create items of the mapped
            ' concrete type rather than the declared ProductSeo type.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region 'Class procedures
#Region "Properties and methods"
        '''<exclude/>'''
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As ProductSeo
            Get
                ' An out-of-range index yields Nothing instead of an exception: with Count = 3,
                ' indexes 0 to 2 return items, while -1 and 3 return Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ProductSeo)
                End If
                Return Nothing
            End Get
        End Property

        '''<exclude/>'''
        Public Shadows Function Find(Match As Predicate(Of ProductSeo)) As ProductSeo
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductSeo))")
            ' A missing predicate is rejected before any expansion work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the list that Expand returns rather than over Me directly, so
            ' it sees whatever items the base expansion supplies.
            Dim l As ProductSeoList = Me.Expand()
            ' Items are tested in list order, and FirstOrDefault returns the first match or
            ' Nothing when none matches.
            Return (From obj In l Select DirectCast(obj, ProductSeo)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        '''<exclude/>'''
        Public Shadows Function FindAll(Match As Predicate(Of ProductSeo)) As List(Of ProductSeo)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductSeo))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim l As ProductSeoList = Me.Expand()
            ' Returns a new List holding every match in order, so an empty List rather than
            ' Nothing signals that nothing matched.
            Return (From obj In l Select DirectCast(obj, ProductSeo)).Where(Function(obj) Match(obj)).ToList()
        End Function

        '''<exclude/>'''
        Public Shadows Function Expand() As ProductSeoList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Each Expand overload is declared Shadows, so a caller holding a
            ' BusinessObjectCollection reference reaches the base version, not this typed one; the
            ' cast only narrows the base result.
            Return DirectCast(MyBase.Expand(), ProductSeoList)
        End Function

        '''<exclude/>'''
        Public Shadows Function Expand(newFilter As Filter) As ProductSeoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ProductSeoList)
        End Function

        '''<exclude/>'''
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ProductSeoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through unchanged; how it combines the new filter with
            ' existing items is decided by the base.
            Return DirectCast(MyBase.Expand(newFilter, append), ProductSeoList)
        End Function

        '''<include file="..\API_Extended\Xml\ProductInfo.ProductSeoList.xml" path="docs/method[@method_name=""Fill""]/**/*"/>
        Public Overridable Overloads Sub Fill(ProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")

            ' Reset runs before the criterion is added, so a filter left over from an earlier Fill
            ' is not combined with this product id.
            Me.Filter.Reset()
            ' The id is stored as text under the property name "ProductId", which matches the Name
            ' of the key property in InitializeSchema.
            Me.Filter.Add("ProductId", CStr(ProductId))
            ' The parameterless base Fill does the loading using the Filter just prepared.
            Fill()
        End Sub

        '''<include file="..\API_Extended\Xml\ProductInfo.ProductSeoList.xml" path="docs/method[@method_name=""Add""]/methodoverload[@methodoverload_name=""Add(ByVal Item as ProductInfo.ProductSeo)""]/*"/>
        Public Overridable Overloads Function Add(Item As ProductSeo) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductSeo)")
            ' The base Add receives the item, and the returned value is computed separately from
            ' Count.
            MyBase.Add(Item)
            ' Count - 1 is the new item's index when the base appends at the end; for example,
            ' adding to a list of 2 items gives Count 3 and returns 2.
            Return Me.Count - 1
        End Function

        '''<exclude/>'''
        Public Overridable Overloads Function Add() As ProductSeo
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates and adds the new item itself, and the result is cast to ProductSeo
            ' for the caller.
            Return DirectCast(MyBase.Add(), ProductSeo)
        End Function

        '''<include file="..\API_Extended\Xml\ProductInfo.ProductSeoList.xml" path="docs/method[@method_name=""Remove""]/methodoverload[@methodoverload_name=""Remove(ByVal Item as ProductInfo.ProductSeo)""]/*"/>
        Public Overridable Overloads Sub Remove(Item As ProductSeo)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductSeo)")
            MyBase.Remove(Item)
        End Sub
#End Region 'Properties and methods
#Region "Schema"
        '''<exclude/>'''
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim s As New Schema()

            ' A non-empty strFullName overrides the schema name; otherwise the name comes from the
            ' declared list type's full name.
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                ' The item caption likewise falls back to a fixed label when strItemCaption is
                ' empty or Nothing.
                s.ItemCaption = "Product Seo"
            End If
            ' All properties below map to columns of this one table, and the schema is marked as
            ' describing a table rather than another database object type.
            s.TableName = "PRODUCT_SEO"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' ProductId is the only property given a KeyPosition, so the product id alone forms
            ' the key, allowing at most one SEO row per product; accepted values run from 0 to
            ' 999999999999.
            Dim ProductId As New LongValuePropertyInfo() With {
                .Name = "ProductId",
                .ColumnName = "PRODUCT_ID",
                .Type = GetType(Long),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Product Id",
                .IsValueType = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "NUMERIC_ID",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = 0,
                .MaxValue = 999999999999
            }
            s.Add(ProductId)
            ' The varchar content columns allow lengths from 0 up to 999999999, so in practice
            ' this schema places no length limit on them.
            Dim PageUrlMask As New StringValuePropertyInfo() With {
                .Name = "PageUrlMask",
                .ColumnName = "PAGE_URL_MASK",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Page Url Mask",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 999999999
            }
            s.Add(PageUrlMask)
            Dim TitleContent As New StringValuePropertyInfo() With {
                .Name = "TitleContent",
                .ColumnName = "TITLE_CONTENT",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Title Content",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 999999999
            }
            s.Add(TitleContent)
            Dim DescriptionContent As New StringValuePropertyInfo() With {
                .Name = "DescriptionContent",
                .ColumnName = "DESCRIPTION_CONTENT",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Description Content",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 999999999
            }
            s.Add(DescriptionContent)
            Dim KeywordsContent As New StringValuePropertyInfo() With {
                .Name = "KeywordsContent",
                .ColumnName = "KEYWORDS_CONTENT",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Keywords Content",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 999999999
            }
            s.Add(KeywordsContent)
            Dim TwitterUsername As New StringValuePropertyInfo() With {
                .Name = "TwitterUsername",
                .ColumnName = "TWITTER_USERNAME",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Twitter Username",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 999999999
            }
            s.Add(TwitterUsername)
            ' AddedBy and ChangedBy hold user ids of at most 20 characters in proper case; only
            ' AddedBy gets a default, the literal text user_name.
            Dim AddedBy As New StringValuePropertyInfo() With {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Added By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .DefaultValue = "user_name",
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
            }
            s.Add(AddedBy)
            ' The default is evaluated once, when the schema is built, and truncated to midnight
            ' by .Date; a schema built at 15:40 on a given server day defaults AddedOn to 00:00 of
            ' that day.
            Dim AddedOn As New DateValuePropertyInfo() With {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType(Date),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Added On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .DefaultValue = [Global].App.ServerDateTime.Date
            }
            s.Add(AddedOn)
            Dim ChangedBy As New StringValuePropertyInfo() With {
                .Name = "ChangedBy",
                .ColumnName = "MODOPER",
                .Type = GetType(String),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Changed By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
            }
            s.Add(ChangedBy)
            ' ChangedOn, unlike AddedOn, has no default value.
            Dim ChangedOn As New DateValuePropertyInfo() With {
                .Name = "ChangedOn",
                .ColumnName = "MODDATE",
                .Type = GetType(Date),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Changed On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            }
            s.Add(ChangedOn)
            ' ConcurrencyId starts at 0 and is limited to 0 through 999999999, a narrower range
            ' than ProductId's.
            Dim ConcurrencyId As New LongValuePropertyInfo() With {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType(Long),
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Concurrency Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 999999999
            }
            s.Add(ConcurrencyId)
            ' The finished schema is appended to Schemas, which holds the table layout used by the
            ' collection.
            Me.Schemas.Add(s)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region  'Schema
#Region "Shared methods"
        '''<exclude/>'''
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Works from the concrete item type that App maps ProductSeo to, so descriptors
            ' reflect that runtime type.
            Dim boType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductSeo))
            ' FlattenHierarchy lets the lookup find a public shared PropertyDescriptors method
            ' declared on a base class of the item type, not only on the type itself.
            Dim mi As System.Reflection.MethodInfo = boType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy))
            If mi Is Nothing Then
                ' With no such method, the standard component-model descriptors for the item type
                ' are returned instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(boType)
            End If
            ' The method is invoked with no target and no arguments, so it must be a parameterless
            ' shared function returning a PropertyDescriptorCollection.
            Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
#End Region  'Shared methods
    End Class 'ProductSeoList
End Namespace
