' A typed collection of ProductQuickPick business objects backed by the PRODUCT_QUICK_PICK table,
' with most members logging a debug line and then handing off to BusinessObjectCollection.
' InitializeClass records the list and item types and the concrete types that
' [Global].App.GetAPITypeForInterface returns for them. InitializeSchema then describes every
' column, the four-part key and the user lookup, using the _List value that InitializeClass set.
' Fill loads rows by resetting the shared Filter, adding the four key values and calling the base
' Fill. Find and FindAll search the result of Expand rather than the items already held.
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations

Namespace ProductInfo
    <Serializable, ComponentModel.Description("ProductQuickPicks"), _
          System.ComponentModel.Bindable(True), _
          System.ComponentModel.ListBindable(True)>  _
    Public Class ProductQuickPicks
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger shared by all instances; the two Initialize methods log without a
        ''' BusinessContext, while every public member passes Me.BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Used when the collection belongs to a parent object; a Name given here survives
        ''' InitializeClass, which only assigns a name when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, needed because the class is marked Serializable; it defers
        ''' entirely to the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

        ''' <summary>
        ''' Fills the type fields the base class reads: _List and _Item are the declared collection
        ''' and item types, and _ListType and _ItemType are whatever
        ''' [Global].App.GetAPITypeForInterface maps them to, which may be a different concrete
        ''' type.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then Name = "ProductQuickPicks"
            MilerelNamespace = Enumerations.NamespaceEnum.ProductInfo
            _List = GetType(ProductQuickPicks)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductQuickPick)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
    
        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes 0 to 2
        ''' return items while -1 or 3 return Nothing, so callers must check the result.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductQuickPick
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), ProductQuickPick)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Search the Collection and return the first matching element
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ProductQuickPick)) As ProductQuickPick
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductQuickPick))")
            ' The null check comes before Expand, so a missing predicate fails without doing any
            ' expansion work.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The predicate runs against the expanded collection, so matches can include items
            ' that were not in this collection before the call.
            Dim expandedCollection As ProductQuickPicks = Expand()
            ' Each element is cast to ProductQuickPick before the predicate sees it;
            ' FirstOrDefault yields Nothing when no element matches.
            Return (From obj In expandedCollection Where Match(CType(obj, ProductQuickPick)) Select CType(obj, ProductQuickPick)).FirstOrDefault
        End Function
         
        ''' <summary>
        ''' Search the Collection and return all matching elements
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ProductQuickPick)) As List(Of ProductQuickPick)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductQuickPick))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim expandedCollection As ProductQuickPicks = Expand()
            ' ToList gives an empty list, not Nothing, when nothing matches, so callers can loop
            ' over the result without a null check.
            Return (From obj In expandedCollection Where Match(CType(obj, ProductQuickPick)) Select CType(obj, ProductQuickPick)).ToList
        End Function
          ''' <summary>
          ''' The Expand overloads hide the base versions only to return the typed collection; the
          ''' base result is converted to ProductQuickPicks on return, and a conversion failure
          ''' would surface as an InvalidCastException.
          ''' </summary>
          Public Shadows Function Expand() As ProductQuickPicks
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductQuickPicks
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Passes both the filter and the append flag through to the base Expand unchanged.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As ProductQuickPicks
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
    
        '''<summary>
        '''Fill method - uses PROCEDURE_NAME="Product_Quick_Pick_Query"
        '''</summary>  
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ProductId As Long, ByVal UserId As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ProductId As Long,ByVal UserId As String)")
             
            ' Reset clears any conditions left by an earlier Fill or by caller code, so each call
            ' queries only the four values given here.
            Me.Filter.Reset()
            ' The four filter names match the four key properties declared in InitializeSchema
            ' (KeyPosition 1 to 4), so a Fill selects rows by the full key.
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("ProductId", ProductId)
            Me.Filter.Add("UserId", UserId)
            ' The parameterless base Fill runs the query using the Filter built above.
            Me.Fill()
        End Sub 

        Public Overridable Shadows Function Add(ByVal Item As ProductQuickPick) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductQuickPick)")
            ' The item is upcast to BusinessObject so the base Add overload is called rather than
            ' this shadowing one.
            MyBase.Add(CType(Item, BusinessObject)) 
            ' Count - 1 is the new item's index when the base appends at the end: adding to a
            ' collection of 2 items returns 2.
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As ProductQuickPick
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add creates the new item; its result is returned as a ProductQuickPick.
            Return MyBase.Add()
        End Function

        Public Overridable Sub Remove(ByVal Item As ProductQuickPick)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductQuickPick)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' The default schema name comes from _List.FullName, so InitializeClass must have set
        ''' _List before this runs; the item caption defaults to "Product Quick Pick".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Product Quick Pick"
            End If

            ' Reads and writes target the PRODUCT_QUICK_PICK table directly, as DatabaseObjectType
            ' below also states.
            objSchema.TableName = "PRODUCT_QUICK_PICK"
            objSchema.UsePrimarySearchGroup = True

            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim objPropStringValue As StringValuePropertyInfo

            ' AddedBy, AddedOn, ChangedBy and ChangedOn map the ADDOPER, ADDDATE, MODOPER and
            ' MODDATE columns; only AddedBy is marked required, and both user-name columns are
            ' limited to 20 characters.
            objPropStringValue = New StringValuePropertyInfo()
            With objPropStringValue
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private  
                .MaxLength = 20
            End With
            objSchema.Add(CType(objPropStringValue, PropertyInfo))

            Dim objPropDateValue As DateValuePropertyInfo

            ' Each property gets a new info object before its With block instead of reusing the
            ' one just added to the schema.
            objPropDateValue = New DateValuePropertyInfo()
            With objPropDateValue
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private  
            End With
            objSchema.Add(CType(objPropDateValue, PropertyInfo))

            objPropStringValue = New StringValuePropertyInfo()
            With objPropStringValue
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private 
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(CType(objPropStringValue, PropertyInfo))

            objPropDateValue = New DateValuePropertyInfo()
            With objPropDateValue
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private  
            End With
            objSchema.Add(CType(objPropDateValue, PropertyInfo))

            Dim objPropLongValue As LongValuePropertyInfo
            ' ConcurrencyId is required, defaults to 0 and is bounded at plus or minus
            ' 999999999999, that is twelve nines.
            objPropLongValue = New LongValuePropertyInfo()
            With objPropLongValue
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private 
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(CType(objPropLongValue, PropertyInfo))


            ' ExpirationDate has no IsRequired setting, unlike the key columns, and is captioned
            ' "Valid thru".
            objPropDateValue = New DateValuePropertyInfo()
            With objPropDateValue
                .Name = "ExpirationDate"
                .ColumnName = "EXPIRATION_DATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Valid thru"
                .IsValueType = True 
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private  
            End With
            objSchema.Add(CType(objPropDateValue, PropertyInfo))


            Dim objPropBooleanValue As BooleanValuePropertyInfo
            ' FundRaisingFlag and PublicFlag both use the YES_NO type reference and default to
            ' False when no value is supplied.
            objPropBooleanValue = New BooleanValuePropertyInfo()
            With objPropBooleanValue
                .Name = "FundRaisingFlag"
                .ColumnName = "FND_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Fundraising"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private  
                .DefaultValue = False
            End With
            objSchema.Add(CType(objPropBooleanValue, PropertyInfo))


            ' OrganizationId and OrganizationUnitId are the first two key positions; each is
            ' required and limited to 8 characters.
            objPropStringValue = New StringValuePropertyInfo()
            With objPropStringValue
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private 
                .MaxLength = 8
            End With
            objSchema.Add(CType(objPropStringValue, PropertyInfo))


            objPropStringValue = New StringValuePropertyInfo()
            With objPropStringValue
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private  
                .MaxLength = 8
            End With
            objSchema.Add(CType(objPropStringValue, PropertyInfo))

            Dim objPropKeyValue As LongValuePropertyInfo
            objPropKeyValue = New LongValuePropertyInfo()
            ' ProductId is the third key position; IsReadOnly.OnUpdate marks it as not changeable
            ' on update, and its range is 0 to 999999999999.
            With objPropKeyValue
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private 
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(CType(objPropKeyValue, PropertyInfo))


            objPropBooleanValue = New BooleanValuePropertyInfo()
            With objPropBooleanValue
                .Name = "PublicFlag"
                .ColumnName = "PUBLIC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Public"
                .IsValueType = True
                .IsNumberGeneratedUpFront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private  
                .DefaultValue = False
            End With
            objSchema.Add(CType(objPropBooleanValue, PropertyInfo))

            Dim objPropCode As CodePropertyInfo

            ' UserId is the fourth key position and a Code property whose values come from the
            ' SecUserLookup configuration lookup rather than a plain value.
            objPropCode = New CodePropertyInfo()
            With objPropCode
                .LookupType = LookupConfigType.TYPE_CONFIG
                .LookupName = "SecUserLookup"
                .Name = "UserId"
                .ColumnName = "USER_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "User ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private  
                ' These two parameters link the ORG_ID and ORG_UNIT_ID columns to the
                ' OrganizationId and OrganizationUnitId properties of the same item.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            objSchema.Add(CType(objPropCode, PropertyInfo))

            ' The schema is added to Schemas only after all its properties have been configured.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Provides access to the PropertyDescriptors
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Shared so callers can get column descriptors without an instance; it starts from the
            ' concrete item type mapped for ProductQuickPick.
            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductQuickPick))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
            ' declared on a base class of the item type.
            Dim mi As Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' When the item type has no such method, the standard TypeDescriptor reflection
                ' over the type supplies the descriptors instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' Invoked with no target and no arguments because the method found is static and
                ' takes no parameters.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
