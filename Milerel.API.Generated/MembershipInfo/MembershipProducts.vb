' Provides a typed collection of membership product records mapped to the MBR_PRODUCT table, built
' on BusinessObjectCollection. InitializeClass records the collection and item types, and
' InitializeSchema builds a schema describing the columns, their limits, their lookups and
' ProductId as the key, then adds it to Schemas. Fill(ProductId) rewrites the shared Filter and
' reloads, while Find and FindAll search the result of Expand and cast each element to
' MembershipProduct. Item, Add and Remove wrap base members with typed casts, and
' PropertyDescriptors exposes the item type's descriptors for data binding without needing an
' instance.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports System.Reflection
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace MembershipInfo

    ''' <summary>
    ''' Bindable and ListBindable mark the class and its list for data binding, and Description
    ''' supplies the name shown for it in design-time tools.
    ''' </summary>
    <Serializable()> _
    <Description ("MembershipProducts")> _
    <Bindable (True)> _
    <ListBindable (True)> _
    Public Class MembershipProducts
        Inherits BusinessObjectCollection

#Region "Logging"
        ''' <summary>
        ''' One logger shared by every instance of the class; the methods below that log write
        ''' debug-level entry or execution messages to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger() 
#End Region
        
#Region " Start C3 Region: Constants"


#End Region

#Region " Start C3 Region: Constructors"
        ''' <summary>
        ''' Parameterless constructor; all setup is left to the base constructor.
        ''' </summary>
        Public Sub New()
            'Set the business context for the object 
            MyBase.New()

        End Sub 'New

        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base constructor
        ''' without checking them here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            'Set the business context for the object 
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub 'New

        ''' <summary>
        ''' Attaches the collection to a parent business object under the given name, both handled
        ''' by the base constructor.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)

        End Sub 'New

        ''' <summary>
        ''' Serialization constructor that hands the SerializationInfo and StreamingContext to the
        ''' base; it matches the signature the .NET formatter calls when deserializing a type that
        ''' implements ISerializable.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub 'New

#End Region

#Region " Start C3 Region: Methods"

        '***************************************************************************************************************************************************
        'Public overridable Sub InitializeClass()
        '***************************************************************************************************************************************************

        Protected Overloads Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()") 

            'define the default object name
            If Me.Name.Length = 0 Then Me.Name = "MembershipProducts"
            ' Tags the collection with the MembershipInfo value from NamespaceEnum.
            Me.MilerelNamespace = NamespaceEnum.MembershipInfo

            ' _List and _Item hold the declared collection and item types, while _ListType and
            ' _ItemType hold what App.GetAPITypeForInterface resolves for them. InitializeSchema
            ' falls back to _List.FullName for the schema name, so _List must be set before it
            ' runs without a name.
            _List = GetType(MembershipProducts)
            _ListType = App.GetAPITypeForInterface(_List)
            ' The same GetAPITypeForInterface call on MembershipProduct is repeated in the shared
            ' PropertyDescriptors function, which cannot read this instance field.
            _Item = GetType(MembershipProduct)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()") 

        End Sub 'InitializeClass

        '***************************************************************************************************************************************************
        'Public overridable Sub Find(ByVal Match As predicate(of MembershipProduct) as MembershipProduct
        '***************************************************************************************************************************************************
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipProduct
            Get
                ' Indexes outside 0 to Count - 1 return Nothing instead of throwing; for example,
                ' with three items, index 3 or -1 yields Nothing. Both comparisons run because And
                ' does not short-circuit. Shadows hides the base indexer so callers get a
                ' MembershipProduct without casting, but code holding the collection as its base
                ' type still reaches the base indexer.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' DirectCast requires the stored element to be a MembershipProduct or derived
                    ' from it; otherwise it throws InvalidCastException.
                    Return DirectCast(MyBase.Item(nIndex), MembershipProduct)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns the first element of the expanded collection that satisfies Match, or Nothing
        ''' when none does or the collection is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of MembershipProduct)) As MembershipProduct
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipProduct))") 

            ' Checked before Expand, so a missing predicate fails at once without expanding the
            ' collection.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Searches the collection returned by Expand rather than Me itself, so the result
            ' depends on what the base Expand produces.
            Dim arr As MembershipProducts = Me.Expand()
            ' Select and Where are lazy, so FirstOrDefault stops casting and testing at the first
            ' match; each element visited must convert to MembershipProduct or CType throws.
            Return arr.Select(Function(obj As BusinessObject) CType(obj, MembershipProduct)).Where(Function(obj As MembershipProduct) Match(obj)).FirstOrDefault()
        End Function

        '***************************************************************************************************************************************************
        'Public overridable Sub FindAll(ByVal Match As predicate(of Item) as List(of MembershipProduct)
        '***************************************************************************************************************************************************
        Public Overloads Function FindAll(ByVal Match As Predicate(Of MembershipProduct)) As List(Of MembershipProduct)
            ' Collects the elements of the expanded collection that satisfy Match into a new List,
            ' which is empty rather than Nothing when nothing matches.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipProduct))") 

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim arr As MembershipProducts = Me.Expand()
            ' Unlike Find, ToList walks the whole sequence, so every element is cast and tested.
            ' Adding to or removing from the returned list leaves the collection unchanged, though
            ' its elements are the same objects.
            Return arr.Select(Function(obj As BusinessObject) CType(obj, MembershipProduct)).Where(Function(obj As MembershipProduct) Match(obj)).ToList()
        End Function

        '***************************************************************************************************************************************************
        'Public overridable Sub Expand() as MembershipProducts
        '***************************************************************************************************************************************************
        Public Overloads Function Expand() As MembershipProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand()") 

            ' Narrows the base Expand result to MembershipProducts; CType throws if the base
            ' returns a different collection type.
            Return CType(MyBase.Expand(), MembershipInfo.MembershipProducts)
        End Function 'Expand

        '***************************************************************************************************************************************************
        'Public overridable Sub Expand(ByVal newFilter As Filter) As MembershipProducts
        '***************************************************************************************************************************************************
        Public Overloads Function Expand(ByVal newFilter As Filter) As MembershipProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)") 

            ' Same typed wrapper as the parameterless Expand, passing newFilter through to the
            ' base unchanged.
            Return CType(MyBase.Expand(newFilter), MembershipInfo.MembershipProducts)
        End Function 'Expand

        '***************************************************************************************************************************************************
        'Public Overridable Sub Expand(ByVal newFilter As Filter, ByVal append as Boolean) As MembershipProducts
        '***************************************************************************************************************************************************
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)") 

            ' Passes both newFilter and append to the base unchanged; how append is applied is
            ' decided there, and the result is narrowed as in the other overloads.
            Return CType(MyBase.Expand(newFilter, append), MembershipInfo.MembershipProducts)
        End Function 'Expand

        '************************************************************************************************
        'Public Overridable Sub Fill(ByVal ProductId As long)
        '************************************************************************************************
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            ' Loads the collection for one product id by replacing the shared Filter contents with
            ' a single ProductId criterion.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)") 

            'Clear the filter parameter list
            Me.Filter.Reset()

            ' Reset must come first; without it, criteria left in Filter by an earlier call would
            ' combine with ProductId. This method leaves the criterion in Filter afterwards, so a
            ' later parameterless Fill sees it too.
            Me.Filter.Add("ProductId", ProductId)
            ' The parameterless Fill does the loading, using Filter as prepared above.
            Me.Fill()

        End Sub 'Fill

        '************************************************************************************************
        'Public Overridable Function Add(ByVal Item As MembershipInfo.MembershipProduct) As Integer
        '************************************************************************************************
        Public Overridable Overloads Function Add(ByVal Item As MembershipInfo.MembershipProduct) As Integer
            ' Adds a typed item through the BusinessObject overload and returns the index it is
            ' taken to occupy.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipProduct)") 

            ' The cast to BusinessObject selects the base-type Add overload, since this method's
            ' MembershipProduct parameter no longer matches, which keeps the call from recursing
            ' into itself.
            Me.Add(CType(Item, BusinessObject))
            ' The index is computed as Count - 1, which assumes the item was appended at the end;
            ' for example, adding to a collection of four gives Count 5 and a returned index of 4.
            Add = Me.Count - 1

        End Function 'Add

        '************************************************************************************************
        'Public Overridable Function Add() As MembershipInfo.MembershipProduct
        '************************************************************************************************
        Public Overridable Overloads Function Add() As MembershipInfo.MembershipProduct
            _logger.Debug(Me.BusinessContext, "Executing Add()") 

            ' The base Add creates the new element, and the cast returns it as a
            ' MembershipProduct; CType throws if the base created another type.
            Add = CType(MyBase.Add(), MembershipInfo.MembershipProduct)

        End Function 'Add

        '************************************************************************************************
        'Public Overridable Sub Remove(ByVal Item As MembershipInfo.MembershipProduct) 
        '************************************************************************************************
        Public Overridable Overloads Sub Remove(ByVal Item As MembershipInfo.MembershipProduct)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipProduct)") 
            ' Widens the item to BusinessObject so the base Remove handles it.
            MyBase.Remove(CType(Item, BusinessObject))

        End Sub 'Remove    

#End Region


        ''' <summary>
        ''' Builds the schema that maps this collection's properties to MBR_PRODUCT columns and
        ''' registers it in Schemas. Each optional argument replaces its default only when it is
        ''' non-empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema") 

            Dim schema As New Milerel.API.Core.Schema
            ' An empty or Nothing strFullName falls back to _List.FullName, so InitializeClass
            ' must already have set _List.
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            ' Same empty-or-Nothing fallback, here for the caption of a single item.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Membership Product"
            End If

            schema.TableName = "MBR_PRODUCT"
                            
            schema.UsePrimarySearchGroup = True

            ' Marks the source as a table rather than another kind of database object.
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' One variable per property-info type is declared once and reassigned with New before
            ' each With block, so each schema.Add receives its own object; reusing an instance
            ' without New would add the same object again with its earlier settings overwritten.
            Dim newProp As StringValuePropertyInfo
            Dim newDateProp As DateValuePropertyInfo
            Dim newIntegerProp As IntegerValuePropertyInfo
            Dim newLongProp As LongValuePropertyInfo
            Dim newBooleanProp As BooleanValuePropertyInfo

            ' AddedBy is required and limited to 20 characters; ChangedBy below has the same limit
            ' and type reference but is not required.
            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(newProp)

            ' The audit date columns set no length or range limits, only the datetime type
            ' reference.
            newDateProp = New DateValuePropertyInfo
            With newDateProp
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(newDateProp)

            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(newProp)

            newDateProp = New DateValuePropertyInfo
            With newDateProp
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(newDateProp)

            ' Integer column limited to -999,999,999 through 999,999,999, which fits inside Int32,
            ' with a default of 0.
            newIntegerProp = New IntegerValuePropertyInfo
            With newIntegerProp
                .Name = "DrataTixMembershipNumber"
                .ColumnName = "USR_Y_MEMBERSHIP_NUMBER"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Membership Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            schema.Add(newIntegerProp)

            ' ConcurrencyId accepts 0 through 999,999,999,999; that upper bound exceeds Int32's
            ' 2,147,483,647, which is why this column uses Int64.
            newLongProp = New LongValuePropertyInfo
            With newLongProp
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(newLongProp)

            ' Description is required and holds up to 500 characters; MinLength 0 sets no lower
            ' bound on its length.
            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            schema.Add(newProp)

            ' IncludeInCountFlag defaults to False, while RecalculateRenewalFlag and
            ' RenewAllComponentsFlag below default to True; all three share the YES_NO type
            ' reference.
            newBooleanProp = New BooleanValuePropertyInfo
            With newBooleanProp
                .Name = "IncludeInCountFlag"
                .ColumnName = "INCLUDE_IN_COUNT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include In Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(newBooleanProp)

            ' Level1 to Level3 are required, up to 12 characters, share the MBR_LEVEL type
            ' reference, and are the only properties in this schema marked read-only on update
            ' through IsReadOnly.OnUpdate.
            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "Level1"
                .ColumnName = "LEVEL1"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Level 1"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            schema.Add(newProp)

            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "Level2"
                .ColumnName = "LEVEL2"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Level 2"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            schema.Add(newProp)

            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "Level3"
                .ColumnName = "LEVEL3"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Level 3"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            schema.Add(newProp)

            newProp = New StringValuePropertyInfo
            With newProp
                ' Stores a URL of at most 100 characters and is optional.
                .Name = "OnlineContentURL"
                .ColumnName = "ONLINE_CONTENT_URL"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Online Content URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100
            End With
            schema.Add(newProp)

            ' OrganizationId and OrganizationUnitId are both required, up to 8 characters, and
            ' share the ORG type reference.
            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            schema.Add(newProp)

            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            schema.Add(newProp)

            newLongProp = New LongValuePropertyInfo
            With newLongProp
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                ' ProductId is the only property in this schema given a key position;
                ' Fill(ProductId) filters on this same property name.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(newLongProp)

            newBooleanProp = New BooleanValuePropertyInfo
            With newBooleanProp
                .Name = "RecalculateRenewalFlag"
                .ColumnName = "RECALCULATE_RENEWAL_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Recalculate Renewal"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With
            schema.Add(newBooleanProp)

            newBooleanProp = New BooleanValuePropertyInfo
            With newBooleanProp
                .Name = "RenewAllComponentsFlag"
                .ColumnName = "RENEW_ALL_COMPONENTS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Renew Components"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With
            schema.Add(newBooleanProp)

            newProp = New StringValuePropertyInfo
            With newProp
                .Name = "SubgroupMasterCustomer"
                .ColumnName = "SUBGROUP_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub-Group ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The maximum length is not fixed: it is read from the cached application
                ' parameter CUSTOMER_ID_LENGTH under CUS, with a new BusinessContext, each time
                ' this schema is built; CInt throws if the stored value cannot convert to an
                ' integer.
                .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            schema.Add(newProp)

            ' Integer column limited to -999 through 999 with a default of 0.
            newIntegerProp = New IntegerValuePropertyInfo
            With newIntegerProp
                .Name = "SubgroupSubCustomer"
                .ColumnName = "SUBGROUP_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999
                .MaxValue = 999
            End With
            schema.Add(newIntegerProp)

            Dim newCodeProp As CodePropertyInfo
            ' Code properties take their values from a lookup; the two CodeParameter entries added
            ' after each AppCodeLookup property pass the MBR subsystem and that property's code
            ' type to the lookup.
            newCodeProp = New CodePropertyInfo With {
                    .LookupType = LookupEnums.LookupConfigType.AppCodeLookup,
                    .LookupName = "AppCodeLookup",
                    .Name = "AssociateClassCode",
                    .ColumnName = "ASSOCIATE_CLASS_CODE",
                    .Type = GetType(System.String),
                    .PropertyType = PropertyTypeEnum.Code,
                    .Caption = "Associate Class",
                    .IsValueType = True,
                    .Unicode = False,
                    .TypeRef = "CODE_CODE",
                    .AccessModifier = AccessModifiers.Public
                    }
            newCodeProp.Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
            newCodeProp.Parameters.Add(New CodeParameter("Type", "ASSOCIATE_CLASS", False))
            schema.Add(newCodeProp)

            ' DefaultEndMask and DefaultStartMask follow the same AppCodeLookup pattern, differing
            ' only in the code type passed as the Type parameter.
            newCodeProp = New CodePropertyInfo With {
                    .LookupType = LookupEnums.LookupConfigType.AppCodeLookup,
                    .LookupName = "AppCodeLookup",
                    .Name = "DefaultEndMask",
                    .ColumnName = "DEFAULT_END_MASK",
                    .Type = GetType(System.String),
                    .PropertyType = PropertyTypeEnum.Code,
                    .Caption = "End Mask",
                    .IsValueType = True,
                    .Unicode = False,
                    .TypeRef = "CODE_CODE",
                    .AccessModifier = AccessModifiers.Public
                    }
            newCodeProp.Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
            newCodeProp.Parameters.Add(New CodeParameter("Type", "DEF_END_MASK", False))
            schema.Add(newCodeProp)

            newCodeProp = New CodePropertyInfo With {
                    .LookupType = LookupEnums.LookupConfigType.AppCodeLookup,
                    .LookupName = "AppCodeLookup",
                    .Name = "DefaultStartMask",
                    .ColumnName = "DEFAULT_START_MASK",
                    .Type = GetType(System.String),
                    .PropertyType = PropertyTypeEnum.Code,
                    .Caption = "Start Mask",
                    .IsValueType = True,
                    .Unicode = False,
                    .TypeRef = "CODE_CODE",
                    .AccessModifier = AccessModifiers.Public
                      }
            newCodeProp.Parameters.Add(New CodeParameter("SubSystem", "MBR", False))
            newCodeProp.Parameters.Add(New CodeParameter("Type", "DEF_START_MASK", False))
            schema.Add(newCodeProp)

            ' MemberGroup uses the MemberGroupLookUp lookup type instead of AppCodeLookup and is
            ' added with no parameters.
            newCodeProp = New CodePropertyInfo With {
                .LookupType = LookupEnums.LookupConfigType.MemberGroupLookUp,
                .LookupName = "MemberGroupLookUp",
                .Name = "MemberGroup",
                .ColumnName = "MEMBER_GROUP",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Member Group",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
                }
            schema.Add(newCodeProp)


            ' Registers the finished schema on this collection; until this call the schema is only
            ' a local object.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema") 

        End Sub

        ''' <summary>
        ''' Returns the property descriptors of the item type without needing an instance, for
        ''' binding tools that inspect the list's columns.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves MembershipProduct through the same App.GetAPITypeForInterface call that
            ' InitializeClass uses for _ItemType.
            Dim classType As Type = App.GetAPITypeForInterface(GetType(MembershipInfo.MembershipProduct))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors declared
            ' on a base class of the resolved type, not only on the type itself.
            Dim method As MethodInfo = classType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

            ' When no such method exists, the standard TypeDescriptor properties of the resolved
            ' type are returned instead.
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(classType)
            Else
                ' Invoked as a static call with no arguments, and the result is cast to
                ' PropertyDescriptorCollection; CType throws if another type comes back.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function



    End Class 'MembershipProducts

End Namespace
